Option Explicit On
Option Strict On

''' <summary>
''' Holds a location: name, province, postcode, a twilight angle and coordinates whose setters pass
''' the new value through setLimit.
''' </summary>
Public Structure tStandort
    Public Property CityName As String
    Public Property Province As String
    Public Property PostCode As Integer
    Public Property DämmerungsWinkel() As Integer
    Private Property m_GeoLat As Single
    Private Property m_GeoLon As Single
    Public Property GeoLat() As Single
        Get
            Return m_GeoLat
        End Get
        Set(value As Single)
            m_GeoLat = value
            ' The value is stored first and then handed to setLimit with the bounds -65 and 65, so
            ' any change setLimit makes lands in the field that the getter returns.
            setLimit(m_GeoLat, -65, 65)
        End Set
    End Property
    Public Property GeoLon() As Single
        Get
            Return m_GeoLon
        End Get

        Set(value As Single)
            m_GeoLon = value
            ' Longitude gets the bounds -180 to 180, the full range of valid longitudes.
            setLimit(m_GeoLon, -180, 180)
        End Set
    End Property

End Structure


Friend Structure tInfoMessage
    Public Property Id As Integer
    Public Property Time As Date
    Public Property Text As String
    Public Property Source As String
End Structure

Friend Structure tFormFade
    Public Property Speed As Integer
    Public Property Steps As Integer
    ''' <summary>
    ''' These constants are shared by every instance, and the Speed and Steps properties do not
    ''' check against them.
    ''' </summary>
    Public Const maxSpeed As Integer = 20
    Public Const maxSteps As Integer = 20

End Structure

Friend Structure tPostCodes
    Public Property CityName As String
    ''' <summary>
    ''' Unlike tStandort, one city can hold several postcodes here. The list is Nothing in a new
    ''' structure until a caller assigns one.
    ''' </summary>
    Public Property PostCode As List(Of String)
    Public Property Province As String
    Public Property GeoLat As Single
    Public Property GeoLon As Single
End Structure


Friend Structure tX10Key
    Public Property Name As String
    Public Property Command As String
End Structure

''' <summary>
''' Loads a font from the pd resource on first use and hands out Font objects built from it.
''' </summary>
Friend Module CustomFont
    Private m_pfc As Drawing.Text.PrivateFontCollection = Nothing
    Private m_fontMem As IntPtr = IntPtr.Zero
    Public ReadOnly Property GetInstance(ByVal Size As Single, ByVal Style As FontStyle) As Font
        Get
            ' Loading happens only on the first request, and the collection is reused after that.
            If m_pfc Is Nothing Then LoadFont()
            Return New Font(m_pfc.Families(0), Size, Style)
        End Get
    End Property
    Private Sub LoadFont()
        Try
            m_pfc = New Drawing.Text.PrivateFontCollection()
            ' AddMemoryFont needs an unmanaged pointer, so the resource bytes are copied into COM
            ' task memory of the same length.
            Dim fontMemPointer = Runtime.InteropServices.Marshal.AllocCoTaskMem(My.Resources.pd.Length)
            Runtime.InteropServices.Marshal.Copy(My.Resources.pd, 0, fontMemPointer, My.Resources.pd.Length)
            m_pfc.AddMemoryFont(fontMemPointer, My.Resources.pd.Length)
            ' The pointer is kept at module level so the memory stays reachable while the
            ' collection uses the font.
            m_fontMem = fontMemPointer
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
End Module
