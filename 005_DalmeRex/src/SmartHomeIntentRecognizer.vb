' Turns a German smart-home sentence into a clSmartHomeCommand using keyword tables, regular
' expressions and edit-distance matching. The constructor flattens the house state into room and
' device lists and loads radio stations from a JSON array. RecognizeIntent lowercases the text,
' picks an intent type and a category, and hands the command to one category handler, which fills
' in action, target, location, value, or music and radio details. A category with no handler comes
' back as a general, non-local command. The Contains checks are case-sensitive against lowercase
' keys, so they depend on that lowercasing. Most methods pass exceptions to storeException and
' return a default instead of rethrowing.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Text.RegularExpressions

Public Class SmartHomeIntentRecognizer
    ''' <summary>
    ''' Filled by ParseHomeState in the order of the house state; FindMatchingRooms scans it in that
    ''' order, so that order decides which room a command is given.
    ''' </summary>
    Private Property allRooms As New List(Of RoomInfo)
    ''' <summary>
    ''' Holds each light, window and heating found; State is the light's state, the window's closed
    ''' flag, or the whole heating object.
    ''' </summary>
    Private Property allDevices As New List(Of DeviceInfo)
    ''' <summary>
    ''' Stays empty unless the constructor gets a non-empty stations JSON; ProcessRadioCommand
    ''' searches it by name.
    ''' </summary>
    Private Property radioStations As New List(Of RadioStation)

    ' Schlüsselwörter für verschiedene Aktionen und Kategorien
    Private ReadOnly intentKeywords As New Dictionary(Of String, String) From {
        {"schalte", "command"}, {"mach", "command"}, {"stelle", "command"},
        {"öffne", "command"}, {"schließe", "command"}, {"dimme", "command"},
        {"spiele", "command"}, {"starte", "command"}, {"stoppe", "command"},
        {"ist", "query"}, {"sind", "query"}, {"wie", "query"},
        {"welche", "query"}, {"welcher", "query"}, {"habe ich", "query"},
        {"haben wir", "query"}, {"gibt es", "query"}, {"gibts", "query"},
        {"status", "query"}, {"zeige", "query"},
        {"brennt", "query"}, {"zustand", "query"}, {"wieviel", "query"},
        {"wieviele", "query"}, {"statusbericht", "query"}, {"statushaus", "query"},
        {"hausstatus", "query"}
    }

    ' Schlüsselwörter für verschiedene Aktionen
    Private ReadOnly actionKeywords As New Dictionary(Of String, String) From {
        {"einschalten", "on"}, {"anmachen", "on"}, {"an", "on"}, {"ein", "on"},
        {"ausschalten", "off"}, {"ausmachen", "off"}, {"aus", "off"},
        {"öffnen", "open"}, {"öffne", "open"}, {"auf", "open"},
        {"schließen", "close"}, {"schließe", "close"}, {"zu", "close"}, {"runter", "close"},
        {"dimmen", "set"}, {"dimme", "set"}, {"stelle", "set"}, {"setze", "set"},
        {"spielen", "play"}, {"spiele", "play"}, {"spiel", "play"}, {"abspielen", "play"}, {"starte", "play"},
        {"pausieren", "pause"}, {"pause", "pause"}, {"anhalten", "pause"},
        {"stoppen", "stop"}, {"stoppe", "stop"}, {"stopp", "stop"}, {"beende", "stop"}, {"beenden", "stop"},
        {"lauter", "volume"}, {"leiser", "volume"}, {"lautstärke", "volume"}
    }

    ' Schlüsselwörter für Kategorien
    Private ReadOnly categoryKeywords As New Dictionary(Of String, String) From {
        {"licht", "light"}, {"lampe", "light"}, {"beleuchtung", "light"},
        {"fenster", "window"}, {"tür", "window"}, {"haustür", "window"},
        {"heizung", "heating"}, {"temperatur", "temperature"},
        {"rolladen", "cover"}, {"jalousie", "cover"}, {"rollo", "cover"},
        {"musik", "music"}, {"song", "music"}, {"lied", "music"}, {"track", "music"},
        {"radio", "radio"}, {"sender", "radio"}, {"station", "radio"},
        {"strom", "power"}, {"verbrauch", "power"}, {"energie", "power"},
        {"leistung", "power"}, {"watt", "power"},
        {"lautstärke", "volume"}, {"volume", "volume"}
    }

    ' Schlüsselwörter für Ziele (Targets)
    Private ReadOnly targetKeywords As New Dictionary(Of String, String) From {
        {"licht", "licht"}, {"lampe", "licht"}, {"beleuchtung", "licht"},
        {"heizung", "heizung"}, {"temperatur", "temperatur"},
        {"fenster", "fenster"}, {"tür", "fenster"}, {"haustür", "fenster"},
        {"rolladen", "rolladen"}, {"jalousie", "rolladen"},
        {"musik", "musik"}, {"song", "musik"}, {"radio", "radio"},
        {"lautstärke", "lautstärke"}, {"volume", "lautstärke"},
        {"watt", "watt"}, {"verbrauch", "watt"}
    }

    ' Musik-spezifische Schlüsselwörter
    Private ReadOnly musicKeywords As New Dictionary(Of String, String) From {
        {"von", "artist"}, {"interpret", "artist"}, {"künstler", "artist"}, {"band", "artist"},
        {"album", "album"}, {"aus dem album", "album"},
        {"genre", "genre"}, {"stil", "genre"},
        {"playlist", "playlist"}, {"wiedergabeliste", "playlist"}
    }

    Public Class RoomInfo
        Public Property FloorKey As String
        Public Property RoomKey As String
        ''' <summary>
        ''' May be empty; FindMatchingRooms then matches on RoomKey instead.
        ''' </summary>
        Public Property AliasName As String
        ''' <summary>
        ''' Built as floor key, a dot and room key, such as "eg.kueche".
        ''' </summary>
        Public Property FullPath As String
    End Class

    Public Class DeviceInfo
        Public Property FloorKey As String
        Public Property RoomKey As String
        Public Property DeviceType As String
        Public Property DeviceName As String
        Public Property DeviceKey As String
        Public Property State As Object
    End Class

    Public Class RadioStation
        Public Property Name As String
        Public Property Genre As String
        ''' <summary>
        ''' True when the JSON "favorite" value reads "true" in any letter case.
        ''' </summary>
        Public Property IsFavorite As Boolean
    End Class

    Public Class MusicDatabase
        Public Property Artists As New List(Of String)
        Public Property Titles As New List(Of String)
        Public Property Albums As New List(Of String)
        Public Property Genres As New List(Of String)
        Public Property Playlists As New List(Of String)
    End Class

    ''' <summary>
    ''' Fills the room and device lists first, then the stations. Failures are caught, so the object
    ''' is still constructed but may hold fewer rooms, devices or stations.
    ''' </summary>
    Public Sub New(SmartHomeState As modSpeechAnalyser.clSmartHomeState,
                  Optional radioStationsJson As String = Nothing,
                  Optional musicDb As MusicDatabase = Nothing)
        Try
            ' Parsen des Hauszustands
            ParseHomeState(SmartHomeState)

            ' Radiosender laden, falls vorhanden
            If Not String.IsNullOrEmpty(radioStationsJson) Then
                ' With Nothing or an empty string no stations are loaded, so radio commands never
                ' get a sender from the list.
                LoadRadioStations(radioStationsJson)
            End If

            ' Musikdatenbank setzen, falls vorhanden
            If musicDb IsNot Nothing Then
                musicDb = musicDb
            Else
                ' Standardmäßig leere Datenbank erstellen
                musicDb = New MusicDatabase()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Walks floors, then rooms, adding one RoomInfo per room and one device per light, window and
    ''' heating, all tagged with the floor and room names.
    ''' </summary>
    Private Sub ParseHomeState(homeState As modSpeechAnalyser.clSmartHomeState)
        Try
            ' A house state without floors leaves both lists empty, and no room can then be found
            ' for a command.
            If homeState.floors Is Nothing Then Exit Sub

            For Each floor In homeState.floors
                Dim floorKey As String = floor.name

                For Each room In floor.rooms
                    Dim roomKey As String = room.name
                    Dim aliasName As String = room.aliasName

                    ' Raum speichern
                    allRooms.Add(New RoomInfo With {
                        .FloorKey = floorKey,
                        .RoomKey = roomKey,
                        .AliasName = aliasName,
                        .FullPath = $"{floorKey}.{roomKey}"
                    })

                    ' Geräte aus dem Raum parsen
                    ParseLights(floorKey, roomKey, room.lights)
                    ParseWindows(floorKey, roomKey, room.windows)

                    ' Heizung als Gerät behandeln, falls vorhanden
                    Dim heizung = room.heating
                    ' Rooms without heating add no heating device; one heating object per room at
                    ' most.
                    If heizung IsNot Nothing Then
                        allDevices.Add(New DeviceInfo With {
                            .FloorKey = floorKey,
                            .RoomKey = roomKey,
                            .DeviceType = "heating",
                            .DeviceName = "Heizung",
                            .DeviceKey = "heating",
                            .State = heizung
                        })
                    End If
                Next
            Next
        Catch ex As Exception
            ' A failure, such as a floor whose rooms list is Nothing, ends the whole parse; rooms
            ' and devices added before it stay in the lists.
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The light's name is both the display name and the key, so two lights with the same name in
    ''' one room give two devices with the same key.
    ''' </summary>
    Private Sub ParseLights(floorKey As String, roomKey As String, lights As List(Of modSpeechAnalyser.clSmartHomeLight))
        If lights Is Nothing Then Exit Sub

        For Each light In lights
            allDevices.Add(New DeviceInfo With {
                .FloorKey = floorKey,
                .RoomKey = roomKey,
                .DeviceType = "light",
                .DeviceName = light.name,
                .DeviceKey = light.name,
                .State = light.state
            })
        Next
    End Sub

    ''' <summary>
    ''' Windows are stored with their closed flag as State, not an open or closed word.
    ''' </summary>
    Private Sub ParseWindows(floorKey As String, roomKey As String, windows As List(Of modSpeechAnalyser.clSmartHomeWindow))
        If windows Is Nothing Then Exit Sub

        For Each window In windows
            allDevices.Add(New DeviceInfo With {
                .FloorKey = floorKey,
                .RoomKey = roomKey,
                .DeviceType = "window",
                .DeviceName = window.name,
                .DeviceKey = window.name,
                .State = window.closed
            })
        Next
    End Sub

    Private Sub LoadRadioStations(json As String)
        Try
            ' The whole text must be a JSON array; an object or malformed text throws here and
            ' leaves the list empty.
            Dim stationsArray = JArray.Parse(json)

            For Each station In stationsArray
                ' A missing "name" or "genre" leaves that field Nothing. A JSON boolean true
                ' prints as "True", so the case-insensitive compare accepts it as well as the
                ' string "true".
                radioStations.Add(New RadioStation With {
                    .Name = station("name")?.ToString(),
                    .Genre = station("genre")?.ToString(),
                    .IsFavorite = String.Equals(station("favorite")?.ToString(), "true", StringComparison.OrdinalIgnoreCase)
                })
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the value of the first intent key found anywhere in the text by plain substring
    ''' search, in enumeration order. "ist das licht an" contains "ist" and gives "query", and
    ''' "starte radio" contains "starte" and gives "command". If no key occurs anywhere, a trailing
    ''' "?" still gives "query"; everything else is a command.
    ''' </summary>
    Private Function RecognizeIntentType(text As String) As String
        Try
            ' Prüfen auf typische Schlüsselwörter
            For Each kvp In intentKeywords
                ' Substring search means a key also hits inside longer words, for example "ist"
                ' inside another word.
                If text.Contains(kvp.Key) Then
                    Return kvp.Value
                End If
            Next

            ' Frageerkennung mit Fragezeichen oder typischen Frageeinleitungen
            If text.EndsWith("?") OrElse
               text.StartsWith("wie ") OrElse
               text.StartsWith("ist ") OrElse
               text.StartsWith("sind ") OrElse
               text.StartsWith("welche ") Then
                Return "query"
            End If

            ' Standard: Befehl
            Return "command"
        Catch ex As Exception
            storeException(ex, Nothing)
            Return "command"
        End Try
    End Function

    ''' <summary>
    ''' Puts the house summary check before the keyword table, so "status vom haus" becomes "system"
    ''' even though it contains "haus" and other keywords.
    ''' </summary>
    Private Function RecognizeCategory(text As String) As String
        Try
            ' Spezialfall: Statusbericht für das ganze Haus
            If IsSummaryRequest(text) Then
                Return "system"
            End If

            ' Normale Kategorieerkennung
            For Each kvp In categoryKeywords
                ' The first key contained anywhere in the text decides. "lautstärke" and "volume"
                ' give "volume", which RecognizeIntent handles as a general request.
                If text.Contains(kvp.Key) Then
                    Return kvp.Value
                End If
            Next

            ' No keyword found: RecognizeIntent then takes the general path.
            Return "none"
        Catch ex As Exception
            storeException(ex, Nothing)
            Return "none"
        End Try
    End Function

    ''' <summary>
    ''' True when a summary word occurs and the text either mentions "haus" or "alles" or is under
    ''' 30 characters. "zeige den status" has 16 characters and counts. A longer sentence about one
    ''' window counts only if "haus" appears, and "haustür" contains it.
    ''' </summary>
    Private Function IsSummaryRequest(text As String) As Boolean
        Try
            ' Typische Schlüsselwörter für Statusberichte
            Dim summaryKeywords() As String = {
                "zusammenfassung", "übersicht", "status", "statusbericht",
                "hausstatus", "statushaus", "überblick"
            }

            For Each keyword In summaryKeywords
                If text.Contains(keyword) AndAlso
                   ((text.Contains("haus") OrElse text.Contains("alles")) OrElse
                    text.Length < 30) Then
                    Return True
                End If
            Next

            Return False
        Catch ex As Exception
            storeException(ex, Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills a music command: play by default, details from ExtractMusicInfo, and a volume action
    ''' if a volume word appears.
    ''' </summary>
    Private Function ProcessMusicCommand(text As String, result As modSpeechAnalyser.clSmartHomeCommand) As modSpeechAnalyser.clSmartHomeCommand
        Try
            result.isLocal = True
            result.category = "music"
            result.target = "musik"

            ' Extrahiere die Musik-Informationen
            result.music = New modSpeechAnalyser.clSmartHomeMusicInfo()

            ' Aktionserkennung (play, pause, stop, etc.)
            result.action = RecognizeAction(text)

            ' Standardaktion für Musik setzen, falls nicht erkannt
            If result.action = "none" Then
                ' A bare "musik" with no action word still starts playback.
                result.action = "play"
            End If

            ' Musikdetails extrahieren (Interpret, Titel, Album, Genre)
            ExtractMusicInfo(text, result.music)

            ' Fallback für Lautstärke
            If text.Contains("lauter") OrElse text.Contains("leiser") OrElse text.Contains("lautstärke") Then
                ' Overrides the action and target set above, but the music details stay in
                ' result.music.
                result.action = "volume"
                result.target = "lautstärke"
                result.value = ExtractVolumeValue(text)
            End If

            Return result
        Catch ex As Exception
            storeException(ex, Nothing)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Each field of musicInfo is set only by its own pattern; a field whose pattern does not match
    ''' keeps whatever value it had.
    ''' </summary>
    Private Sub ExtractMusicInfo(text As String, musicInfo As modSpeechAnalyser.clSmartHomeMusicInfo)
        Try
            ' Nach Interpreten suchen
            Dim songs As List(Of clSongInfo) = modMultimedia.getMusicByID3Tags("", text, "", "", False)
            Dim foundSongs As IEnumerable(Of Boolean) = From song In modMultimedia.MusicLibrary.Items Select text.ToLower.Contains(song.Interpret.ToLower)
            For Each song As clSongInfo In modMultimedia.MusicLibrary.Items
                If song.Interpret IsNot Nothing AndAlso text.Contains(song.Interpret) Then

                End If
            Next

            ' The keyword has no word boundary in front, so it also matches at the end of a longer
            ' word that ends in "von" or "band".
            Dim artistPattern = "(?:von|interpret|künstler|band)\s+([a-zäöüß\s]+?)(?:\s+(?:aus|album|genre)|$)"
            Dim artistMatch = Regex.Match(text, artistPattern, RegexOptions.IgnoreCase)

            If artistMatch.Success Then
                ' The artist ends the text or is followed by whitespace and "aus", "album" or
                ' "genre", and may contain only letters and spaces. "musik von blaue welle" and
                ' "musik von blaue welle aus dem album nacht" give "Blaue Welle".
                musicInfo.interpret = CapitalizeWords(artistMatch.Groups(1).Value.Trim())
            Else
            End If

            ' Nach Titel suchen
            Dim titlePattern = "(?>.*(?:spiele|titel|song|lied)\s+)(?!(?:musik|von)\b)[""']?(?<title>[^""']+?)[""']?\s+(?:von|aus)|(?>.*(?:titel|song|lied)\s+)(?!von\b)[""']?(?<title>[^""']+?)[""']?$"
            ' Both alternatives name their capture "title", so Groups("title") holds the text of
            ' whichever alternative matched.
            Dim titleMatch = Regex.Match(text, titlePattern, RegexOptions.IgnoreCase)
            If titleMatch.Success Then
                ' The title follows the last of these words and is followed by whitespace and
                ' "von" or "aus", or, after titel, song or lied, ends the text: "spiele blauer
                ' himmel von der band" and "spiele das lied blauer himmel" give "Blauer Himmel".
                ' "musik" or "von" after that word names no title, as in "spiele musik von blaue
                ' welle" or "spiele ein lied von blaue welle".
                musicInfo.title = CapitalizeWords(titleMatch.Groups("title").Value.Trim())
            End If

            ' Nach Album suchen
            Dim albumPattern = "(?:album|aus dem album)\s+[""']?([^""']+?)[""']?(?:\s+von|$)"
            ' The capture excludes quote characters, so "album 'blaue nacht'" also yields "Blaue
            ' Nacht".
            Dim albumMatch = Regex.Match(text, albumPattern, RegexOptions.IgnoreCase)
            If albumMatch.Success Then
                ' The album ends the text or is followed by whitespace and "von", so "album
                ' blaue nacht" yields "Blaue Nacht".
                musicInfo.album = CapitalizeWords(albumMatch.Groups(1).Value.Trim())
            End If

            ' Nach Genre suchen
            Dim genrePattern = "(?:genre|stil)\s+([a-zäöüß]+)"
            Dim genreMatch = Regex.Match(text, genrePattern, RegexOptions.IgnoreCase)
            If genreMatch.Success Then
                ' Only one word of letters is taken: "genre deutsch rock" gives "Deutsch".
                musicInfo.genre = CapitalizeWords(genreMatch.Groups(1).Value.Trim())
            Else
                ' Prüfen, ob ein bekanntes Genre genannt wird
                Dim knownGenres = {"rock", "pop", "jazz", "klassik", "metal", "hip hop", "electronic", "schlager"}
                ' Without a genre keyword, the first list entry found anywhere in the text wins,
                ' so "spiele etwas pop" gives "Pop" and "hip hop" gives "Hip Hop".
                For Each genre In knownGenres
                    If text.Contains(genre) Then
                        musicInfo.genre = CapitalizeWords(genre)
                        Exit For
                    End If
                Next
            End If

            ' Nach Playlist suchen
            Dim playlistPattern = "(?:playlist|wiedergabeliste)\s+[""']?([^""']+?)[""']?(?:\s|$)"
            ' The lazy capture stops at the first whitespace, so "playlist party mix" gives only
            ' "Party".
            Dim playlistMatch = Regex.Match(text, playlistPattern, RegexOptions.IgnoreCase)
            If playlistMatch.Success Then
                musicInfo.playlist = CapitalizeWords(playlistMatch.Groups(1).Value.Trim())
            End If

        Catch ex As Exception
            ' A failure skips the remaining patterns; fields set before it stay filled.
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a radio command: play by default, sender details from the closest matching station,
    ''' otherwise a genre from the text, and a volume action if a volume word appears.
    ''' </summary>
    Private Function ProcessRadioCommand(text As String, result As modSpeechAnalyser.clSmartHomeCommand) As modSpeechAnalyser.clSmartHomeCommand
        Try
            result.isLocal = True
            result.category = "radio"
            result.target = "radio"

            ' Erstelle das Radio-Objekt
            result.radio = New modSpeechAnalyser.clSmartHomeRadioInfo()

            ' Aktion erkennen
            result.action = RecognizeAction(text)

            ' Standardaktion für Radio setzen, falls nicht erkannt
            If result.action = "none" Then
                result.action = "play"
            End If

            ' Nach Radiosendern suchen
            Dim bestMatch As RadioStation = Nothing
            ' Starts at the largest Integer so the first station that matches always becomes the
            ' best one.
            Dim bestScore As Integer = Integer.MaxValue

            For Each station In radioStations
                If ContainsFuzzy(text, station.Name.ToLower()) Then
                    ' The distance is measured against the whole text, not one word. For "spiele
                    ' klangwelle" and the station "Klangwelle" the distance is 7, the seven
                    ' characters "spiele " that would have to be deleted.
                    Dim score = LevenshteinDistance(text, station.Name.ToLower())
                    ' Strictly less: with equal scores the earlier station in the list is kept.
                    If score < bestScore Then
                        bestScore = score
                        bestMatch = station
                    End If
                End If
            Next

            ' Wenn ein Sender gefunden wurde, diesen verwenden
            If bestMatch IsNot Nothing Then
                result.radio.sender = bestMatch.Name
                result.radio.genre = bestMatch.Genre
                result.radio.favorit = bestMatch.IsFavorite
            End If

            ' Nach Genre suchen
            If result.radio.sender = "none" Then
                ' Runs only when no station was taken and sender still reads "none". "sender jazz"
                ' then gives the genre "Jazz".
                Dim genrePattern = "(?:genre|stil|sender)\s+([a-zäöüß]+)"
                Dim genreMatch = Regex.Match(text, genrePattern, RegexOptions.IgnoreCase)
                If genreMatch.Success Then
                    result.radio.genre = CapitalizeWords(genreMatch.Groups(1).Value.Trim())
                End If
            End If

            ' Fallback für Lautstärke
            If text.Contains("lauter") OrElse text.Contains("leiser") OrElse text.Contains("lautstärke") Then
                ' As in ProcessMusicCommand, volume words win over the action found before.
                result.action = "volume"
                result.target = "lautstärke"
                result.value = ExtractVolumeValue(text)
            End If

            Return result
        Catch ex As Exception
            storeException(ex, Nothing)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Every power request is a read of the current wattage; the text itself is not examined, and
    ''' the intent is forced to "query".
    ''' </summary>
    Private Function ProcessPowerQuery(text As String, result As modSpeechAnalyser.clSmartHomeCommand) As modSpeechAnalyser.clSmartHomeCommand
        result.isLocal = True
        result.category = "power"
        result.target = "watt"
        result.action = "get"
        result.intent = "query"

        Return result
    End Function

    ''' <summary>
    ''' A house summary is always a status query over all targets, whatever the text says beyond the
    ''' summary words.
    ''' </summary>
    Private Function ProcessSystemCommand(text As String, result As modSpeechAnalyser.clSmartHomeCommand) As modSpeechAnalyser.clSmartHomeCommand
        ' Systembefehle für das gesamte Haus
        result.isLocal = True
        result.category = "system"
        result.action = "status"
        result.intent = "query"
        result.target = "all"

        Return result
    End Function

    ''' <summary>
    ''' The intent set by RecognizeIntentType is kept. Action, target, the first matching room and a
    ''' number from the text are added to it.
    ''' </summary>
    Private Function ProcessHomeCommand(text As String, result As modSpeechAnalyser.clSmartHomeCommand, category As String) As modSpeechAnalyser.clSmartHomeCommand
        Try
            result.isLocal = True

            ' Aktion erkennen
            result.action = RecognizeAction(text)

            ' Gerätetyp ableiten
            result.target = MapCategoryToTarget(category)

            ' Ortserkennung
            Dim foundRooms = FindMatchingRooms(text)

            ' Haus-weite Befehle erkennen
            Dim isHomeWide = text.Contains("alle") OrElse text.Contains("überall")

            ' Ersten gefundenen Raum als Ort übernehmen
            If foundRooms.Count > 0 Then
                Dim firstRoom = foundRooms.First()
                result.location.floor = firstRoom.FloorKey
                ' The alias, not RoomKey, goes into the location, so a room without an alias gets
                ' an empty or Nothing room here.
                result.location.room = firstRoom.AliasName
            End If

            ' Wert extrahieren (falls vorhanden)
            Dim value = ExtractValue(text)
            If value IsNot Nothing Then
                ' A Double is formatted with the current culture, so a parsed 21.5 is written with
                ' that culture's decimal separator.
                result.value = value.ToString()
            End If

            Return result
        Catch ex As Exception
            storeException(ex, Nothing)
            Return result
        End Try
    End Function

    ''' <summary>
    ''' RecognizeIntent passes only the five home categories here; any other value gives "none".
    ''' </summary>
    Private Function MapCategoryToTarget(category As String) As String
        Select Case category
            Case "light" : Return "licht"
            Case "heating" : Return "heizung"
            Case "temperature" : Return "temperatur"
            Case "window" : Return "fenster"
            Case "cover" : Return "rolladen"
            Case "power" : Return "watt"
            Case Else : Return "none"
        End Select
    End Function

    Private Function RecognizeAction(text As String) As String
        Try
            ' Keys are placed unescaped into a regular expression, so every key must consist of
            ' plain letters.
            For Each kvp In actionKeywords
                ' Keys match as whole words, also with an "n" ("setzen") or joined to "schalten",
                ' "machen" or "fahren" ("anschalten", "zumachen"), so "ein" is not found in
                ' "kleinen" or "einer" nor "aus" in "haus". A key followed by a number is the
                ' value's preposition ("auf 21 grad"), not an action. The first key found in
                ' enumeration order decides.
                If Regex.IsMatch(text, $"\b{kvp.Key}(?:n|schalten|machen|fahren)?\b(?!\s*\d)") Then
                    Return kvp.Value
                End If
            Next

            ' Prüfen, ob ein Wert gesetzt wird (zB "Licht auf 50%" oder "Heizung auf 21 Grad")
            If Regex.IsMatch(text, "\d+\s*(?:prozent|%)") Then
                Return "set"
            End If

            Return "none"
        Catch ex As Exception
            storeException(ex, Nothing)
            Return "none"
        End Try
    End Function

    ''' <summary>
    ''' Returns every room whose alias or shortened key appears in the text, in allRooms order;
    ''' ProcessHomeCommand uses only the first.
    ''' </summary>
    Private Function FindMatchingRooms(text As String) As List(Of RoomInfo)
        Dim matches As New List(Of RoomInfo)

        Try
            For Each room In allRooms
                ' Match für Aliasnamen
                If Not String.IsNullOrEmpty(room.AliasName) AndAlso ContainsFuzzy(text, room.AliasName.ToLower()) Then
                    matches.Add(room)
                Else
                    ' Teilstring-Match für Raumnamen
                    Dim shortName = room.RoomKey.ToLower().Replace("raum", "")
                    If ContainsFuzzy(text, shortName) Then
                        matches.Add(room)
                    End If
                End If
            Next
        Catch ex As Exception
            ' A room whose RoomKey is Nothing throws here and ends the scan; rooms matched before
            ' it are still returned.
            storeException(ex, Nothing)
        End Try

        Return matches
    End Function

    ''' <summary>
    ''' Returns a boxed Integer for a percent value, a Double for a temperature, or Nothing; a
    ''' percent value wins when both occur.
    ''' </summary>
    Private Function ExtractValue(text As String) As Object
        Try
            ' Prozentwert
            Dim percentMatch = Regex.Match(text, "(\d+)\s*(?:prozent|%)")
            If percentMatch.Success Then
                ' "50 %" gives 50. A digit string too large for Integer throws, and the
                ' temperature check is then skipped, so the result is Nothing.
                Return Integer.Parse(percentMatch.Groups(1).Value)
            End If

            ' Temperaturwert
            Dim tempMatch = Regex.Match(text, "(\d+(?:\.\d+)?)\s*(?:grad|°)")
            If tempMatch.Success Then
                ' Only a dot counts as a decimal separator: "21.5 grad" gives 21.5.
                Return Double.Parse(tempMatch.Groups(1).Value, System.Globalization.CultureInfo.InvariantCulture)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns an absolute level as a digit string, a relative step of "+10" or "-10", or an empty
    ''' string when no amount is found.
    ''' </summary>
    Private Function ExtractVolumeValue(text As String) As String
        Try
            ' Prozentwert für Lautstärke
            Dim percentMatch = Regex.Match(text, "(?:auf|zu)\s*(\d+)\s*(?:prozent|%)?")
            If percentMatch.Success Then
                Return percentMatch.Groups(1).Value
            End If

            ' "lauter" is checked first, so a text with both words gives "+10".
            If text.Contains("lauter") Then Return "+10"
            If text.Contains("leiser") Then Return "-10"
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Exact substring first. For terms of four or more characters, any space-separated word within
    ''' edit distance 2 also counts: "wohnzimer" matches "wohnzimmer" at distance 1. Shorter terms
    ''' must occur exactly.
    ''' </summary>
    Private Function ContainsFuzzy(text As String, searchTerm As String) As Boolean
        ' Einfache Teilstring-Suche
        If text.Contains(searchTerm) Then Return True

        ' Für längere Suchbegriffe Wort-für-Wort prüfen
        If searchTerm.Length >= 4 Then
            Dim words = text.Split(" "c)
            For Each word In words
                If LevenshteinDistance(word, searchTerm) <= 2 Then
                    Return True
                End If
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' Computes the edit distance with a full table, where d(i, j) is the number of inserts,
    ''' deletes or replacements needed to turn the first i characters of s1 into the first j of s2.
    ''' </summary>
    Private Function LevenshteinDistance(s1 As String, s2 As String) As Integer
        ' VB bounds are inclusive, so the table has one extra row and column for empty prefixes.
        Dim d(s1.Length, s2.Length) As Integer
        For i As Integer = 0 To s1.Length
            d(i, 0) = i
        Next
        For j As Integer = 0 To s2.Length
            d(0, j) = j
        Next
        For i As Integer = 1 To s1.Length
            For j As Integer = 1 To s2.Length
                Dim cost = If(s1(i - 1) = s2(j - 1), 0, 1)
                ' Takes the cheapest of deleting, inserting, or keeping or replacing the
                ' character: "licht" against "lich" ends at 1.
                d(i, j) = Math.Min(Math.Min(d(i - 1, j) + 1, d(i, j - 1) + 1), d(i - 1, j - 1) + cost)
            Next
        Next
        Return d(s1.Length, s2.Length)
    End Function

    Private Function CapitalizeWords(text As String) As String
        If String.IsNullOrEmpty(text) Then Return text
        ' Lowercasing first lets ToTitleCase capitalize every word using the current culture:
        ' "blaue welle" becomes "Blaue Welle".
        Return System.Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(text.ToLower())
    End Function

    ''' <summary>
    ''' Serializes the command with indentation; unlike most methods here, failures are not caught.
    ''' </summary>
    Public Function ToJson(result As modSpeechAnalyser.clSmartHomeCommand) As String
        Return JsonConvert.SerializeObject(result, Formatting.Indented)
    End Function

    ' Hauptfunktion zur Intent-Erkennung
    Public Async Function RecognizeIntent(text As String) As Task(Of modSpeechAnalyser.clSmartHomeCommand)
        ' Starts as a successful non-local command that keeps the original, unnormalized text in
        ' query.
        Dim result As New modSpeechAnalyser.clSmartHomeCommand
        result.query = text
        result.isLocal = False
        result.success = True
        Try
            Dim message As New List(Of Object)
            ' Builds a two-message chat list, a system instruction and the user text, for the
            ' awaited assistant call.
            message.Add(New With {.role = "system", .content = "erkenne die Absicht"})
            message.Add(New With {.role = "user", .content = text})
            ' If anything below throws, the rest is skipped, and the result comes back not local
            ' and without success.
            Dim aiResult As modSpeechAnalyser.clSmartHomeCommand = Await getOllama_AssistantAsync(message)
            ' Normalisieren des Texts für bessere Erkennung
            text = text.ToLower().Trim()

            ' Absichtserkennung
            result.intent = RecognizeIntentType(text)

            ' Kategorieerkennung
            Dim category = RecognizeCategory(text)
            ' The category is stored before dispatch, so it stays visible even on the general
            ' path.
            result.category = category

            ' Verarbeitung nach Kategorie
            Select Case category
                ' Each handler catches its own exceptions, so a failure inside one returns the
                ' partly filled command with success still True.
                Case "music"
                    Return ProcessMusicCommand(text, result)
                Case "radio"
                    Return ProcessRadioCommand(text, result)
                Case "power"
                    Return ProcessPowerQuery(text, result)
                Case "system"
                    Return ProcessSystemCommand(text, result)
                Case "light", "window", "heating", "cover", "temperature"
                    Return ProcessHomeCommand(text, result, category)
                Case Else
            End Select

            ' Allgemeiner Fall
            result.intent = "general"
            ' Categories "none" and "volume" end here as general, non-local commands.
            result.isLocal = False

        Catch ex As Exception
            storeException(ex, Nothing)
            ' The command is still returned, with whatever fields were set before the failure.
            result.success = False
        End Try

        Return result
    End Function
End Class
