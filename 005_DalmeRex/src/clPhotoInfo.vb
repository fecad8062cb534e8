''' <summary>
''' One photo of the photo library, with the size, camera and GPS position read from its EXIF data
''' (clPhotoLibrary) and kept in the library's .cache.json.
''' </summary>
Public Class clPhotoInfo
    Public Property FilePath As String
    Public Property FileName As String
    Public Property Folder As String
    Public Property Width As Integer
    Public Property Height As Integer
    Public Property CameraModel As String
    Public Property DateTaken As DateTime
    Public Property Latitude As Double
    Public Property Longitude As Double
End Class
