' Lets the user pick a location from a postcode table and saves it together with a twilight angle.
' On load, the table file next to the executable is parsed into PostCodes, and the saved location
' is read from the "Optionen" settings, shown twice (current and new) and announced through
' Changed. Typing in the search box rebuilds the city list. Selecting a city fills the postcode
' list, and every selection change goes through setNewOrt, which fills the "new" labels. Apply
' reads those labels back, raises Changed and writes each value to the settings.
Imports System.IO
Imports System.Text

Public Class csOptionPostcode
    ''' <summary>
    ''' Location read at load; it is only used to fill the labels and the first Changed event.
    ''' </summary>
    Private Property m_Standort As tStandort
    ''' <summary>
    ''' One entry per valid line of the postcode file, each holding its postcodes as five-digit
    ''' strings. It is shared by the search, both list handlers and setNewOrt, and stays empty when
    ''' the file is missing.
    ''' </summary>
    Private Property PostCodes As List(Of tPostCodes)

    '
    Friend Event Changed(ByVal newStandort As tStandort)
    '
    Private Sub csPostleitzahl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '
        Try
            ' Item order is the contract with load and apply: index 0, 1 and 2 stand for the
            ' angles 6, 12 and 18.
            cbo_GeoDämmerungsVerhalten.Items.Add("bürgerlich (6°)")
            cbo_GeoDämmerungsVerhalten.Items.Add("nautisch (12°)")
            cbo_GeoDämmerungsVerhalten.Items.Add("astronomisch (18°)")
            '
            read_Postcodes()
            '
            m_Standort = New tStandort With {
                .CityName = readRegistryValue("Optionen", "Standort", "Marktheidenfeld"),
                .PostCode = readRegistryValue("Optionen", "Postleitzahl", 97828),
                .Province = readRegistryValue("Optionen", "Bundesland", "Bayern"),
                .GeoLat = readRegistryValue("Optionen", "BreitenGrad", 50.0F),
                .GeoLon = readRegistryValue("Optionen", "LängenGrad", 10.0F),
                .DämmerungsWinkel = readRegistryValue("Optionen", "DämmerungsVerhalten", 0)
            }
            ' Current and new labels both start with the saved location, so Apply without a new
            ' selection saves the same values again.
            Lab_CurrentPostCode.Text = m_Standort.PostCode.ToString
            Lab_CurrentCity.Text = m_Standort.CityName
            Lab_CurrentProvince.Text = m_Standort.Province
            Lab_CurrentGeoLat.Text = m_Standort.GeoLat.ToString
            Lab_CurrentGeoLon.Text = m_Standort.GeoLon.ToString
            Lab_NewPostCode.Text = m_Standort.PostCode.ToString
            Lab_NewCity.Text = m_Standort.CityName
            Lab_NewProvince.Text = m_Standort.Province
            Lab_NewGeoLat.Text = m_Standort.GeoLat.ToString
            Lab_NewGeoLon.Text = m_Standort.GeoLon.ToString
            ' Only 12 and 18 pick their own entries; 6 and any other stored value, including the 0
            ' passed as the fallback, select index 0.
            Select Case m_Standort.DämmerungsWinkel
                Case 12
                    cbo_GeoDämmerungsVerhalten.SelectedIndex = 1
                Case 18
                    cbo_GeoDämmerungsVerhalten.SelectedIndex = 2
                Case Else
                    cbo_GeoDämmerungsVerhalten.SelectedIndex = 0
            End Select
            ' Raised once at load, so listeners get the stored location before the user changes
            ' anything.
            RaiseEvent Changed(m_Standort)
            '
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    '
    Private Sub txt_SearchOrt_KeyUp(sender As Object, e As KeyEventArgs) Handles txt_SearchOrt.KeyUp
        Dim searchItem As String
        Dim lastSelection As Integer

        Try
            searchItem = Trim$(txt_SearchOrt.Text).ToLower
            lastSelection = lst_Postleitzahl.SelectedIndex
            ' Up and Down move the city selection without rebuilding the list, then put the caret
            ' back at the end of the text so typing can go on.
            Select Case e.KeyCode
                Case Keys.Up
                    If lastSelection > 0 Then
                        lst_Postleitzahl.SelectedIndex = lastSelection - 1
                    End If
                    '
                    txt_SearchOrt.Select(txt_SearchOrt.Text.Length, 0)
                Case Keys.Down
                    If lastSelection < lst_Postleitzahl.Items.Count - 1 Then
                        lst_Postleitzahl.SelectedIndex = lastSelection + 1
                    End If
                    '
                    txt_SearchOrt.Select(txt_SearchOrt.Text.Length, 0)
                ' Any other key rebuilds both lists from scratch. When exactly one city remains it
                ' is selected, which runs the city selection handler and fills the postcode list.
                Case Else
                    lst_Postleitzahl.Items.Clear()
                    lst_subPostleitZahl.Items.Clear()
                    '
                    If IsNumeric(searchItem) Then
                        ' Digit search lists a city once if any of its postcodes contains the
                        ' typed digits, e.g. "978" matches "97828". The inner Exit For stops after
                        ' the first hit so a city is not added twice.
                        For Each postCodeItem In PostCodes
                            For Each z In postCodeItem.PostCode
                                If InStr(z, searchItem, CompareMethod.Text) <> 0 Then
                                    lst_Postleitzahl.Items.Add(postCodeItem.CityName)
                                    Exit For
                                End If
                            Next
                        Next
                    Else
                        ' Letter search is a case-insensitive substring match on the name; several
                        ' entries with the same name each add a line.
                        For Each it In PostCodes
                            If InStr(it.CityName, searchItem, CompareMethod.Text) <> 0 Then lst_Postleitzahl.Items.Add(it.CityName)
                        Next
                    End If
                    '
                    If lst_Postleitzahl.Items.Count = 1 Then lst_Postleitzahl.SelectedIndex = 0
                    '
            End Select
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        '
    End Sub
    '
    Private Sub txt_SearchOrt_GotFocus(sender As Object, e As EventArgs) Handles txt_SearchOrt.GotFocus
        '
        txt_SearchOrt.SelectAll()
        '
    End Sub

    ''' <summary>
    ''' Fills the postcode list from the first entry whose name equals the selected city. Clearing
    ''' and setting the postcode selection also fire its handler, so setNewOrt can run more than
    ''' once here.
    ''' </summary>
    Private Sub lst_Postleitzahl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_Postleitzahl.SelectedIndexChanged
        Dim searchItem As String
        Dim postCodeIndex As Integer
        Try
            ' After the city list is cleared SelectedItem is Nothing. VB's = then compares it as
            ' empty text, so no entry matches and setNewOrt changes nothing.
            searchItem = CType(lst_Postleitzahl.SelectedItem, String)
            lst_subPostleitZahl.Items.Clear()
            For Each postCodeItem In PostCodes
                If postCodeItem.CityName = searchItem Then
                    For Each z In postCodeItem.PostCode
                        lst_subPostleitZahl.Items.Add(z)
                    Next
                    Exit For
                End If
            Next
            '
            If lst_subPostleitZahl.Items.Count > 0 Then
                ' With a numeric search, only a postcode equal to the whole typed text is
                ' selected. A partial entry such as "978" leaves no postcode selected, so
                ' setNewOrt keeps the old labels.
                searchItem = Trim$(txt_SearchOrt.Text)
                If IsNumeric(searchItem) Then
                    For postCodeIndex = 0 To lst_subPostleitZahl.Items.Count - 1
                        If searchItem = CType(lst_subPostleitZahl.Items(postCodeIndex), String) Then
                            lst_subPostleitZahl.SelectedIndex = postCodeIndex
                            Exit For
                        End If
                    Next
                Else
                    ' With a name search, the city's first postcode is taken.
                    lst_subPostleitZahl.SelectedIndex = 0
                End If
            End If
            '
            setNewOrt()
            '
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        '
    End Sub

    ''' <summary>
    ''' Picking another postcode of the same city refreshes the new labels.
    ''' </summary>
    Private Sub lst_subPostleitZahl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_subPostleitZahl.SelectedIndexChanged
        '
        setNewOrt()
        '
    End Sub
    '
    Private Sub btn_NewCityApply_Click(sender As Object, e As EventArgs) Handles btn_NewCityApply.Click
        ' The location is built from the "new" labels, not from the lists, so it holds whatever
        ' setNewOrt or the load last showed.
        Dim StandortX As New tStandort()

        Try
            StandortX.CityName = Lab_NewCity.Text
            ' Val reads the leading digits, so "01067" becomes 1067 and is shown and stored
            ' without the leading zero; empty text gives 0.
            StandortX.PostCode = CInt(Val(Lab_NewPostCode.Text))
            StandortX.Province = Lab_NewProvince.Text
            ' The text came from Single.ToString in the same culture, so parsing it back gives the
            ' shown value.
            StandortX.GeoLat = Single.Parse(Lab_NewGeoLat.Text)
            StandortX.GeoLon = Single.Parse(Lab_NewGeoLon.Text)
            Lab_CurrentCity.Text = StandortX.CityName
            Lab_CurrentPostCode.Text = StandortX.PostCode.ToString
            Lab_CurrentProvince.Text = StandortX.Province
            Lab_CurrentGeoLat.Text = StandortX.GeoLat.ToString
            Lab_CurrentGeoLon.Text = StandortX.GeoLon.ToString
            ' The reverse of the load mapping: index 1 gives 12, index 2 gives 18, and anything
            ' else gives 6.
            Select Case cbo_GeoDämmerungsVerhalten.SelectedIndex
                Case 1
                    StandortX.DämmerungsWinkel = 12
                Case 2
                    StandortX.DämmerungsWinkel = 18
                Case Else
                    StandortX.DämmerungsWinkel = 6
            End Select
            ' Listeners are told before anything is written, so they already have the new location
            ' if a later write throws.
            RaiseEvent Changed(StandortX)
            '
            writeRegistryValue("Optionen", "Postleitzahl", StandortX.PostCode.ToString, False)
            writeRegistryValue("Optionen", "Standort", StandortX.CityName, False)
            writeRegistryValue("Optionen", "Bundesland", StandortX.Province, False)
            writeRegistryValue("Optionen", "BreitenGrad", StandortX.GeoLat.ToString, False)
            writeRegistryValue("Optionen", "LängenGrad", StandortX.GeoLon.ToString, False)
            writeRegistryValue("Optionen", "DämmerungsVerhalten", StandortX.DämmerungsWinkel.ToString, False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    '
    Private Sub lab_GeoDaten_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lab_GeoLon.LinkClicked, lab_GeoLat.LinkClicked
        '
        link2WebSite("https://www.gpskoordinaten.de/")
        '
    End Sub
    '
    Private Sub lab_GeoDämmerungsverhalten_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lab_GeoDämmerungsverhalten.LinkClicked
        '
        link2WebSite("http://de.wikipedia.org/wiki/D%C3%A4mmerung")
        '
    End Sub
    '
    Private Sub setNewOrt()
        Try
            Dim searchPostleitzahl As String
            Dim searchOrt As String

            ' Both a city and a postcode must be selected; otherwise the new labels keep their
            ' previous text.
            If lst_Postleitzahl.SelectedItems.Count = 0 Then Exit Sub
            If lst_subPostleitZahl.SelectedItems.Count = 0 Then Exit Sub
            searchOrt = CType(lst_Postleitzahl.SelectedItem, String)
            searchPostleitzahl = CType(lst_subPostleitZahl.SelectedItem, String)
            Lab_NewPostCode.Text = ""
            Lab_NewCity.Text = ""
            Lab_NewPostCode.Text = ""
            Lab_NewProvince.Text = ""
            ' The first entry with the selected name supplies the state and coordinates. Its short
            ' state code is expanded, e.g. "BY" to "Bayern".
            For Each i In PostCodes
                If i.CityName = searchOrt Then
                    Lab_NewCity.Text = CType(lst_Postleitzahl.SelectedItem, String)
                    Lab_NewPostCode.Text = CType(lst_subPostleitZahl.SelectedItem, String)
                    Lab_NewProvince.Text = getFullProvinceName(i.Province)
                    Lab_NewGeoLat.Text = i.GeoLat.ToString
                    Lab_NewGeoLon.Text = i.GeoLon.ToString
                    Exit For
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    '
    Private Sub read_Postcodes()
        Dim dataX() As String
        Dim myStreamReader As StreamReader = Nothing
        Dim strFile As String
        Dim itemEntry As tPostCodes
        Dim strX() As String
        '
        PostCodes = New List(Of tPostCodes)
        Try
            ' The file is looked up in the executable's folder; when it is missing, PostCodes
            ' stays empty and every search finds nothing.
            strFile = FileIO.FileSystem.GetFileInfo(Application.ExecutablePath).Directory.FullName & "\Postleitzahl-Ort.txt"
            If FileIO.FileSystem.FileExists(strFile) = False Then Exit Sub
            myStreamReader = FileIO.FileSystem.OpenTextFileReader(strFile, Encoding.Default)
            While Not myStreamReader.EndOfStream
                ' A line counts only with exactly five fields: name, state code, comma-separated
                ' postcodes, latitude and longitude. Other lines are skipped silently.
                dataX = Split(myStreamReader.ReadLine(), "|")
                If UBound(dataX) = 4 Then
                    itemEntry = New tPostCodes
                    itemEntry.CityName = dataX(0)
                    itemEntry.Province = dataX(1)
                    itemEntry.PostCode = New List(Of String)
                    ' The appended comma yields an empty last element that is skipped. Val plus
                    ' Format pads each code to five digits, e.g. "1067" becomes "01067".
                    strX = Split(dataX(2) & ",", ",")
                    For Each el In strX
                        If el <> "" Then itemEntry.PostCode.Add(Format$(Val(el), "00000"))
                    Next
                    ' A coordinate that does not parse throws and ends reading at that line;
                    ' entries read before it stay in PostCodes.
                    itemEntry.GeoLat = Single.Parse(dataX(3))
                    itemEntry.GeoLon = Single.Parse(dataX(4))
                    PostCodes.Add(itemEntry)
                End If
            End While
            myStreamReader.Close()
        Catch ex As Exception
            storeException(ex, Nothing)
        Finally
            ' Closes the reader on the error path too; on the normal path it was already closed,
            ' and closing it twice does no harm.
            If myStreamReader IsNot Nothing Then myStreamReader.Close()
        End Try
    End Sub
    '
    ''' <summary>
    ''' Full name of a German federal state from the short code of the postcode file (e.g. "BY" ->
    ''' "Bayern"); any other text is returned as it is.
    ''' </summary>
    Private Function getFullProvinceName(Province As String) As String
        ' The code is trimmed and upper-cased before matching, so " by" is found; unknown codes
        ' come back untrimmed, as passed in.
        Select Case Trim$(Province).ToUpper
            Case "BW" : Return "Baden-Württemberg"
            Case "BY" : Return "Bayern"
            Case "BE" : Return "Berlin"
            Case "BB" : Return "Brandenburg"
            Case "HB" : Return "Bremen"
            Case "HH" : Return "Hamburg"
            Case "HE" : Return "Hessen"
            Case "MV" : Return "Mecklenburg-Vorpommern"
            Case "NI" : Return "Niedersachsen"
            Case "NW" : Return "Nordrhein-Westfalen"
            Case "RP" : Return "Rheinland-Pfalz"
            Case "SL" : Return "Saarland"
            Case "SN" : Return "Sachsen"
            Case "ST" : Return "Sachsen-Anhalt"
            Case "SH" : Return "Schleswig-Holstein"
            Case "TH" : Return "Thüringen"
        End Select
        Return Province
    End Function
    '
End Class
