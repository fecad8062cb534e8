Public Class MediaInfo_
    ''' <summary>
    ''' The title of the media.
    ''' </summary>
    ''' <returns>The title.</returns>
    Public Property Title As String = ""
    Public Property Interpret As String = ""
    Public Property Titles As String = ""
    Public Property Artists As String = ""
    Public Property Logourl As String = ""

    Public Property Genre As String = ""

    Public Property Description As String = ""
    ''' <summary>
    ''' Bitrate reads zero until assigned, while the text fields start as empty strings.
    ''' </summary>
    Public Property Bitrate As Integer

    Public Property Station As String = ""
    Public Property Url As String = ""
    Public Property Filename As String = ""

    ''' <summary>
    ''' Duration of the media.
    ''' </summary>
    ''' <returns>The duration.</returns>
    Public Property Duration As Double
    Public Property Position As Double
End Class
