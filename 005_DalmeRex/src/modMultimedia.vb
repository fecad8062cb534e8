' Holds the shared multimedia state: per-type path settings and playback flags, the music, video
' and photo libraries, the audio and photo players, the macro list and the radio directory data.
' mmInit must run first, because it fills the mmInitPath and mmFileSearchResult arrays that later
' code indexes by mmType. A sensor change enters through Event2Macro, and a remote key through
' clMacro.RemoteChanged. Either one reaches clMacro.Execute, which hands each actor entry to Run
' for its sun and delay checks and then to the actor's own Execute, which switches the actor or
' starts radio playback. RadioInit loads the favourites from the registry, picks the first
' directory server that answers, and fills the country list on the form thread. getRadioUrl4uuid
' and getRadioUrl4Name depend on the RadioServer chosen there.
Imports Newtonsoft.Json
Imports System.IO
Imports System.Management
Imports TagLib
Imports TagLib.Mpeg

Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Serialization
Imports System.Net.Http
Imports System.Net.NetworkInformation
Imports System.Text.RegularExpressions
Imports DalmeRex.CurrentSession

Public Module modMultimedia

    ''' <summary>
    ''' Every macro known to the module. Event2Macro passes input changes to all of them, and the
    ''' usage lookups scan their sensor and actor lists by name string.
    ''' </summary>
    Public Property Macro As New List(Of clMacro)


    ''' <summary>
    ''' FileTyp: Musik, Video, Photo, Radio, Search
    ''' </summary>
    Public Enum mmType
        ''' <summary>
        ''' Unknown is -1, which lies outside the 0 to 3 range of the per-type arrays, so it cannot
        ''' be used to index them.
        ''' </summary>
        Unknown = -1
        Musik = 0
        Video = 1
        Photo = 2
        Radio = 3
        ''' <summary>
        ''' Search is 4, the highest slot of mmFileSearchResult(4). The arrays declared with (3) end
        ''' at Radio.
        ''' </summary>
        Search = 4
    End Enum

    ''' <summary>
    ''' The values double as TreeView ImageIndex values, which ConvertNodeToJson maps back to this
    ''' enum. Macro sensors and actors also use them as their Type.
    ''' </summary>
    Public Enum mmIcon
        Desktop = 0
        Folder = 1
        FolderOpen = 2
        Musik = 3
        Photo = 4
        Video = 5
        Remote = 6
        Kontakt = 7
        Port = 8
        Licht = 9
        Multimedia = 10 'Video, Fernseher, Radio, Ton
        Motor = 11
        Radio = 12
        File = 13
    End Enum
    Friend Enum eLVRadioSubItem
        Favorit
        Sender
        Homepage
        Stadt
        Bitrate
        Url
    End Enum


    ''' <summary>
    ''' This is the shape ConvertNodeToJson produces. Type holds the mmIcon name, FileName holds
    ''' only the last path segment and only for song nodes, and Nodes repeats the structure for the
    ''' children.
    ''' </summary>
    Public Class TreeNodeJson
        Public Property Text As String
        Public Property FileName As String
        Public Property Type As String
        Public Property Nodes As List(Of TreeNodeJson)
    End Class

    Friend Const mmTypeCount = 3

    ''' <summary>
    ''' A VB declaration gives the upper bound, so this array has five lists, indexed 0 to 4. They
    ''' stay Nothing until mmInit creates them.
    ''' </summary>
    Private mmFileSearchResult(4) As List(Of String)
    ''' <summary>
    ''' Declared with upper bound 3, each of these arrays has four slots, one per mmType from Musik
    ''' (0) to Radio (3). They are indexed directly with the enum value.
    ''' </summary>
    Friend mmIsPlay(3) As Boolean, mmFileName(3) As String
    Friend mmIsPause(3) As Boolean
    Friend mmCurItem(3) As Integer
    ''' <summary>
    ''' mmInit fills each slot with a cl_mmInitPath tagged with its mmType. set_mmPathInterface
    ''' reads Path and Filter from it.
    ''' </summary>
    Friend mmInitPath(3) As cl_mmInitPath
    Friend Property mmCoverFiles As List(Of String)
    Friend Property mmCurType As mmType
    Friend Property mmRefreshCancel As Boolean


    Friend Property MusicLibrary As clMusicLibrary
    Friend Property MusicSearchResult As List(Of clSongInfo)
    Friend Property VideoLibrary As clVideoLibrary
    Friend Property PhotoLibrary As clPhotoLibrary

    ''' <summary>
    ''' Shared with the macro radio actors: clMacAktor.Execute sets the device and volume on this
    ''' player and starts or stops it.
    ''' </summary>
    Public WithEvents audio_player As clsAudioPlayer = New clsAudioPlayer

    Public WithEvents photo_player As clsPhotoPlayer = New clsPhotoPlayer

    Friend Structure clRadioCountry
        Public Property Name As String
        Public Property StationCount As Integer
    End Structure

    ''' <summary>
    ''' RadioInit replaces this list with a copy that keeps only the first entry for each country
    ''' name.
    ''' </summary>
    Friend Property RadioCountries As New List(Of clRadioCountry)
    Friend Property RadioStations As New List(Of clsRadioStation)

    ''' <summary>
    ''' RadioFavorits enthält die Lieblingssender; sie werden in der Registry gespeichert
    ''' </summary>
    Friend Property RadioFavorits As New List(Of clsRadioStation)
    ''' <summary>
    ''' The radio directory's server list; its host is the setting System\RadioHost. The servers
    ''' it names are asked with the same scheme.
    ''' </summary>
    Private ReadOnly Property RadioServerListUrl As String
        Get
            ' The trailing slash is trimmed so that "/json/servers" is appended with exactly one
            ' separator. A host setting with or without a final "/" gives the same address.
            Return readRegistryValue("System", "RadioHost", "https://all.api.radio-browser.info").TrimEnd("/"c) & "/json/servers"
        End Get
    End Property
    ''' <summary>
    ''' One entry of the directory's server list. getRadioServer builds each server base address
    ''' from name.
    ''' </summary>
    Public Class clsRadioServerEntry
        Public Property ip As String
        Public Property name As String
    End Class

    ''' <summary>
    ''' The lowercase property names follow the directory's JSON fields, so Newtonsoft fills them
    ''' without any mapping attributes.
    ''' </summary>
    Public Class clsRadioStation
        Public Property stationuuid As String
        Public Property serveruuid As String
        Public Property name As String
        Public Property url As String
        Public Property url_resolved As String
        Public Property Homepage As String
        Public Property favicon As String
        Public Property country As String
        Public Property countrycode As String
        Public Property state As String
        Public Property codec As String
        Public Property bitrate As Integer
    End Class


    Friend Property RadioServers As New List(Of String)
    ''' <summary>
    ''' The server chosen by RadioInit. It ends with "/", which is why the request strings below
    ''' append "json/..." without a separator. It is Nothing when no server answered.
    ''' </summary>
    Public Property RadioServer As String
    ''' <summary>
    ''' Must run before any code that indexes mmInitPath or mmFileSearchResult; until then their
    ''' elements are Nothing.
    ''' </summary>
    Friend Sub mmInit()

        Try
            setStartUpList("Initialisiere Multimedia...", 5)

            Dim iIndex As Integer
            Dim i As mmType


            ' The loop variable is typed mmType so each object is tagged with its own enum value.
            ' mmInitPath.Count - 1 is 3, so Musik through Radio are covered.
            For i = 0 To CType(mmInitPath.Count - 1, mmType)
                mmInitPath(i) = New cl_mmInitPath With {.mmType = i}
            Next

            For iIndex = 0 To mmFileSearchResult.Count - 1
                mmFileSearchResult(iIndex) = New List(Of String)
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Path may hold several folders separated by ";". Each trimmed, non-blank piece becomes its
    ''' own list entry, so "C:\A; ;D:\B" gives two entries. A Path without ";" is added unchanged,
    ''' even when empty. Items are appended without clearing the list first.
    ''' </summary>
    Friend Sub set_mmPathInterface(ByVal typ As mmType)

        Try

            ' InStr returns the 1-based position of the match; any non-zero position converts to
            ' True.
            If InStr(1, mmInitPath(typ).Path, ";") Then
                Dim readArray() As String = Split(mmInitPath(typ).Path, ";")
                For Index = 0 To readArray.Count - 1
                    ' A length of 0 converts to False, so pieces that are blank after trimming are
                    ' skipped.
                    If Len(Trim(readArray(Index))) Then public_frmMultimedia.csMMSelector(typ).lstPath.Items.Add(Trim(readArray(Index)))
                Next
            Else
                public_frmMultimedia.csMMSelector(typ).lstPath.Items.Add(mmInitPath(typ).Path)
            End If
            public_frmMultimedia.csMMSelector(typ).txtFilter.Text = mmInitPath(typ).Filter
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the JSON node recursively. An ImageIndex that is not an mmIcon value, for example -1,
    ''' is stored as Folder. If an exception occurs, the node becomes Nothing and its parent keeps a
    ''' Nothing child.
    ''' </summary>
    Private Function ConvertNodeToJson(ByVal node As TreeNode) As TreeNodeJson

        Try

            Dim mmic As mmIcon
            If [Enum].IsDefined(GetType(mmIcon), node.ImageIndex) Then
                mmic = node.ImageIndex
            Else
                mmic = mmIcon.Folder
            End If
            Dim FileName As String = ""
            ' When Tag is Nothing, GetType throws, the Catch below logs it, and this node converts
            ' to Nothing.
            If node.Tag.GetType.Equals(GetType(clSongInfo)) Then
                Dim mySi As clSongInfo = node.Tag
                ' Only the last segment of FilePath is kept: "D:\Musik\A\song.mp3" becomes
                ' "song.mp3". The split uses the platform's directory separator.
                FileName = mySi.FilePath.Split(System.IO.Path.DirectorySeparatorChar).Last
            End If
            Dim jsonNode As New TreeNodeJson With {
                .Text = node.Text,
                .FileName = FileName,
                .Type = mmic.ToString,
                .Nodes = New List(Of TreeNodeJson)
            }

            ' Rekursiv alle untergeordneten Knoten hinzufügen
            For Each childNode As TreeNode In node.Nodes
                jsonNode.Nodes.Add(ConvertNodeToJson(childNode))
            Next

            Return jsonNode
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Converts the root nodes in TreeView order. Each root brings its whole subtree through the
    ''' recursion.
    ''' </summary>
    Private Function getTreeViewJson(ByVal treeview As TreeView) As List(Of TreeNodeJson)
        Try
            Dim rootNodes As New List(Of TreeNodeJson)

            ' Durchlaufen der Wurzelknoten
            For Each node As TreeNode In treeview.Nodes
                rootNodes.Add(ConvertNodeToJson(node))
            Next

            Return rootNodes
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns one list per existing tree, in the order music, video, photo. A tree that is Nothing
    ''' is skipped, so positions shift: without a video tree, index 1 holds the photo tree.
    ''' </summary>
    Public Function getTreeViewJson() As List(Of TreeNodeJson)()

        Try

            Dim treeviews() As TreeView = {public_frmMultimedia.mmTreeView(mmType.Musik), public_frmMultimedia.mmTreeView(mmType.Video), public_frmMultimedia.mmTreeView(mmType.Photo)}
            Dim json As New List(Of List(Of TreeNodeJson))
            For Each tv In treeviews
                If tv IsNot Nothing Then json.Add(getTreeViewJson(tv))
            Next


            Return json.ToArray


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Liste aller macros abfragen
    ''' </summary>
    Friend Sub updMacroCombos()

        Try
            ' The names are copied into an array before BeginInvoke, so the UI callback works on
            ' this snapshot and not on the live Macro list.
            Dim storeMacro = (From m In Macro Select m.Name).ToArray
            public_frmMultimedia.BeginInvoke(Sub()
                                                 public_frmMultimedia.ctlMediaSettings.updateCombos(storeMacro)
                                             End Sub)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Ruft die Macro.InputChanged-Routine auf
    ''' </summary>
    Friend Sub Event2Macro(AktorSensorName As String, OnOff As Boolean)

        Try


            ' Every macro receives the call; each one filters by sensor type and name inside
            ' InputChanged.
            For idx = 0 To Macro.Count - 1
                Macro(idx).InputChanged(AktorSensorName, OnOff)
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' gibt eine Liste aller Macros wieder, die AktorName als Aktor verwenden
    ''' </summary>
    Friend Function getMacAktorUsage(AktorName As String) As List(Of clReferenzObject)
        Dim aob As New List(Of clReferenzObject)
        Try


            ' Produces one result per matching actor entry, so a macro that uses the actor twice
            ' appears twice. Usage carries the macro name, as in "Macro.Flur".
            aob.AddRange(From mac In Macro
                         From akt In mac.macAktor
                         Where akt.Aktor = AktorName
                         Select New clReferenzObject With {
                             .Name = AktorName,
                         .ObjTyp = eReferenzObjTyp.Macro,
                         .Source = akt,
                         .Aktor = akt.Aktor,
                         .Usage = "Macro." & mac.Name
                        })

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return aob

    End Function

    ''' <summary>
    ''' gibt eine Liste aller Macros wieder, die SensorName als Sensor verwenden
    ''' </summary>
    Friend Function getMacSensorUsage(SensorName As String) As List(Of clReferenzObject)

        Dim ar As New List(Of clReferenzObject)
        Try
            ' Unlike the actor lookup, Usage here is just "Macro", without the macro's name.
            ar.AddRange(From mac In Macro
                        From sens In mac.macSensor
                        Where sens.Sensor = SensorName
                        Select New clReferenzObject With {
                             .Name = SensorName,
                         .ObjTyp = eReferenzObjTyp.Macro,
                         .Source = sens,
                         .Sensor = sens.Sensor,
                         .Usage = "Macro"
                        })

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return ar
    End Function

    ''' <summary>
    ''' fügt einen Radio favorit in die List(Of clsRadioStation) hinzu oder entfernt diesen, wenn er bereits vorhanden ist
    ''' </summary>
    Public Sub RadioFavoritToggle(uuid As String, url As String)
        Try
            If String.IsNullOrWhiteSpace(uuid) Then Exit Sub

            Dim f As New clsRadioStation With {.stationuuid = uuid, .url = url}
            Dim item As clsRadioStation = RadioFavorits.Find(Function(x) x.stationuuid.Equals(uuid))
            If item Is Nothing Then
                RadioFavorits.Add(f)
            Else
                RadioFavorits.Remove(item)
            End If
            ' Runs after either branch, so data bound to the actors reflects the changed
            ' favourites.
            refreshAktorDataSource()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Compares both sides lowercased, so "ABC" finds "abc". Nothing or an empty uuid returns
    ''' False.
    ''' </summary>
    Public Function findRadioFavorit(uuid As String) As Boolean
        Try
            If IsNothing(uuid) OrElse uuid = "" Then Return False
            For Each item In RadioFavorits
                If item.stationuuid.ToLower = uuid.ToLower Then Return True
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return False
    End Function

    Public Function removeRadioFavorit(uuid As String) As Boolean
        Try
            If IsNothing(uuid) OrElse uuid = "" Then Return False
            For Each item In RadioFavorits
                ' Return follows the Remove directly, so the For Each enumerator is never advanced
                ' over the changed list.
                If item.stationuuid.ToLower = uuid.ToLower Then
                    RadioFavorits.Remove(item)
                    refreshAktorDataSource()
                    Return True
                End If
            Next
            ' Also runs when no entry matched, so the refresh happens on every non-empty call.
            refreshAktorDataSource()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Returns True only when a new entry was added. A uuid already present, ignoring case, returns
    ''' False and leaves the list unchanged.
    ''' </summary>
    Public Function addRadioFavorit(uuid As String, url As String) As Boolean

        Try
            If IsNothing(uuid) OrElse uuid = "" Then Return False
            Dim found As Boolean = False
            For Each item In RadioFavorits
                If item.stationuuid.ToLower = uuid.ToLower Then found = True
            Next
            If found = False Then
                RadioFavorits.Add(New clsRadioStation With {.url = url, .stationuuid = uuid})
                refreshAktorDataSource()
                Return True
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Each argument that is not blank and not "none" narrows the result. Title, Genre and Album
    ''' match as substrings ignoring case, while Interpret must equal the whole field ignoring case.
    ''' For example, Title "love", Interpret "ABBA" and Genre "none" give titles containing "love"
    ''' by exactly "ABBA", in any genre. With no usable argument the whole library is returned. If
    ''' MusicLibrary is Nothing, the exception yields the empty list.
    ''' </summary>
    Friend Function getMusicByID3Tags(Title As String, Interpret As String, Genre As String, Album As String, Optional encrypt As Boolean = False) As List(Of clSongInfo)

        Dim emptyResult As New List(Of clSongInfo)
        Try

            ' "none" in any letter case and with surrounding spaces counts as no filter, like an
            ' empty or whitespace argument.
            Dim filterfunc = Function(term As String) Not String.IsNullOrWhiteSpace(term) AndAlso Not term.Trim.ToLower = "none"
            Dim query As IEnumerable(Of clSongInfo) = MusicLibrary.Items
            If filterfunc(Title) Then query = query.Where(Function(tag) tag.Title IsNot Nothing AndAlso tag.Title.IndexOf(Title, StringComparison.OrdinalIgnoreCase) >= 0)
            If filterfunc(Interpret) Then query = query.Where(Function(tag) tag.Interpret IsNot Nothing AndAlso tag.Interpret.Equals(Interpret, StringComparison.OrdinalIgnoreCase))
            If filterfunc(Genre) Then query = query.Where(Function(tag) tag.Genre IsNot Nothing AndAlso tag.Genre.IndexOf(Genre, StringComparison.OrdinalIgnoreCase) >= 0)
            If filterfunc(Album) Then query = query.Where(Function(tag) tag.Album IsNot Nothing AndAlso tag.Album.IndexOf(Album, StringComparison.OrdinalIgnoreCase) >= 0)

            Dim tmp = query.ToList
            If encrypt Then
                ' When encrypt is set, each hit gets buildEncryptUrl(32) before the list is
                ' returned.
                For Each si In tmp : si.buildEncryptUrl(32) : Next
            End If

            Return query.ToList
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return emptyResult

    End Function

    ''' <summary>
    ''' A song matches when its title, artist or album contains filter, ignoring case; "queen"
    ''' matches artist "Queen" or album "Queen II". An empty filter matches every song with at least
    ''' one non-null field, because IndexOf("") is 0. A Nothing filter makes IndexOf throw, and the
    ''' empty list is returned.
    ''' </summary>
    Friend Function getMusicByFilter(filter As String, Optional encrypt As Boolean = False) As List(Of clSongInfo)

        Dim emptyResult As New List(Of clSongInfo)
        Try

            Dim query As IEnumerable(Of clSongInfo) = MusicLibrary.Items

            ' Or evaluates all three parts, but each part checks its own field for Nothing first,
            ' so none of them dereferences a null.
            query = query.Where(Function(tag) (tag.Title IsNot Nothing AndAlso tag.Title.IndexOf(filter, StringComparison.OrdinalIgnoreCase) >= 0) Or
                                 (tag.Interpret IsNot Nothing AndAlso tag.Interpret.IndexOf(filter, StringComparison.OrdinalIgnoreCase) >= 0) Or
                                 (tag.Album IsNot Nothing AndAlso tag.Album.IndexOf(filter, StringComparison.OrdinalIgnoreCase) >= 0)
                                )

            Dim tmp = query.ToList
            If encrypt Then
                For Each si In tmp : si.buildEncryptUrl(32) : Next
            End If

            Return query.ToList
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return emptyResult

    End Function

    ''' <summary>
    ''' A macro links trigger entries (macSensor) to action entries (macAktor). InputChanged and
    ''' RemoteChanged decide whether it fires, and Execute runs every action entry.
    ''' </summary>
    Public Class clMacro

        Public Sub New()
        End Sub

        Public Property Name As String

        Public Property macSensor As New List(Of clMacSensor)

        Public Property macAktor As New List(Of clMacAktor)

        ''' <summary>
        ''' Type decides which trigger path reads the entry: Kontakt and Port are read by
        ''' InputChanged, Remote by RemoteChanged. OnEvent and OffEvent choose whether a True or a
        ''' False input fires.
        ''' </summary>
        Public Class clMacSensor

            Public Property Sensor As String
            Public Property Type As mmIcon
            Public Property OnEvent As Boolean
            Public Property OffEvent As Boolean

            Friend Sub New(Sensor As String)
                Me.Sensor = Sensor
            End Sub
        End Class

        ''' <summary>
        ''' Type selects the action in Execute. TriVal is 0 for off, 1 for on and 2 for toggle on
        ''' Licht. MotorPos and MotorWin go to setValue for Motor. The Sun and Delay fields gate and
        ''' postpone the action in Run.
        ''' </summary>
        Public Class clMacAktor

            Public Property Aktor As String
            Public Property Type As mmIcon
            Public Property TriVal As Integer
            Public Property MotorPos As Integer
            Public Property MotorWin As Integer
            Public Property SunOnOff As Boolean
            Public Property SunValue As Integer
            Public Property SunLessThenValue As Boolean
            Public Property DelayOnOff As Boolean
            Public Property DelayValue As Integer
            Public Property RadioUrl As String
            Public Property RadioDevice As String
            Public Property RadioVolume As Integer

            Friend Sub New(Aktor As String)
                Me.Aktor = Aktor
            End Sub

#Disable Warning BC42105 ' Funktion gibt nicht alle Codepfade einen Wert zurück.
            ''' <summary>
            ''' führt den macro-aktor aus
            ''' </summary>
            Private Sub Execute()

                Try

                    Dim res As String

                    If SystemBoot Then Exit Sub
                    res = ""
                    Dim myAktor As clDalmeRex_Aktor = getAktor(Aktor)

                    Select Case Type

                        Case mmIcon.Licht
                            Dim nValue As Boolean
                            If Not myAktor Is Nothing Then

                                ' A TriVal outside 0 to 2 leaves nValue at its default of False,
                                ' so the light is switched off.
                                Select Case TriVal
                                    Case 0 : nValue = False
                                    Case 1 : nValue = True
                                    ' Toggle reads the actor's current State and sends its
                                    ' opposite.
                                    Case 2 : nValue = Not myAktor.State
                                End Select
                                myAktor.setValue(nValue)
                                res = String.Format("{0}: {1}", myAktor.Name, If(nValue = True, "Ein", "Aus"))

                            End If

                        Case mmIcon.Motor

                            If Not myAktor Is Nothing Then
                                myAktor.setValue(MotorPos, MotorWin)
                                res = String.Format("{0}: {1}%", myAktor.Name, MotorPos)
                            End If

                        ' This branch does not use myAktor. It plays RadioUrl on RadioDevice at
                        ' RadioVolume, or stops the player when the URL or device is missing.
                        Case mmIcon.Radio
                            ' Ist die Datei (URL) verfügbar ?

                            If Not audio_player Is Nothing Then
                                ' A RadioUrl of "---" is handled like an empty one and leads to
                                ' StopPlayback.
                                If (Not String.IsNullOrEmpty(RadioUrl) And Not String.IsNullOrEmpty(RadioDevice)) And (RadioUrl <> "---") Then
                                    audio_player.setAudioDevice(RadioDevice, False)
                                    audio_player.Volume = CType(RadioVolume, Single)
                                    audio_player.Play(RadioUrl, -1, 0, True, False, False)
                                    res = String.Format("Radio: {0}", RadioUrl)
                                Else
                                    audio_player.StopPlayback(True)
                                End If
                            End If


                        ' Every other type switches the actor on; only the log text differs for
                        ' External actors.
                        Case Else
                            If Not myAktor Is Nothing Then
                                If myAktor.Funktion = eAktorFunktion.External Then
                                    myAktor.setValue(True)
                                    res = String.Format("{0}: starten", myAktor.Name)
                                Else
                                    myAktor.setValue(True)
                                    res = String.Format(": {0}", Aktor)
                                End If

                            End If
                    End Select

                    If Not String.IsNullOrEmpty(res) Then
                        ' Now formatted as HH:mm, for example "14:05", plus a space. The posted
                        ' line then reads like "14:05  Flur: Ein".
                        Dim MyLastTime As String = String.Format("{0} ", Format(Now, "HH:mm"))
                        ' Posted through BeginInvoke, so the line is appended later on the form's
                        ' thread, not during this call.
                        public_frmMultimedia.BeginInvoke(Sub() public_frmMultimedia.ctlMacroSettings.csLstMacAction.Add(String.Format("{0} {1}", MyLastTime, res)))
                    End If


                Catch ex As Exception
                    storeException(ex, Nothing)
                End Try

            End Sub

            ''' <summary>
            ''' Async Sub, so clMacro.Execute does not wait for it, and a delayed entry finishes
            ''' after later entries have started. With SunOnOff and SunValue 30: if SunLessThenValue
            ''' is set, the action runs only when SunMaxValue is at least 30; otherwise it runs only
            ''' when SunMaxValue is at most 30.
            ''' </summary>
            Friend Async Sub Run()

                Try

                    If SystemBoot Then Exit Sub
                    If SunOnOff Then
                        If SunLessThenValue Then
                            If cWetter.SunMaxValue < SunValue Then Exit Sub
                        Else
                            If cWetter.SunMaxValue > SunValue Then Exit Sub
                        End If
                    End If

                    If DelayOnOff Then
                        ' DelayValue is in seconds: 5 becomes 5000 ms. The Integer product
                        ' overflows above roughly 2.1 million seconds, and the exception is caught
                        ' below.
                        Await Task.Delay(DelayValue * 1000)
                        Execute()
                    Else
                        Execute()
                    End If
                Catch ex As Exception
                    storeException(ex, Nothing)
                End Try

            End Sub

#Enable Warning BC42105 ' Funktion gibt nicht alle Codepfade einen Wert zurück.

        End Class

        ''' <summary>
        ''' A sensor entry matches when its type is Kontakt or Port and its name equals Name
        ''' exactly. OnEvent fires on True and OffEvent on False. The macro runs once per matching
        ''' entry, so two matching entries run it twice.
        ''' </summary>
        Friend Sub InputChanged(Name As String, Value As Boolean)

            Try

                For cnt = 0 To Me.macSensor.Count - 1
                    If (Me.macSensor(cnt).Type = mmIcon.Kontakt Or Me.macSensor(cnt).Type = mmIcon.Port) And Me.macSensor(cnt).Sensor = Name Then
                        If (Me.macSensor(cnt).OnEvent And Value) Or (Me.macSensor(cnt).OffEvent And Not Value) Then Me.Execute()
                    End If
                Next

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try

        End Sub


        ''' <summary>
        ''' Returns True if at least one Remote entry uses RemoteKey. As with InputChanged, each
        ''' matching entry runs the macro again.
        ''' </summary>
        Friend Function RemoteChanged(RemoteKey As String) As Boolean

            RemoteChanged = False

            Try

                ' nach Art (Aktor, Pegel an / Flankenwechsel / Schliesser / Öffner) schalten
                For cnt = 0 To Me.macSensor.Count - 1
                    If Me.macSensor(cnt).Type = mmIcon.Remote And Me.macSensor(cnt).Sensor = RemoteKey Then
                        RemoteChanged = True
                        Me.Execute()
                    End If
                Next

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try


        End Function

        ''' <summary>
        ''' The start line is added to the log directly, without BeginInvoke, and the actor Run
        ''' calls are not awaited.
        ''' </summary>
        Friend Sub Execute()

            Try

                Dim MyLastTime As String = Format(Now, "HH:mm")
                public_frmMultimedia.ctlMacroSettings.csLstMacAction.Add(String.Format("{0} ----Starte Macro {1}----", MyLastTime, Name))

                Dim FehlerImMacro As Boolean = False

                For cnt = 0 To Me.macAktor.Count - 1

                    Me.macAktor(cnt).Run()

                    ' FehlerImMacro becomes True for any entry whose Aktor is not "---" or whose
                    ' RadioUrl is "---".
                    If Me.macAktor(cnt).Aktor <> "---" Or Me.macAktor(cnt).RadioUrl = "---" Then FehlerImMacro = True

                Next

                ' The warning is written only when every entry has Aktor "---" and a RadioUrl
                ' other than "---". A macro with no actor entries also gets it.
                If Not FehlerImMacro Then public_frmMultimedia.ctlMacroSettings.csLstMacAction.Add(String.Format("{0}   Fehler! kein Aktor verwendet!", MyLastTime))

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try

        End Sub

        ''' <summary>
        ''' Clears both lists, leaving the macro with no triggers or actions. The macro itself stays
        ''' in the Macro list.
        ''' </summary>
        Protected Friend Overridable Sub Dispose()

            Try

                Me.macSensor.Clear()
                Me.macAktor.Clear()

            Catch ex As Exception
                storeException(ex, Nothing)
            End Try

        End Sub


    End Class

#Region "radio"

    ''' <summary>
    ''' Runs in order: favourites from the registry, UI reset, server choice, country download,
    ''' duplicate removal, then UI fill. Without a server it only sets the label and returns. A
    ''' failed country request is swallowed, so RadioCountries keeps its previous content.
    ''' </summary>
    Friend Async Sub RadioInit()

        Try
            setStartUpList("Lade Radiodaten...", 5)

            RadioFavorits.Clear()
            Dim FavoritKey = readRegistryValues("Radio\Favorits")
            If FavoritKey IsNot Nothing Then
                For Each Key As String In FavoritKey
                    ' Under Radio\Favorits, each value name is a station uuid and its data is the
                    ' stream url.
                    Dim RadioUrl = readRegistryValue(Of String)("Radio\Favorits", Key, "")
                    RadioFavorits.Add(New clsRadioStation With {.stationuuid = Key, .url = RadioUrl})
                Next
            End If
            With public_frmMultimedia
                ' This work is queued to the form's thread, so it may run before or after the
                ' server search below has finished.
                .BeginInvoke(Sub()
                                 readLVHeaderWidth(.LV_RadioStation, "Radio", "HeaderWidth")
                                 .LV_RadioStation.Items.Clear()
                                 .LabCurrentRadioServer.Text = "suche Radio-Server..."
                                 refreshAktorDataSource()
                             End Sub)
            End With
            RadioServer = Await getRadioServer()
            If RadioServer Is Nothing Then public_frmMultimedia.BeginInvoke(Sub() public_frmMultimedia.LabCurrentRadioServer.Text = "keinen Radio-Server gefunden!") : Exit Sub
            Dim strJson As String = Nothing
            Using client As New HttpClient()
                Try
                    ' RadioServer already ends with "/", so "json/countries" is appended directly.
                    strJson = Await client.GetStringAsync(String.Format("{0}json/countries", RadioServer))
                    ' Name and StationCount are filled from the JSON fields with the same names;
                    ' Newtonsoft matches names ignoring case by default.
                    If Not strJson Is Nothing Then RadioCountries = JsonConvert.DeserializeObject(Of clRadioCountry())(strJson).ToList
                Catch ex As Exception
                End Try
            End Using

            Dim countries As New HashSet(Of String)
            Dim countryList As New List(Of clRadioCountry)

            Dim RadioCountryNames As New List(Of String)
            'gleiches Land nur einmal aufführen, da doppelte Einträge bei manchen Rechnern zu Problemen führt!
            For Each country In RadioCountries
                ' HashSet.Add returns False for a name already seen, so only the first entry of
                ' each name is kept: two "Germany" entries leave one. The comparison is
                ' case-sensitive.
                If countries.Add(country.Name) Then
                    countryList.Add(country)
                    RadioCountryNames.Add(country.Name)
                End If
            Next
            RadioCountries = countryList

            public_frmMultimedia.BeginInvoke(Sub()
                                                 public_frmMultimedia.cbo_RadioCountry.Items.Clear()
                                                 public_frmMultimedia.cbo_RadioCountry.Items.AddRange(RadioCountryNames.ToArray)
                                                 public_frmMultimedia.cbo_RadioCountry.Sorted = True
                                                 public_frmMultimedia.LabCurrentRadioServer.Text = RadioServer
                                                 public_frmMultimedia.LabRadioCountryCount.Text = RadioCountryNames.Count.ToString
                                                 Dim tmp As String = readRegistryValue(Of String)("Radio", "Country", "")
                                                 ' When no country was saved, "Germany" is
                                                 ' preselected.
                                                 If tmp = "" Then tmp = "Germany"
                                                 public_frmMultimedia.cbo_RadioCountry.Text = tmp

                                                 Dim LastRadioStation As String = readRegistryValue(Of String)("Radio", "LastRadioStation", "")
                                                 ' Restores the last station into the Radio slot of
                                                 ' mmFileName.
                                                 mmFileName(mmType.Radio) = LastRadioStation
                                                 public_frmMultimedia.chk_RadioShowFavorits.Checked = readRegistryValue(Of Boolean)("Multimedia", "RadioShowFavorits", True)
                                                 public_frmMultimedia.txt_RadioFilter.Text = readRegistryValue(Of String)("Multimedia", "RadioFilter", "")

                                             End Sub)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Builds base addresses from the server list, then requests every server in parallel and
    ''' returns the first one that answers with a success status. If the list request fails,
    ''' RadioServers keeps its earlier contents. If no server succeeds, the exception below is
    ''' logged and Nothing is returned.
    ''' </summary>
    Private Async Function getRadioServer() As Task(Of String)

        Try

            Dim strJson As String = Nothing
            Dim ServerEntries As List(Of clsRadioServerEntry)

            Using client As New HttpClient()
                Try
                    strJson = Await client.GetStringAsync(RadioServerListUrl)
                    If strJson IsNot Nothing Then
                        ServerEntries = JsonConvert.DeserializeObject(Of List(Of clsRadioServerEntry))(strJson)
                        RadioServers = (From Entry In ServerEntries Select String.Format("{0}://{1}/", New Uri(RadioServerListUrl).Scheme, Entry.name)).Distinct.ToList
                    End If
                Catch ex As Exception
                End Try
            End Using

            Dim socketTasks As New List(Of Task(Of String))

            For Each IP In RadioServers
                ' A local copy, so each task's lambda works on its own address.
                Dim localIP = IP
                socketTasks.Add(Task.Run(Async Function() As Task(Of String)
                                             Try
                                                 Using pingClient As New HttpClient
                                                     Dim response As HttpResponseMessage = Await pingClient.GetAsync(localIP)
                                                     If response.IsSuccessStatusCode Then Return localIP
                                                 End Using
                                             Catch
                                             End Try
                                             Return Nothing
                                         End Function))
            Next

            ' WhenAny yields the earliest finished task, which is removed so the next round waits
            ' only on the rest. A failed server returns Nothing, and the loop keeps waiting. Tasks
            ' still running after a hit are left unobserved.
            While (socketTasks.Count > 0)
                Dim finishedTask As Task(Of String) = Await Task.WhenAny(socketTasks)
                socketTasks.Remove(finishedTask)

                ' The task has already finished, so this Await returns its value at once. It
                ' cannot fault, because the lambda catches its own errors.
                Dim result As String = Await finishedTask
                If result IsNot Nothing Then Return result

            End While

            ' Also reached when RadioServers is empty, because then the loop never runs.
            Throw New Exception("Kein Server hat auf Ping geantwortet.")
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' versucht eine serverabfrage mit der StationUUID
    ''' </summary>
    Friend Async Function getRadioUrl4uuid(uuid As String) As Task(Of String)
        Try

            Using client As New HttpClient

                Dim strJson As String = Nothing
                Dim stationpath As String = String.Format("{0}json/stations/byuuid/{1}?hidebroken=true&order=name", RadioServer, Trim(uuid))
                strJson = Await client.GetStringAsync(stationpath)
                If strJson IsNot Nothing Then
                    Dim stations() As clsRadioStation
                    stations = JsonConvert.DeserializeObject(Of clsRadioStation())(strJson)
                    If stations.Count > 0 Then Return stations.First.url
                End If
            End Using

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return ""
    End Function
    ''' <summary>
    ''' versucht eine urlabfrage mit dem radiostationnamen
    ''' </summary>
    Friend Async Function getRadioUrl4Name(searchTerm As String) As Task(Of String)
        Try

            Dim ContainsTerms As List(Of String)

            ' Punctuation (. , ; - _) is removed and whitespace runs collapse to one space. "Radio
            ' Bob-Rock" becomes "Radio BobRock".
            Dim InputText As String = Regex.Replace(searchTerm, "[\.,;\-_]", "")
            InputText = Regex.Replace(InputText, "\s+", " ").Trim()

            Dim filterWords As List(Of String) = InputText.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).ToList()
            If filterWords.Count = 0 Then Return ""
            ' The first word is sent to the server as the name search, limited to mp3 streams.
            ' Every further word must then appear in the station name, ignoring case. With a
            ' single word, ContainsTerms is empty, All is True, and the first station wins.
            Dim TermWasHit As String = filterWords.First
            ContainsTerms = filterWords.Skip(1).ToList
            Dim CodecFilter As String = "&codec=mp3"
            Dim term As String = System.Net.WebUtility.UrlEncode(TermWasHit)
            Dim searchpath As String = String.Format("{0}json/stations/search?name={1}&hidebroken=true{2}&order=name", RadioServer, term, CodecFilter)
            Using client As New HttpClient
                Dim strJson As String = Await client.GetStringAsync(searchpath)
                If strJson IsNot Nothing Then
                    Dim stations() As clsRadioStation
                    stations = JsonConvert.DeserializeObject(Of clsRadioStation())(strJson)
                    ' Keeps the server's name order, so the first station that contains every
                    ' extra word is returned. A station with a Nothing name makes IndexOf throw,
                    ' and "" is returned.
                    Dim FilteredStations = (From s In stations Where ContainsTerms.All(Function(word) s.name.IndexOf(word, StringComparison.OrdinalIgnoreCase) >= 0)).ToList
                    If FilteredStations.Count > 0 Then
                        Return FilteredStations.First.url
                    End If
                End If
            End Using

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

        Return ""
    End Function

#End Region

End Module
