' Lets the user pick a home location on a map and a twilight angle of 6, 12 or 18 degrees, then
' saves both and announces them. Load reads the stored values into m_Standort, shows them in the
' current labels, builds mapQuery and only then starts initMap, which appends mapQuery to the
' local map page's address. The page posts JSON back: mapstate messages overwrite position, zoom
' and layer in m_Standort, and mapclick messages start a reverse-geocoding request whose answer
' fills the new labels. Apply copies those labels into m_Standort, calls writeRegOption and raises
' Changed.
Imports System.Net
Imports Microsoft.Web.WebView2.Core
Imports Newtonsoft.Json
Imports System.Net.Http

Public Class csOptionLocation

    ''' <summary>
    ''' Property names match the keys of the reverse-geocoding JSON, so Json.NET fills them without
    ''' attributes; lat, lon, addresstype and name are never read here.
    ''' </summary>
    Public Class clAddress
        Property lat As String
        Property lon As String
        Property addresstype As String
        Property name As String
        Property display_name As String
        Property address As clSubAddress
    End Class

    Public Class clSubAddress
        Public Property house_number As String
        Property road As String
        Property city As String
        Property state As String
        Property postcode As String
        Property country As String
        Property country_code As String
    End Class

    ''' <summary>
    ''' Shape of the messages the map page posts; event needs brackets because Event is a Visual
    ''' Basic keyword.
    ''' </summary>
    Public Class clMapState
        Property [event] As String
        Property lat As Double
        Property lon As Double
        Property zoom As Integer
        Property layer As String
    End Class

#Region "WebView2 initialize"
    ''' <summary>
    ''' Being Async Sub, it returns at the first Await, so Load goes on and raises Changed before
    ''' the page has loaded.
    ''' </summary>
    Private Async Sub initMap()
        Try
            Await webMap.EnsureCoreWebView2Async(Nothing, Nothing)
            webMap.CoreWebView2.Settings.UserAgent = "DalmeRex/1.0 (https://www.vendor.example/)"
            ' Serves the files under HttpFilePath as the https host used in Navigate below.
            webMap.CoreWebView2.SetVirtualHostNameToFolderMapping("map.dalmerex.local", HttpFilePath, CoreWebView2HostResourceAccessKind.Allow)
            AddHandler webMap.CoreWebView2.WebMessageReceived, AddressOf OnWebMessage

            ' Adds a leading question mark only when it is missing, so "lat=50" becomes "?lat=50"
            ' and Nothing or empty gives no query.
            Dim query As String = If(String.IsNullOrEmpty(mapQuery), "", If(mapQuery.StartsWith("?"), mapQuery, "?" & mapQuery))
            webMap.CoreWebView2.Navigate("https://map.dalmerex.local/LocationMap.html" & query)

        Catch ex As Exception
            ' Without a WebView2 runtime the control cannot paint either; hidden, the page stays
            ' usable without the map.
            webMap.Visible = False
            storeException(ex, "Fehler beim Initialisieren von WebView2")
        End Try
    End Sub

    Private Sub OnWebMessage(sender As Object, e As CoreWebView2WebMessageReceivedEventArgs)
        Try
            ' A JSON null yields Nothing and ends here; a message that is not an object fails to
            ' deserialize and goes to the Catch.
            Dim json = JsonConvert.DeserializeObject(Of clMapState)(e.WebMessageAsJson)
            If json Is Nothing Then Exit Sub
            Select Case json.event
                Case "mapstate"
                    ' Only the in-memory location changes; nothing is written and Changed is not
                    ' raised until Apply.
                    m_Standort.GeoLat = json.lat
                    m_Standort.GeoLon = json.lon
                    m_Standort.Zoom = json.zoom
                    m_Standort.MapLayer = json.layer
                Case "mapclick"
                    'Möglicherweise geopoint übermitteln
                    getGeoLocation(json.lat, json.lon)
                Case "mapready"
                    ' ggf. initiale Daten senden
            End Select
        Catch ex As Exception
            storeException(ex, "Option-Location: OnWebMessage")
        End Try
    End Sub
#End Region

    Private Sub csOptionLocation_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            cbo_GeoDämmerungsVerhalten.Items.Add("bürgerlich (6°)")
            cbo_GeoDämmerungsVerhalten.Items.Add("nautisch (12°)")
            cbo_GeoDämmerungsVerhalten.Items.Add("astronomisch (18°)")

            Dim Standort As New clStandort
            Standort.Country = readRegistryValue("Optionen", "Land", "Deutschland")
            Standort.CityName = readRegistryValue("Optionen", "Standort", "")
            ' Defaults when nothing is stored: postcode 0, latitude 50, longitude 10, zoom 6,
            ' empty layer.
            Standort.PostCode = readRegistryValue("Optionen", "Postleitzahl", 0)
            Standort.Province = readRegistryValue("Optionen", "Bundesland", "")
            Standort.GeoLat = readRegistryValue("Optionen", "BreitenGrad", 50.0F)
            Standort.GeoLon = readRegistryValue("Optionen", "LängenGrad", 10.0F)
            Standort.Zoom = readRegistryValue("Optionen", "Zoom", 6)
            Standort.MapLayer = readRegistryValue("Optionen", "MapLayer", "")
            ' Any stored value other than 12 or 18 selects 6°, and Apply then saves 6. Without a
            ' stored value the angle is 6°.
            Standort.DämmerungsWinkel = readRegistryValue("Optionen", "DämmerungsVerhalten", 6)
            ' The field is replaced only after every read has succeeded.
            m_Standort = Standort

            Lab_CurrentCountry.Text = m_Standort.Country
            Lab_CurrentPostCode.Text = m_Standort.PostCode.ToString
            Lab_CurrentCity.Text = m_Standort.CityName
            Lab_CurrentProvince.Text = m_Standort.Province
            Lab_CurrentGeoLat.Text = m_Standort.GeoLat.ToString
            Lab_CurrentGeoLon.Text = m_Standort.GeoLon.ToString
            Select Case m_Standort.DämmerungsWinkel
                Case 12
                    cbo_GeoDämmerungsVerhalten.SelectedIndex = 1
                Case 18
                    cbo_GeoDämmerungsVerhalten.SelectedIndex = 2
                Case Else
                    cbo_GeoDämmerungsVerhalten.SelectedIndex = 0
            End Select

            ' Invariant culture keeps a dot as decimal separator, so 50.5 is sent as "lat=50.5"
            ' even where the current culture would write "50,5"; the layer name is URL-encoded.
            mapQuery = String.Format("?lat={0}&lon={1}&zoom={2}&layer={3}",
                m_Standort.GeoLat.ToString(cult),
                m_Standort.GeoLon.ToString(cult),
                m_Standort.Zoom,
                WebUtility.UrlEncode(m_Standort.MapLayer))

            initMap()

            ' Listeners get the stored location as soon as the page loads.
            RaiseEvent Changed(m_Standort)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
#Region "GeoPosition recherchieren"
    ''' <summary>
    ''' Used for every number placed in a URL.
    ''' </summary>
    Private Property cult As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    ''' <summary>
    ''' When the response lacks country, postcode, city or state, the comma-separated display_name
    ''' fills in by position: for "A, B, C, 12345, D" city is A, county B, state C, postcode 12345,
    ''' country D. The county always comes from position 1. If the lookup returns Nothing the labels
    ''' keep their previous values.
    ''' </summary>
    Private Async Sub getGeoLocation(lat As Double, lon As Double)
        Try
            Dim Address As clAddress = Await ReverseGeocode(lat, lon)
            If Address IsNot Nothing AndAlso Address.display_name IsNot Nothing Then
                Dim teile As String()
                teile = Address.display_name.Split(","c)
                Lab_NewCountry.Text = If(Address.address.country, teile(4)).Trim
                Lab_NewPostCode.Text = If(Address.address.postcode, teile(3)).Trim
                Lab_NewCity.Text = If(Address.address.city, teile(0)).Trim
                Lab_NewProvince.Text = If(Address.address.state, teile(2)).Trim
                Lab_NewCounty.Text = teile(1).Trim
                ' Written in the current culture, which Double.Parse on Apply reads back in the
                ' same culture.
                Lab_NewGeoLon.Text = lon.ToString
                Lab_NewGeoLat.Text = lat.ToString
            End If
        Catch ex As Exception
            storeException(ex, "Option-GeoLocation")
        End Try
    End Sub

    ''' <summary>
    ''' Asks GeoCodingHost for the address at the point with zoom=12 and returns the deserialized
    ''' answer; any network or JSON failure is logged and returns Nothing.
    ''' </summary>
    Private Async Function ReverseGeocode(lat As Double, lon As Double) As Task(Of clAddress)
        Try
            Dim url = $"{GeoCodingHost}/reverse?lat={lat.ToString(cult)}&lon={lon.ToString(cult)}&format=json&zoom=12"
            Dim response As String = Nothing
            ' A new client is created and disposed for each request.
            Using client As New HttpClient()
                client.DefaultRequestHeaders.Add("User-Agent", "DalmeRex/1.0 (https://www.vendor.example)")
                response = Await client.GetStringAsync(url)
            End Using

            Return JsonConvert.DeserializeObject(Of clAddress)(response)
        Catch ex As Exception
            storeException(ex, "Option-ReverseGeocode")
            Return Nothing
        End Try
    End Function
#End Region

    Private Property m_Standort As clStandort
    Private Sub btn_NewCityApply_Click(sender As Object, e As EventArgs) Handles btn_NewCityApply.Click
        Try
            ' A place picked on the map (the "new" labels) becomes the location.
            If Lab_NewCity.Text <> "" Then
                m_Standort.Country = Lab_NewCountry.Text
                m_Standort.CityName = Lab_NewCity.Text
                ' Val reads the leading number, so "36037" gives 36037 and an empty label gives 0.
                m_Standort.PostCode = CInt(Val(Lab_NewPostCode.Text))
                m_Standort.Province = Lab_NewProvince.Text
                m_Standort.GeoLat = Double.Parse(Lab_NewGeoLat.Text)
                m_Standort.GeoLon = Double.Parse(Lab_NewGeoLon.Text)
            End If
            ' Runs even when no new place was picked, so Apply still saves a changed twilight
            ' angle.
            Lab_CurrentCountry.Text = m_Standort.Country
            Lab_CurrentCity.Text = m_Standort.CityName
            Lab_CurrentPostCode.Text = m_Standort.PostCode.ToString()
            Lab_CurrentProvince.Text = m_Standort.Province
            Lab_CurrentGeoLat.Text = m_Standort.GeoLat.ToString
            Lab_CurrentGeoLon.Text = m_Standort.GeoLon.ToString
            ' Reverses the mapping used in Load: index 1 is 12, index 2 is 18, anything else 6.
            Select Case cbo_GeoDämmerungsVerhalten.SelectedIndex
                Case 1
                    m_Standort.DämmerungsWinkel = 12
                Case 2
                    m_Standort.DämmerungsWinkel = 18
                Case Else
                    m_Standort.DämmerungsWinkel = 6
            End Select
            ' Saving comes before Changed, so listeners are notified only after writeRegOption
            ' returns without error.
            writeRegOption()

            RaiseEvent Changed(m_Standort)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#Region "Übernahmten registrieren"
    ''' <summary>
    ''' Raised after Load and after every Apply with the whole location object.
    ''' </summary>
    Friend Event Changed(ByVal newStandort As clStandort)

#End Region

    Private Property isFallback As Boolean = False
    ''' <summary>
    ''' Set in Load before initMap runs and read only there.
    ''' </summary>
    Private Property mapQuery As String

    ''' <summary>
    ''' Both coordinate link labels open the same coordinates website.
    ''' </summary>
    Private Sub lab_GeoDaten_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lab_GeoLat.LinkClicked, lab_GeoLon.LinkClicked
        link2WebSite("https://www.gpskoordinaten.de/")
    End Sub

    ''' <summary>
    ''' Opens a Wikipedia article on twilight.
    ''' </summary>
    Private Sub lab_GeoDämmerungsverhalten_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lab_GeoDämmerungsverhalten.LinkClicked
        link2WebSite("http://de.wikipedia.org/wiki/D%C3%A4mmerung")
    End Sub
End Class
