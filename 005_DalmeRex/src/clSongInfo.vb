Imports Newtonsoft.Json

''' <summary>
''' One song of the music library, read from the file's ID3 tags (clMusicLibrary) and kept in the
''' library's .cache.json. encryptUrl is the token under which a Google device fetches the song
''' from /mediastream/; it is made per search and not cached.
''' </summary>
Public Class clSongInfo
    Public Property FilePath As String
    Public Property Title As String
    Public Property Interpret As String
    Public Property Album As String
    Public Property Genre As String
    Public Property Year As Integer
    Public Property Duration As TimeSpan

    <JsonIgnore>
    Public Property encryptUrl As String

    ''' <summary>
    ''' Sets encryptUrl to a new random URL-safe token built from keyLen random bytes.
    ''' </summary>
    Public Sub buildEncryptUrl(keyLen As Integer)
        Try
            encryptUrl = GenerateSecureToken(keyLen)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
End Class
