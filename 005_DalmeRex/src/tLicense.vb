''' <summary>
''' License state: file, mode, evaluation days and error message
''' </summary>
Public Structure tLicense
    Property File() As String
    Property Mode() As eLicenseMode
    Property EvaluationsDays() As Integer
    Property ErrMsg() As String
End Structure
