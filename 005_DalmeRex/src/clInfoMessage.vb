''' <summary>
''' Record of a message: its id, timestamp, text and source string.
''' </summary>
Friend Class clInfoMessage
    Public Property Id As Integer
    Public Property Time As Date
    Public Property Text As String
    Public Property Source As String
End Class
