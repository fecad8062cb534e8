''' <summary>
''' Holds a path, filter and mmType; Path only wraps a field that starts as an empty string.
''' </summary>
Friend Class cl_mmInitPath
    Private m_Path As String = ""
    Public Property Path As String
        Get
            Return m_Path
        End Get
        Set(ByVal value As String)
            m_Path = value
        End Set
    End Property
    Friend Property Filter As String = ""
    Friend Property mmType As mmType
End Class
