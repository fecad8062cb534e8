''' <summary>
''' One video of the video library (clVideoLibrary): only its path, file name and folder.
''' </summary>
Public Class clVideoInfo
    Public Property FilePath As String
    Public Property FileName As String
    Public Property Folder As String
End Class
