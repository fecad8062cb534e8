''' <summary>
''' Pairs a key string with its description; the constructor sets both fields.
''' </summary>
Public Class clHelpTuple

    Public Key As String
    Public Description As String

    Public Sub New(ByVal Key As String, ByVal Description As String)
        Me.Key = Key
        Me.Description = Description
    End Sub

End Class
