Imports System.IO
Imports System.Threading
Imports DalmeRex

''' <summary>
''' The media library of the Multimedia screen, run through the program's own classes on
''' media files the test makes in a folder of its own: WAV songs (NAudio's WaveFileWriter) with tags
''' written by TagLib, JPEG photos with EXIF written by TagLib, and video files.
''' </summary>
<Collection("HouseGlobals")>
Public Class MultimediaTests
    Implements IDisposable

    ''' <summary>
    ''' Temporary folder owned by this test instance. Each test gets a fresh one under a new Guid,
    ''' so the media files of one test never show up in another test's library.
    ''' </summary>
    Private ReadOnly m_Root As String

    ''' <summary>
    ''' The shared house globals are set before every test. The "HouseGlobals" collection keeps
    ''' xUnit from running these tests in parallel with others of that collection, which would
    ''' otherwise overwrite the same flags.
    ''' </summary>
    Public Sub New()
        SystemBoot = False
        SaveSettingsEnabled = True
        ' The Guid in "N" format is 32 hex digits with no dashes. The folder name stays unique
        ' without any characters that Path would reject.
        m_Root = Path.Combine(Path.GetTempPath, "dalmerex-mm-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(m_Root)
    End Sub

    ''' <summary>
    ''' Removes the whole test folder, including caches the libraries wrote into it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Any exception from Directory.Delete is swallowed here, so Dispose never throws and never
        ' masks the test's own result.
        Try
            Directory.Delete(m_Root, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A half-second silent WAV with ID3 tags.
    ''' </summary>
    Private Shared Sub MakeSong(file As String, title As String, interpret As String, album As String, year As Integer, genre As String)
        ' WaveFileWriter does not create folders, so the album folder is made first.
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        ' 8000 Hz, 16 bit, mono takes 2 bytes per sample and 16000 bytes per second. The 8000 zero
        ' bytes below are 4000 samples, exactly 0.5 s of silence. That is why the library test
        ' expects a duration above 0.4 s.
        Using w As New NAudio.Wave.WaveFileWriter(file, New NAudio.Wave.WaveFormat(8000, 16, 1))
            Dim buf(7999) As Byte
            w.Write(buf, 0, buf.Length)
        End Using
        ' TagLib opens the finished WAV only after the Using above has closed the writer.
        ' WaveFileWriter fills in the RIFF sizes on dispose, and an unclosed file would not parse.
        Using f As TagLib.File = TagLib.File.Create(file)
            ' Passing True makes TagLib add an ID3v2 tag to the RIFF file when none exists yet. A
            ' fresh WAV has none.
            Dim tag As TagLib.Tag = f.GetTag(TagLib.TagTypes.Id3v2, True)
            tag.Title = title
            ' Interpret goes into both AlbumArtists and Performers, so it is found whichever of
            ' the two fields the reader takes.
            tag.AlbumArtists = {interpret}
            tag.Performers = {interpret}
            tag.Album = album
            ' Tag.Year is unsigned in TagLib, hence the CUInt. All years passed here are positive.
            tag.Year = CUInt(year)
            tag.Genres = {genre}
            f.Save()
        End Using
    End Sub

    ''' <summary>A silent MP3 of the given length and sample rate, encoded by Debian's lame.</summary>
    Private Shared Sub MakeMp3(file As String, seconds As Integer, rate As Integer)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        ' Intermediate PCM file next to the target. The ".pcm.wav" extension keeps it out of an
        ' "*.mp3" filter, and it is deleted once lame has encoded it.
        Dim wav As String = Path.ChangeExtension(file, ".pcm.wav")
        Using w As New NAudio.Wave.WaveFileWriter(wav, New NAudio.Wave.WaveFormat(rate, 16, 1))
            ' Bytes for 16-bit mono are rate × 2 × seconds. For 20 s at 22050 Hz that is 882000
            ' bytes, indexed 0 to 881999.
            Dim buf(rate * 2 * seconds - 1) As Byte
            w.Write(buf, 0, buf.Length)
        End Using
        ' UseShellExecute False starts lame directly by its name through the PATH. The quotes
        ' around both paths keep temp paths containing spaces as single arguments.
        Using p As Process = Process.Start(New ProcessStartInfo("lame", $"--quiet ""{wav}"" ""{file}""") With {.UseShellExecute = False})
            ' WaitForExit returns False after 60 s if lame is still running. The assert then fails
            ' the test instead of letting it read an incomplete MP3.
            Assert.True(p.WaitForExit(60000), "lame did not end")
        End Using
        IO.File.Delete(wav)
    End Sub

    ''' <summary>
    ''' A JPEG with camera model, GPS position and date in its EXIF data.
    ''' </summary>
    Private Shared Sub MakePhoto(file As String, w As Integer, h As Integer, model As String, lat As Double, lon As Double)
        ' Bitmap.Save needs the target folder to exist, so it is created first.
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        ' A plain SteelBlue image of the requested size. Only its width and height matter to the
        ' tests, which compare them with the values the library reads back.
        Using bmp As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.SteelBlue)
            End Using
            ' The image is saved as JPEG first, and TagLib then rewrites the file with the EXIF
            ' data.
            bmp.Save(file, Imaging.ImageFormat.Jpeg)
        End Using
        Using f As TagLib.File = TagLib.File.Create(file)
            ' The returned tag is unused. The call with True only makes sure a TIFF IFD (EXIF) tag
            ' exists, so that f.Tag below has a place for the model, GPS and date.
            f.GetTag(TagLib.TagTypes.TiffIFD, True)
            ' For image files f.Tag is a CombinedImageTag. Its Model, Latitude, Longitude and
            ' DateTime setters write through to the image tags present.
            Dim tag = CType(f.Tag, TagLib.Image.CombinedImageTag)
            tag.Model = model
            tag.Latitude = lat
            tag.Longitude = lon
            ' Fixed capture time that PhotoLibrary_ReadsExif compares with DateTaken to the
            ' second.
            tag.DateTime = New Date(2020, 5, 6, 7, 8, 9)
            f.Save()
        End Using
    End Sub

    ''' <summary>
    ''' Builds three songs in two album folders. Album X holds two Band A songs from 2001, and Album
    ''' Y holds one Band B song from 1999. The search and playlist counts of 2 and 3 asserted below
    ''' depend on exactly this layout.
    ''' </summary>
    Private Sub MakeMusicFolder()
        MakeSong(Path.Combine(m_Root, "Musik", "Album X", "01.wav"), "Erster Titel", "Band A", "Album X", 2001, "Rock")
        MakeSong(Path.Combine(m_Root, "Musik", "Album X", "02.wav"), "Zweiter Titel", "Band A", "Album X", 2001, "Rock")
        MakeSong(Path.Combine(m_Root, "Musik", "Album Y", "01.wav"), "Love Song", "Band B", "Album Y", 1999, "Pop")
    End Sub

    ''' <summary>The screen shown after mmInit, with the music folder of root and its *.wav files.</summary>
    Friend Shared Function OpenMusicScreen(root As String) As frmMultimedia
        ' mmInit runs before the path entries are set, so the Musik path and filter given here are
        ' the ones in force when the screen loads.
        mmInit()
        mmInitPath(mmType.Musik).Path = Path.Combine(root, "Musik")
        ' Tests that use MP3 files set the filter to "*.mp3" again after this call, before they
        ' read the library.
        mmInitPath(mmType.Musik).Filter = "*.wav"
        Dim f As New frmMultimedia
        ' Show plus one DoEvents lets the form's load and first layout messages run before the
        ' caller works with its controls.
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Walks the tree depth-first. A node is checked before its children, and folder nodes are only
    ''' descended into. The result holds every node whose Tag is a clSongInfo, in tree order.
    ''' </summary>
    Private Shared Function SongNodes(nodes As TreeNodeCollection) As List(Of TreeNode)
        Dim result As New List(Of TreeNode)
        For Each n As TreeNode In nodes
            If TypeOf n.Tag Is clSongInfo Then result.Add(n)
            ' Runs for every node, song or not, so songs nested under several folder levels are
            ' found too.
            result.AddRange(SongNodes(n.Nodes))
        Next
        Return result
    End Function

    <Fact>
    Public Sub MusicLibrary_ReadsTheTagsOfTheFolder()
        MakeMusicFolder()
        Dim root As String = Path.Combine(m_Root, "Musik")
        Dim ml As New clMusicLibrary(root, {"*.wav"})
        ' Nothing has been built for this folder yet, so no valid cache may be found.
        Assert.False(ml.isCacheValid().Result)
        ' Nothing is passed as the argument, and Wait blocks until the library has scanned and
        ' tagged all files.
        ml.BuildLibraryAsync(Nothing).Wait()

        Assert.Equal(3, ml.Items.Count)
        Dim love As clSongInfo = ml.Items.Single(Function(s) s.Title = "Love Song")
        Assert.Equal("Band B", love.Interpret)
        Assert.Equal("Album Y", love.Album)
        Assert.Equal(1999, love.Year)
        Assert.Equal("Pop", love.Genre)
        ' Duration must reflect the audio length. MakeSong writes 0.5 s, so anything above 0.4 s
        ' accepts small rounding in the reader.
        Assert.True(love.Duration.TotalSeconds > 0.4)
        Assert.Equal(Path.Combine(root, "Album Y", "01.wav"), love.FilePath)

        ' The library was cached in the folder; a new library of the same folder takes it.
        Dim ml2 As New clMusicLibrary(root, {"*.wav"})
        ' A second library on the same root and filter sees the cache the first one left, and has
        ' its 3 items without calling BuildLibraryAsync.
        Assert.True(ml2.isCacheValid().Result)
        Assert.Equal(3, ml2.Items.Count)

        ' Another filter finds no files.
        Dim none As New clMusicLibrary(root, {"*.mp3"})
        none.BuildLibraryAsync(Nothing).Wait()
        Assert.Empty(none.Items)

        ' A file without readable tags is listed by its name, so the cache still fits the folder.
        File.WriteAllText(Path.Combine(root, "Kaputt.wav"), "kein Ton")
        ml.BuildLibraryAsync(Nothing).Wait()
        ' The unreadable file still becomes an item, with the title taken from the file name
        ' without its extension ("Kaputt.wav" gives "Kaputt").
        Assert.Contains(ml.Items, Function(s) s.Title = "Kaputt")
        ' A new library finds the cache valid after the rebuild. The cache thus counts the
        ' unreadable file as well, so a folder holding it is not rescanned every time.
        Assert.True(New clMusicLibrary(root, {"*.wav"}).isCacheValid().Result)
    End Sub

    <Fact>
    Public Sub MusicSearch_AllAndByTags()
        MakeMusicFolder()
        ' The filter here is ".wav" without "*". The build still yields the three songs, as the
        ' search counts below require.
        Dim ml As New clMusicLibrary(Path.Combine(m_Root, "Musik"), {".wav"})
        ml.BuildLibraryAsync(Nothing).Wait()
        ' getMusicByFilter and getMusicByID3Tags read the global MusicLibrary, so the built
        ' library is installed there first.
        MusicLibrary = ml

        ' search all: title, interpret or album contain the term
        Assert.Equal(2, getMusicByFilter("band a").Count)
        ' "love" matches only Love Song, so a match on the title alone is enough.
        Assert.Single(getMusicByFilter("love"))
        ' "Album" occurs in every album name, so all 3 songs match.
        Assert.Equal(3, getMusicByFilter("Album").Count)
        Assert.Empty(getMusicByFilter("Klassik"))

        ' search by tags: interpret must be equal, the others contain the term; "none" is no filter
        Assert.Equal(2, getMusicByID3Tags("", "BAND A", "none", "").Count)
        ' "Band" is only part of "Band A" and "Band B". The interpret must match whole, so nothing
        ' is found.
        Assert.Empty(getMusicByID3Tags("", "Band", "", ""))
        ' Both Album X titles contain "titel", so Single is applied only to the rows named
        ' "Zweiter Titel".
        Assert.Single(getMusicByID3Tags("titel", "", "", "").Where(Function(s) s.Title = "Zweiter Titel"))
        ' Genre "pop" and album "album y" together leave only Love Song.
        Assert.Single(getMusicByID3Tags("", "", "pop", "album y"))
    End Sub

    <Fact>
    Public Sub MusicPlaylist_SelectedSongFirst()
        MakeMusicFolder()
        Dim root As String = Path.Combine(m_Root, "Musik")
        Dim ml As New clMusicLibrary(root, {".wav"})
        ml.BuildLibraryAsync(Nothing).Wait()
        ' RunUi runs the delegate on the test UI thread, where the TreeView and its handle can be
        ' created.
        RunUi(Sub()
                  Using tv As New TreeView
                      Dim tb As New clMediaTreeBuilder
                      ' Builds the folder tree under root from the library's items. Titles become
                      ' node texts, file paths place each song in its folder, and the songs are
                      ' stored in the nodes' Tags, which SongNodes and getMusicPlaylist read.
                      tb.PopulateTreeView(tv, root, ml.Items, Function(s) s.Title, Function(s) s.FilePath, mmIcon.Musik, False)
                      Dim songs = SongNodes(tv.Nodes)
                      Assert.Equal(3, songs.Count)
                      Dim second As TreeNode = songs.First(Function(n) CType(n.Tag, clSongInfo).Title = "Zweiter Titel")
                      ' The playlist from a song node has 2 songs here, and the clicked song comes
                      ' first.
                      Dim list = getMusicPlaylist(second)
                      Assert.Equal(2, list.Count)
                      Assert.Equal("Zweiter Titel", list(0).Title)
                      ' the root folder gives every song below it
                      Assert.Equal(3, getMusicPlaylist(tv.Nodes(0)).Count)
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub PhotoLibrary_ReadsExif()
        MakePhoto(Path.Combine(m_Root, "Bilder", "Urlaub", "p1.jpg"), 64, 48, "TestCam", 48.1, 11.5)
        MakePhoto(Path.Combine(m_Root, "Bilder", "p2.jpg"), 32, 40, "OtherCam", 52.5, 13.4)
        File.WriteAllText(Path.Combine(m_Root, "Bilder", "notes.txt"), "kein Bild")
        ' The filter allows *.jpg and *.png. notes.txt matches neither, so only the two photos are
        ' counted.
        Dim pl As New clPhotoLibrary(Path.Combine(m_Root, "Bilder"), {"*.jpg", "*.png"})
        pl.BuildLibraryAsync(Nothing).Wait()

        Assert.Equal(2, pl.Items.Count)
        Dim p1 As clPhotoInfo = pl.Items.Single(Function(p) p.FileName = "p1.jpg")
        Assert.Equal("TestCam", p1.CameraModel)
        Assert.Equal(64, p1.Width)
        Assert.Equal(48, p1.Height)
        ' The third argument of Assert.Equal for doubles is the number of decimal places compared.
        ' GPS values read back from EXIF rational numbers may differ slightly further down.
        Assert.Equal(48.1, p1.Latitude, 3)
        Assert.Equal(11.5, p1.Longitude, 3)
        Assert.Equal(New Date(2020, 5, 6, 7, 8, 9), p1.DateTaken)
        ' Folder is the directory holding the file, here the Urlaub subfolder, not the library
        ' root.
        Assert.Equal(Path.Combine(m_Root, "Bilder", "Urlaub"), p1.Folder)
    End Sub

    <Fact>
    Public Sub VideoLibrary_ListsTheFiles()
        Directory.CreateDirectory(Path.Combine(m_Root, "Video", "Serie"))
        ' The 100 zero bytes are no real video. The assertion below counts both matching files, so
        ' matching their names is enough for the library to list them.
        File.WriteAllBytes(Path.Combine(m_Root, "Video", "Serie", "folge1.avi"), New Byte(99) {})
        File.WriteAllBytes(Path.Combine(m_Root, "Video", "film.mpg"), New Byte(99) {})
        File.WriteAllBytes(Path.Combine(m_Root, "Video", "bild.jpg"), New Byte(99) {})
        ' Split on ";" gives the three patterns. bild.jpg matches none of them and stays out,
        ' which leaves 2 items.
        Dim vl As New clVideoLibrary(Path.Combine(m_Root, "Video"), Split("*.mpg;*.mpeg;*.avi", ";"))
        vl.BuildLibraryAsync(Nothing).Wait()

        Assert.Equal(2, vl.Items.Count)
        Dim v As clVideoInfo = vl.Items.Single(Function(x) x.FileName = "folge1.avi")
        Assert.Equal(Path.Combine(m_Root, "Video", "Serie"), v.Folder)
    End Sub

    <Fact>
    Public Sub Screen_ReadsTheMusicFolderAndSearches()
        MakeMusicFolder()
        RunUi(Sub()
                  mmInit()
                  mmInitPath(mmType.Musik).Path = Path.Combine(m_Root, "Musik")
                  mmInitPath(mmType.Musik).Filter = "*.wav"
                  ' Directory.CreateDirectory returns the DirectoryInfo, so the video and photo
                  ' folders exist when their FullName is stored. The screen gets valid empty
                  ' folders for the other media types.
                  mmInitPath(mmType.Video).Path = Directory.CreateDirectory(Path.Combine(m_Root, "Video")).FullName
                  mmInitPath(mmType.Photo).Path = Directory.CreateDirectory(Path.Combine(m_Root, "Bilder")).FullName
                  Dim f As New frmMultimedia
                  Try
                      f.Show()
                      Application.DoEvents()
                      ' Showing the screen also registers it as the global public_frmMultimedia,
                      ' which the later web calls go through.
                      Assert.Same(f, public_frmMultimedia)

                      ' read as the settings page's button does
                      f.ctlMediaSettings.btn_MediaReadAll_Click(Nothing, EventArgs.Empty)
                      ' The failure text lists the tree count, the file count label, the global
                      ' library size (-1 when it is Nothing) and all recorded exceptions, so a
                      ' timeout shows which step did not happen.
                      Assert.True(WaitFor(Function() SongNodes(f.TVMusic.Nodes).Count = 3),
                                  $"songs in the tree: {SongNodes(f.TVMusic.Nodes).Count}, file count: '{f.lab_mmFileCount(mmType.Musik).Text}', library: {If(MusicLibrary Is Nothing, -1, MusicLibrary.Items.Count)}, errors: {String.Join(" | ", ExceptionList)}")
                      Assert.Equal(3, MusicLibrary.Items.Count)
                      Assert.Equal("3", f.lab_mmFileCount(mmType.Musik).Text)

                      ' a click on a song shows its tags
                      Dim love As TreeNode = SongNodes(f.TVMusic.Nodes).First(Function(n) CType(n.Tag, clSongInfo).Title = "Love Song")
                      ' OnNodeMouseClick is protected, so it is reached through reflection.
                      ' Calling it raises NodeMouseClick as a real left click on the node would.
                      Dim onClick = GetType(TreeView).GetMethod("OnNodeMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                      onClick.Invoke(f.TVMusic, New Object() {New TreeNodeMouseClickEventArgs(love, MouseButtons.Left, 1, 0, 0)})
                      Assert.Equal("Band B", f.txt_SongInfoInterpret.Text)
                      Assert.Equal("1999", f.txt_SongInfoYear.Text)

                      ' the web page names the song by its place in the tree and plays it on the screen's player
                      Dim ref As Integer = -1
                      ' The refs the web page uses are looked up by probing 0 through 10 until
                      ' getMediaNode returns the clicked node. The tree holds only a root, two
                      ' folders and three songs, so 10 is enough.
                      For i As Integer = 0 To 10
                          If f.getMediaNode(mmType.Musik, i) Is love Then ref = i
                      Next
                      Assert.True(ref >= 0)
                      Assert.Equal(CType(love.Tag, clSongInfo).FilePath, f.getMediaFilePath(mmType.Musik, ref))
                      ' webPlay and webStop are the entry points the web page uses. Both are
                      ' checked through the shared mmIsPlay state and the current file name.
                      f.webPlay(mmType.Musik, ref)
                      Assert.True(mmIsPlay(mmType.Musik))
                      Assert.Equal(CType(love.Tag, clSongInfo).FilePath, mmFileName(mmType.Musik))
                      f.webStop(mmType.Musik)
                      Assert.False(mmIsPlay(mmType.Musik))

                      ' search all
                      f.rbSubMusicSearch.Value = True
                      f.rb_SearchModeAll.Checked = True
                      f.txt_mmSearchAll.Text = "Band A"
                      f.btn_MusicSearchRun.PerformClick()
                      Assert.Equal(2, SongNodes(f.TVMusicSearch.Nodes).Count)

                      ' search by details: file name and year
                      f.rb_SearchModeDetail.Checked = True
                      ' The title box is cleared because every detail field takes part in the
                      ' search. Interpret Band A, file name part "02" and year 2001 together leave
                      ' only Zweiter Titel.
                      f.txt_mmSearchTitle.Text = ""
                      f.txt_mmSearchInterpret.Text = "Band A"
                      f.txt_mmSearchFile.Text = "02"
                      f.txt_mmSearchYear.Text = "2001"
                      f.btn_MusicSearchRun.PerformClick()
                      Dim found = SongNodes(f.TVMusicSearch.Nodes)
                      Assert.Single(found)
                      Assert.Equal("Zweiter Titel", CType(found(0).Tag, clSongInfo).Title)
                  Finally
                      f.Dispose()
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' Internet radio against the stand-in directory (stubs/radio, on a free loopback port; the
    ''' registry points System\RadioHost at it): servers, countries, the stations of a country with
    ''' paging, filter, favourites and playing a station.
    ''' </summary>
    <Fact>
    Public Sub Radio_CountriesStationsFavouritesAndPlay()
        ' The radio server listens on a free loopback port. The registry value written below
        ' points the program's radio host at it.
        Dim port As Integer = CoreTests.freePort()
        ' ExtraStations 250 pads the station list, which the asserts below count as 255 in
        ' Germany. StreamBytes is a one-second tone in MP3 form, served when a station is played.
        Dim server As New RadioStub.RadioServer With {.IP = "127.0.0.1", .Port = port, .ExtraStations = 250,
                                                      .StreamBytes = RadioStub.RadioServer.MakeToneMp3(1)}
        server.Start()
        Try
            writeRegistryValue("System", "RadioHost", $"http://127.0.0.1:{port}")
            ' Favourites view off, filter empty, country Germany and no saved favourites. Each run
            ' starts from the same list state.
            writeRegistryValue("Multimedia", "RadioShowFavorits", "False")
            writeRegistryValue("Multimedia", "RadioFilter", "")
            writeRegistryValue("Radio", "Country", "Germany")
            deleteRegistryKey("Radio\Favorits")
            RunUi(Sub()
                      mmInit()
                      Dim f As New frmMultimedia
                      Try
                          f.Show()
                          Application.DoEvents()
                          ' RadioInit loads servers, countries and stations. It runs after the
                          ' screen is shown, since it fills the screen's list view.
                          RadioInit()
                          ' 255 stations in Germany; the two entries of "Testradio Eins" with the same
                          ' stream count once, so the first page shows 99.
                          Assert.True(WaitFor(Function() f.LV_RadioStation.Items.Count > 0 AndAlso RadioStations.Count = 254))
                          Assert.Equal($"http://127.0.0.1:{port}/", f.LabCurrentRadioServer.Text)
                          Assert.Equal(3, f.cbo_RadioCountry.Items.Count)
                          Assert.Equal("Germany", f.cbo_RadioCountry.Text)
                          ' The first page shows 99 items. The two paging steps below raise that
                          ' to 199 and then to all 254.
                          Assert.Equal(99, f.LV_RadioStation.Items.Count)
                          Dim eins = RadioStations.Single(Function(st) st.name = "Testradio Eins")
                          ' The station's bitrate comes through from the directory's data as 128.
                          Assert.Equal(128, eins.bitrate)

                          ' paging: the mouse wheel at the end of the list appends the next stations
                          Dim wndProc = GetType(csListView).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                          Dim wheelAtEnd = Sub()
                                               f.LV_RadioStation.EnsureVisible(f.LV_RadioStation.Items.Count - 1)
                                               ' The high word of wParam holds the wheel delta.
                                               ' -120 << 16 puts -120 there, one notch toward the
                                               ' end of the list, and the list was first scrolled
                                               ' to its last item.
                                               wndProc.Invoke(f.LV_RadioStation, New Object() {Message.Create(f.LV_RadioStation.Handle, &H20A, New IntPtr(-120 << 16), IntPtr.Zero)})
                                           End Sub
                          wheelAtEnd()
                          Assert.Equal(199, f.LV_RadioStation.Items.Count)
                          wheelAtEnd()
                          Assert.Equal(254, f.LV_RadioStation.Items.Count)
                          ' The label shows loaded against total stations, after both pages were
                          ' appended.
                          Assert.Equal("254 von 255", f.lab_mmFileCount(mmType.Radio).Text)

                          ' filter by name
                          f.txt_RadioFilter.Text = "bob"
                          Assert.Single(f.LV_RadioStation.Items.Cast(Of ListViewItem))
                          Dim bob As ListViewItem = f.LV_RadioStation.Items(0)
                          Assert.Equal("Radio Bob Rock", bob.SubItems(eLVRadioSubItem.Sender).Text)

                          ' favourite: the space key toggles it, the list of favourites shows it
                          bob.Selected = True
                          ' OnKeyDown is protected on Control, and invoking it with Space on the
                          ' list toggles the favourite of the selected item.
                          Dim onKeyDown = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                          onKeyDown.Invoke(f.LV_RadioStation, New Object() {New KeyEventArgs(Keys.Space)})
                          Dim bobStation = CType(bob.Tag, clsRadioStation)
                          Assert.True(findRadioFavorit(bobStation.stationuuid))
                          ' The star in the item's first column marks the favourite. The registry
                          ' key Radio\Favorits stores it under the station uuid, with the stream
                          ' URL as value.
                          Assert.Equal("★", bob.Text)
                          Assert.Equal(bobStation.url, readRegistryValue(Of String)("Radio\Favorits", bobStation.stationuuid, ""))
                          f.txt_RadioFilter.Text = ""
                          f.chk_RadioShowFavorits.Checked = True
                          ' With favourites shown, only the one favourite is listed.
                          Assert.Single(f.LV_RadioStation.Items.Cast(Of ListViewItem))
                          f.chk_RadioShowFavorits.Checked = False
                          ' Back to the full list after the favourite view, which now holds 100
                          ' items.
                          Assert.Equal(100, f.LV_RadioStation.Items.Count)

                          ' the directory is asked by uuid
                          Dim byUuid As Task(Of String) = getRadioUrl4uuid(bobStation.stationuuid)
                          ' WaitFor pumps the UI thread while the lookup by uuid runs against the
                          ' server.
                          Assert.True(WaitFor(Function() byUuid.IsCompleted))
                          Assert.Equal(bobStation.url, byUuid.Result)

                          ' play the selected station: its stream is fetched from the stand-in
                          f.LV_RadioStation.SelectedItems.Clear()
                          Dim item As ListViewItem = f.LV_RadioStation.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(eLVRadioSubItem.Sender).Text = "Jazz Welle")
                          item.Selected = True
                          f.playRadio()
                          Dim jazz = CType(item.Tag, clsRadioStation)
                          Assert.True(mmIsPlay(mmType.Radio))
                          ' For radio, the current "file name" is the station's uuid, not its URL.
                          Assert.Equal(jazz.stationuuid, mmFileName(mmType.Radio))
                          Assert.True(WaitFor(Function()
                                                  ' Requests is locked because the server thread
                                                  ' appends to it while this lambda reads it.
                                                  SyncLock server.Requests
                                                      ' The stream request path starts with /stream/ and
                                                      ' the station uuid, which shows the player really
                                                      ' fetched the chosen station.
                                                      Return server.Requests.Any(Function(r) r.StartsWith("/stream/" & jazz.stationuuid))
                                                  End SyncLock
                                              End Function))
                          f.webStop(mmType.Radio)
                          Assert.False(mmIsPlay(mmType.Radio))
                      Finally
                          f.Dispose()
                      End Try
                  End Sub)
        Finally
            ' The server is stopped in Finally so its port is freed even when an assert inside
            ' RunUi fails.
            server.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' The radio directory's name search takes the first word and keeps the stations whose name
    ''' holds the other words.
    ''' </summary>
    <Fact>
    Public Sub Radio_SearchByName()
        Dim port As Integer = CoreTests.freePort()
        Dim server As New RadioStub.RadioServer With {.IP = "127.0.0.1", .Port = port}
        server.Start()
        Try
            ' Sets the server directly instead of through the registry. The trailing slash matches
            ' the form the screen shows for the server.
            RadioServer = $"http://127.0.0.1:{port}/"
            ' The search sends only the first word, "Radio", and then keeps the stations whose
            ' names also hold "Bob". The matching station's URL ends in the given number.
            Dim url As String = getRadioUrl4Name("Radio Bob").Result
            Assert.EndsWith("000000000003.mp3", url)
            ' No station name holds "Klassik", so the result is an empty string rather than an
            ' exception.
            Assert.Equal("", getRadioUrl4Name("Radio Klassik").Result)
            Assert.Contains(server.Requests, Function(r) r.StartsWith("/json/stations/search?name=Radio"))
        Finally
            server.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Calls a non-public instance method by name with the given arguments. GetMethod returns
    ''' Nothing for an unknown name, and Invoke then throws, which fails the test.
    ''' </summary>
    Private Shared Sub CallPrivate(target As Object, name As String, ParamArray args As Object())
        Dim m = target.GetType.GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        m.Invoke(target, args)
    End Sub

    ''' <summary>
    ''' Local playback through the music player control of the screen: play, next, previous, pause,
    ''' stop, loop, volume and equalizer (output through the sound-card stand-in).
    ''' </summary>
    <Fact>
    Public Sub Player_PlayNextPrevPauseStopVolumeEqualizer()
        MakeMusicFolder()
        RunUi(Sub()
                  Dim f = OpenMusicScreen(m_Root)
                  Try
                      ' readMusicLibrary(True) starts reading the library for the screen. The wait
                      ' below lets its tree fill in.
                      readMusicLibrary(True)
                      Assert.True(WaitFor(Function() SongNodes(f.TVMusic.Nodes).Count = 3), $"songs: {SongNodes(f.TVMusic.Nodes).Count}, errors: {String.Join(" | ", ExceptionList)}")
                      ' the folder plays through by itself: each song's title is shown once, in turn
                      Dim shown As New List(Of String)
                      ' The handler records each new title only when it differs from the last one
                      ' recorded. Several TextChanged events for the same song therefore count
                      ' once, and the list ends up holding the order in which songs were shown.
                      AddHandler f.txt_SongInfoTitel.TextChanged, Sub() If shown.LastOrDefault <> f.txt_SongInfoTitel.Text Then shown.Add(f.txt_SongInfoTitel.Text)
                      ' Playing the root node plays the folder through. Each test song is 0.5 s
                      ' long, so the wait for the end stays short.
                      f.playMusic(f.TVMusic.Nodes(0))
                      Assert.True(WaitFor(Function() Not mmIsPlay(mmType.Musik)), "the folder did not play to its end")
                      ' The titles shown must equal, in order, the playlist the root node gives,
                      ' which is the order the player went through.
                      Assert.Equal(getMusicPlaylist(f.TVMusic.Nodes(0)).Select(Function(s) s.Title), shown)
                      Dim first As TreeNode = SongNodes(f.TVMusic.Nodes).First(Function(n) CType(n.Tag, clSongInfo).Title = "Erster Titel")
                      f.TVMusic.SelectedNode = first
                      ' Loop is switched on before Play, and the assert after Play checks that the
                      ' player took it over in LoopPlayEnabled.
                      f.PlayerCtrlMusic.chk_Loop.Checked = True

                      ' The player control's click handlers are private, so they are called with
                      ' the button as sender, as a click would.
                      CallPrivate(f.PlayerCtrlMusic, "csCmd_Play_Click", f.PlayerCtrlMusic.csCmd_Play, EventArgs.Empty)
                      Assert.True(mmIsPlay(mmType.Musik))
                      Assert.True(audio_player.LoopPlayEnabled)
                      Assert.True(WaitFor(Function() f.txt_SongInfoTitel.Text = "Erster Titel"), $"title: '{f.txt_SongInfoTitel.Text}', errors: {String.Join(" | ", ExceptionList)}")
                      Assert.Equal("Band A", f.txt_SongInfoInterpret.Text)

                      CallPrivate(f.PlayerCtrlMusic, "csCmd_Next_Click", f.PlayerCtrlMusic.csCmd_Next, EventArgs.Empty)
                      Assert.True(WaitFor(Function() f.txt_SongInfoTitel.Text = "Zweiter Titel"))
                      CallPrivate(f.PlayerCtrlMusic, "csCmd_Prev_Click", f.PlayerCtrlMusic.csCmd_Prev, EventArgs.Empty)
                      Assert.True(WaitFor(Function() f.txt_SongInfoTitel.Text = "Erster Titel"))

                      ' Pause sets the pause state. Play afterwards resumes without stopping, so
                      ' mmIsPlay stays True.
                      CallPrivate(f.PlayerCtrlMusic, "csCmd_Pause_Click", f.PlayerCtrlMusic.csCmd_Pause, EventArgs.Empty)
                      Assert.True(mmIsPause(mmType.Musik))
                      CallPrivate(f.PlayerCtrlMusic, "csCmd_Play_Click", f.PlayerCtrlMusic.csCmd_Play, EventArgs.Empty)
                      Assert.False(mmIsPause(mmType.Musik))
                      Assert.True(mmIsPlay(mmType.Musik))

                      ' volume from the web page's buttons
                      Dim vol As Integer = CInt(f.VolumeTrackBar.Value)
                      f.webVolume("Down")
                      Assert.Equal(vol - 10, audio_player.Volume)
                      f.webVolume("Mute")
                      Assert.Equal(0, audio_player.Volume)
                      f.webVolume("Mute")
                      Assert.Equal(vol - 10, audio_player.Volume)

                      ' the equalizer button shows the equalizer, its bands go to the player
                      CallPrivate(f.PlayerCtrlMusic, "csCmd_Equalizer_Click", f.PlayerCtrlMusic.csCmd_Equalizer, EventArgs.Empty)
                      Assert.True(f.EqualizerCtrlMusic.Visible)
                      ' Ten band gains in dB, from +6 at band 0 to -6 at band 9. The Changed
                      ' handler is called directly because setting Gain from code is not shown to
                      ' raise it.
                      f.EqualizerCtrlMusic.Gain = {6, 3, 0, 0, 0, 0, 0, 0, -3, -6}
                      CallPrivate(f, "EqualizerCtrlMusic_Changed", f.EqualizerCtrlMusic, EventArgs.Empty)
                      Assert.Equal(6.0F, audio_player.EqualizerGain(0))
                      Assert.Equal(-6.0F, audio_player.EqualizerGain(9))
                      ' The gains are saved to the registry as one ";"-separated string starting
                      ' with the lowest band.
                      Assert.StartsWith("6;3;0", readRegistryValue(Of String)("Multimedia", "EqualizerGain", ""))

                      CallPrivate(f.PlayerCtrlMusic, "csCmd_Stop_Click", f.PlayerCtrlMusic.csCmd_Stop, EventArgs.Empty)
                      Assert.False(mmIsPlay(mmType.Musik))
                  Finally
                      ' The player is stopped in Finally so a failing assert does not leave sound
                      ' running into the next test.
                      audio_player.StopPlayback(False)
                      f.Dispose()
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' A 20 s MP3 at 22.05 kHz (MPEG-2) plays on past half its length: a seek to 75 % lands at 15 s.
    ''' The device box, filled (as at boot stage 3) and then set to a network
    ''' speaker while the song plays, leaves it playing: the speaker is sent it from where it was.
    ''' The position shown goes on from there, and back on the local output the
    ''' song plays on from where the speaker was.
    ''' </summary>
    <Fact>
    Public Sub Player_SeeksInA22kHzMp3AndPlaysOnWhenTheDeviceChanges()
        ' 22050 Hz is the sample rate the player must seek in correctly. 20 s leaves time after
        ' the seek to 15 s to check that playback goes on.
        MakeMp3(Path.Combine(m_Root, "Musik", "Album Z", "01.mp3"), 20, 22050)
        Using board As New TestBoard
            Dim speaker As New clSMController("Küche", "127.0.0.2", board.Port, True) With {.SMType = eESPType.SMAudio}
            RunUi(Sub()
                      Dim f = OpenMusicScreen(m_Root)
                      ' The filter is set after OpenMusicScreen and before readMusicLibrary, so
                      ' the library reads the one MP3.
                      mmInitPath(mmType.Musik).Filter = "*.mp3"
                      Try
                          readMusicLibrary(True)
                          Assert.True(WaitFor(Function() SongNodes(f.TVMusic.Nodes).Count = 1))
                          f.TVMusic.SelectedNode = SongNodes(f.TVMusic.Nodes)(0)
                          CallPrivate(f.PlayerCtrlMusic, "csCmd_Play_Click", f.PlayerCtrlMusic.csCmd_Play, EventArgs.Empty)
                          Assert.True(WaitFor(Function() audio_player.isPlaying))
                          ' 15 s is 75 % of 20 s. The range 14.5 to 16.0 allows for the time
                          ' played since the seek.
                          f.webSetPlayPos(15)
                          Assert.InRange(audio_player.currentPosition, 14.5, 16.0)
                          ' Pump keeps the UI thread running for 500 ms. Playback must still be on
                          ' afterwards, because stopping early after the seek is the failure this
                          ' test looks for.
                          Pump(500)
                          Assert.True(audio_player.isPlaying, $"stopped at {audio_player.currentPosition} s, errors: {String.Join(" | ", ExceptionList)}")

                          modGlobals.SMController.Add(speaker)
                          ' Refilling the device box after the speaker is added must not stop the
                          ' song.
                          f.updateAudioDeviceList()
                          Assert.True(WaitFor(Function() audio_player.isPlaying), "the song stopped when the device box was filled")
                          f.cboAudioDevice1.SelectedItem = "Küche"
                          ' Choosing the speaker happens while the song plays. The position read
                          ' back lies between the seek point and a few seconds after it.
                          Assert.InRange(audio_player.currentPosition, 15.0, 18.0)
                          Assert.True(WaitFor(Function() board.Requests.ToArray.Any(Function(r) r.StartsWith("/stream/play "))), $"the speaker was sent no song, errors: {String.Join(" | ", ExceptionList)}")
                          ' The request line starts with "/stream/play " (13 characters), and the
                          ' JSON body follows it. Url must end in the escaped current file name,
                          ' and Position must carry on from the local playback.
                          Dim play = Newtonsoft.Json.Linq.JObject.Parse(board.Requests.ToArray.First(Function(r) r.StartsWith("/stream/play ")).Substring(13))
                          Assert.EndsWith(Uri.EscapeDataString(mmFileName(mmType.Musik)), CStr(play("Url")))
                          Assert.InRange(CDbl(play("Position")), 15.0, 17.0)
                          ' Switching back to the default device must resume locally, at or after
                          ' the position the speaker was sent, but still before the 20 s end.
                          f.cboAudioDevice1.SelectedItem = clsAudioPlayer.getDefaultAudioDevice.FriendlyName
                          Assert.True(WaitFor(Function() audio_player.isPlaying))
                          Assert.InRange(audio_player.currentPosition, 15.0, 19.5)
                      Finally
                          audio_player.StopPlayback(False)
                          modGlobals.SMController.Remove(speaker)
                          ' The saved device choice is deleted and the player is reset to the
                          ' default device, so later tests play locally.
                          deleteRegistryValue("Multimedia", "AudioDevice")
                          audio_player.setAudioDevice(clsAudioPlayer.getDefaultAudioDevice.FriendlyName)
                          f.Dispose()
                      End Try
                  End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The tray's Start/Stop icon toggles the player that the screen started: stop, start, stop.
    ''' </summary>
    <Fact>
    Public Sub TrayStartStop_TogglesThePlayer()
        MakeMp3(Path.Combine(m_Root, "Musik", "Album Z", "01.mp3"), 20, 44100)
        RunUi(Sub()
                  Dim f = OpenMusicScreen(m_Root)
                  mmInitPath(mmType.Musik).Filter = "*.mp3"
                  ' frmTaskBar is built while SystemBoot is True, as during boot, and the flag is
                  ' reset right after, before anything else reads it.
                  SystemBoot = True
                  Dim tb As New frmTaskBar
                  SystemBoot = False
                  Try
                      ' The Load handler is called directly, which creates the tray icons without
                      ' showing the form.
                      CallPrivate(tb, "frmTaskBar_Load", tb, EventArgs.Empty)
                      readMusicLibrary(True)
                      Assert.True(WaitFor(Function() SongNodes(f.TVMusic.Nodes).Count = 1))
                      f.playMusic(SongNodes(f.TVMusic.Nodes)(0))
                      Assert.True(WaitFor(Function() audio_player.isPlaying))
                      ' Each click toggles the state. The player was playing, so three clicks give
                      ' stopped, playing, stopped, and both the audio player and mmIsPlay must
                      ' follow each step.
                      For Each playing As Boolean In {False, True, False}
                          CallPrivate(tb, "mmCtrlNotiStartStop_Click", tb.mmCtrlNotifyIcon(frmTaskBar.eNotifyItems.StartStop), EventArgs.Empty)
                          Assert.True(WaitFor(Function() audio_player.isPlaying = playing))
                          Assert.True(WaitFor(Function() mmIsPlay(mmType.Musik) = playing), $"mmIsPlay stays {mmIsPlay(mmType.Musik)}")
                      Next
                  Finally
                      audio_player.StopPlayback(False)
                      ' The tray icons are disposed one by one, skipping empty slots, so no
                      ' NotifyIcon stays in the tray after the test.
                      For Each icon In tb.mmCtrlNotifyIcon
                          If icon IsNot Nothing Then icon.Dispose()
                      Next
                      f.Dispose()
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' A Chromecast that the search finds (the stand-in's locator reads System\ChromecastReceivers),
    ''' chosen in the screen's device box, is sent the song's
    ''' stream URL, and the stop button stops it there. (On TestUi's thread: the player's awaits
    ''' continue on the caller's context, and off it nobody pumps them.)
    ''' </summary>
    <Fact>
    Public Sub Player_PlaysOnAChromecastAndStops()
        MakeMusicFolder()
        ' The receiver entry is in the registry only while the search runs, and is removed right
        ' after, so other tests find no receiver.
        writeRegistryValue("System", "ChromecastReceivers", "Fernseher=127.0.0.2")
        Dim found = clsGoogleChromeCastPlayer.getChromecastReceiversAsync.Result
        deleteRegistryValue("System", "ChromecastReceivers")
        Dim cast As New clSMController("Fernseher") With {.SMType = eESPType.GoogleChromeCast, .ChromeCastReceiver = found.Single(Function(r) r.Address = "127.0.0.2")}
        ' Messages the cast channel receives are collected in this list. It is cleared after the
        ' device is chosen, so only Play's and Stop's messages count.
        Dim received = Sharpcaster.Channels.MediaChannel.Received
        modGlobals.SMController.Add(cast)
        RunUi(Sub()
                  Dim f = OpenMusicScreen(m_Root)
                  Try
                      readMusicLibrary(True)
                      Assert.True(WaitFor(Function() SongNodes(f.TVMusic.Nodes).Count = 3))
                      f.TVMusic.SelectedNode = SongNodes(f.TVMusic.Nodes).First(Function(n) CType(n.Tag, clSongInfo).Title = "Love Song")
                      f.updateAudioDeviceList()
                      f.cboAudioDevice1.SelectedItem = "Fernseher"
                      received.Clear()
                      CallPrivate(f.PlayerCtrlMusic, "csCmd_Play_Click", f.PlayerCtrlMusic.csCmd_Play, EventArgs.Empty)
                      Assert.True(mmIsPlay(mmType.Musik))
                      Assert.True(WaitFor(Function() received.Count > 0), $"errors: {String.Join(" | ", ExceptionList)}")
                      ' The LOAD message carries the program's own stream URL (protocol, local
                      ' IPv4, port) with the song's full path escaped as the file parameter, so
                      ' the receiver fetches the file from the program.
                      Assert.Equal($"LOAD {CommonTools.modGlobal.WifiProtocol}://{LocalIPv4}:{CommonTools.modGlobal.WifiPort}/stream?file={Uri.EscapeDataString(Path.Combine(m_Root, "Musik", "Album Y", "01.wav"))}", received(0))
                      CallPrivate(f.PlayerCtrlMusic, "csCmd_Stop_Click", f.PlayerCtrlMusic.csCmd_Stop, EventArgs.Empty)
                      Assert.False(mmIsPlay(mmType.Musik))
                      Assert.False(audio_player.isPlaying)
                      ' After the first message, Stop must have sent exactly one more, "STOP".
                      Assert.Equal({"STOP"}, received.Skip(1))
                  Finally
                      modGlobals.SMController.Remove(cast)
                      deleteRegistryValue("Multimedia", "AudioDevice")
                      audio_player.StopPlayback(False)
                      audio_player.setAudioDevice(clsAudioPlayer.getDefaultAudioDevice.FriendlyName)
                      f.Dispose()
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' The ID3 tag editor writes title, interpret, genre, year and album into the files of the
    ''' marked nodes.
    ''' </summary>
    <Fact>
    Public Sub ID3Editor_WritesTheTags()
        MakeMusicFolder()
        Dim root As String = Path.Combine(m_Root, "Musik")
        Dim ml As New clMusicLibrary(root, {".wav"})
        ml.BuildLibraryAsync(Nothing).Wait()
        MusicLibrary = ml
        RunUi(Sub()
                  ' The editor is placed in a host form that is shown, so its controls get handles
                  ' and layout as they would on the screen.
                  Dim ed As New csID3TagEditor
                  Using host As New Form With {.Width = 700, .Height = 400, .ShowInTaskbar = False}
                      host.Controls.Add(ed)
                      host.Show()
                      Application.DoEvents()
                      Dim nodes As New List(Of TreeNode)
                      ' Nodes are built by hand for the two Album X songs. The editor reads the
                      ' songs from the nodes' Tags, so no tree view is needed.
                      For Each s In ml.Items.Where(Function(x) x.Album = "Album X")
                          nodes.Add(New TreeNode(s.Title) With {.Tag = s})
                      Next
                      ed.readTagsFromNodes(nodes)
                      Assert.Equal("2", ed.LabFileCount.Text)
                      ed.cboInterpret.Text = "Band C"
                      ed.cboGenre.Text = "Jazz"
                      ed.cboYear.Text = "2010"
                      ed.cboAlbum.Text = "Album Z"
                      ' Typing an interpret marks its check box, so the field is written on save.
                      Assert.True(ed.chkInterpret.Checked)
                      ed.btnSave.PerformClick()
                      ' The save is done when the button is enabled again and the progress bar is
                      ' hidden. Only then are the files read back below.
                      Assert.True(WaitFor(Function() ed.btnSave.Enabled AndAlso Not ed.progBar.Visible))
                  End Using
              End Sub)
        For Each file In {"01.wav", "02.wav"}
            ' Each file is opened again with TagLib so the check reads the tags on disk, not the
            ' library's items.
            Using f As TagLib.File = TagLib.File.Create(Path.Combine(root, "Album X", file))
                Assert.Equal("Band C", f.Tag.FirstPerformer)
                Assert.Equal("Jazz", f.Tag.FirstGenre)
                Assert.Equal(2010UI, f.Tag.Year)
                Assert.Equal("Album Z", f.Tag.Album)
            End Using
        Next
        ' the other album is untouched, the library holds the new tags
        Using f As TagLib.File = TagLib.File.Create(Path.Combine(root, "Album Y", "01.wav"))
            Assert.Equal("Pop", f.Tag.FirstGenre)
        End Using
        ' The library in memory now holds the new album name for both songs, without a rebuild.
        Assert.Equal(2, MusicLibrary.Items.Where(Function(s) s.Album = "Album Z").Count)
    End Sub

    ''' <summary>
    ''' Macros: a new macro with a trigger and an action, its test run, a trigger that runs it,
    ''' the tree built from the list, and the master switch.
    ''' </summary>
    <Fact>
    Public Sub Macros_NewTriggerRunAndMaster()
        RunUi(Sub()
                  mmInit()
                  ' Macro is the global macro list. It is emptied so the new macro is number 1 and
                  ' the counts below start at zero.
                  Macro.Clear()
                  Dim f As New frmMultimedia
                  Try
                      f.Show()
                      Application.DoEvents()
                      f.rbMacroSettings.Value = True
                      Application.DoEvents()
                      Assert.True(f.ctlMacroSettings.Visible)
                      Assert.True(f.TVMacro.Visible)

                      ' A new macro comes with one sensor and one action entry, and the tree shows
                      ' it with a "Sensor" branch holding one node.
                      f.btn_NewMacro.PerformClick()
                      Assert.Single(Macro)
                      Dim mac = Macro(0)
                      Assert.Equal("Macro 1", mac.Name)
                      Assert.Single(mac.macSensor)
                      Assert.Single(mac.macAktor)
                      Assert.Equal("Macro 1", f.TVMacro.Nodes(0).Text)
                      Assert.Equal("Sensor", f.TVMacro.Nodes(0).Nodes(0).Text)
                      Assert.Single(f.TVMacro.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode))

                      ' A controller with two on/off actuators feeds the combo boxes of the macro
                      ' page through refreshAktorDataSource.
                      Dim ctrl As New clSMController("CtrlM", "127.0.0.2", 1, True)
                      ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "LA", .Port = 3, .Funktion = eAktorFunktion.OnOff, .Controller = ctrl})
                      ctrl.Aktor.Add(New clDalmeRex_Aktor With {.Name = "LB", .Port = 4, .Funktion = eAktorFunktion.OnOff, .Controller = ctrl})
                      SMController.Add(ctrl)
                      refreshAktorDataSource()
                      Application.DoEvents()
                      ' The event actuator index is remembered, then the controller is removed
                      ' again. Both combos must keep their selected indices after the list they
                      ' were filled from changed.
                      Dim ev = f.ctlMacroSettings.cbo_MacEventAktor.SelectedIndex
                      f.ctlMacroSettings.cbo_MacActionLicht.SelectedIndex = 2
                      Application.DoEvents()
                      SMController.Remove(ctrl)
                      Assert.Equal(2, f.ctlMacroSettings.cbo_MacActionLicht.SelectedIndex)
                      Assert.Equal(ev, f.ctlMacroSettings.cbo_MacEventAktor.SelectedIndex)
                      ' test run
                      f.ctlMacroSettings.btnTestMacro.PerformClick()
                      Assert.Contains("----Starte Macro Macro 1----", f.ctlMacroSettings.csLstMacAction.Text)

                      ' a contact trigger runs the macro
                      mac.macSensor(0).Sensor = "Kontakt1"
                      mac.macSensor(0).Type = mmIcon.Kontakt
                      mac.macSensor(0).OnEvent = True
                      f.ctlMacroSettings.csLstMacAction.Clear()
                      ' A True event of Kontakt1 matches the sensor's OnEvent True and runs the
                      ' macro. A False event does not match, so the log stays without a start
                      ' line.
                      Event2Macro("Kontakt1", True)
                      Assert.Contains("Starte Macro Macro 1", f.ctlMacroSettings.csLstMacAction.Text)
                      f.ctlMacroSettings.csLstMacAction.Clear()
                      Event2Macro("Kontakt1", False)
                      Assert.DoesNotContain("Starte Macro", f.ctlMacroSettings.csLstMacAction.Text)

                      ' the tree is built again from the list
                      f.macTreeViewInit()
                      Assert.Single(f.TVMacro.Nodes.Cast(Of TreeNode))
                      Dim sensorNode As TreeNode = f.TVMacro.Nodes(0).Nodes(0).Nodes(0)
                      Assert.Equal("Kontakt1", sensorNode.Text)
                      ' The sensor node's image index is the icon type the sensor has, Kontakt.
                      Assert.Equal(CInt(mmIcon.Kontakt), sensorNode.ImageIndex)

                      ' master switch
                      f.csOnOff_MasterMacro.Value = True
                      f.csOnOff_MasterMacro.Value = False
                      Assert.False(readRegistryValue(Of Boolean)("Macro", "MasterOnOff", True))
                      f.csOnOff_MasterMacro.Value = True
                      Assert.True(readRegistryValue(Of Boolean)("Macro", "MasterOnOff", False))
                  Finally
                      Macro.Clear()
                      f.Dispose()
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' F2 on a macro and a name typed into its label rename the macro, which is
    ''' saved and read back under the new name; an empty name or another macro's (any case) is refused.
    ''' A schematic macro part and an assistant rule on the old name bring the
    ''' question up: Cancel keeps the macro's old name, Yes renames both with it, No leaves them.
    ''' Each of two rules is asked on its own and follows its own answer.
    ''' </summary>
    <Fact>
    Public Sub Macros_RenamedInTheTreeAndSaved()
        ' A schematic sheet with a macro part and two assistant rules all refer to "Macro 1", so
        ' renaming that macro asks about each of them.
        Dim sheet As New modSchaltplan.clSheet("Umbenennen")
        Dim part As New modSchaltplan.clComponentObject(modSchaltplan.eCompType.Macro, New PointF(100, 100)) With {.MacroName = "Macro 1"}
        sheet.Component.Add(part)
        Dim rule As New clsSpeechAssiRule With {.Name = "Flur", .UserQuery = {"Flur an"}, .isMacro = True, .MacroName = "Macro 1"}
        Dim rule2 As New clsSpeechAssiRule With {.Name = "Flur2", .UserQuery = {"Flur aus"}, .isMacro = True, .MacroName = "Macro 1"}
        ' The global form references are saved and restored in Finally, since this test points
        ' them at the instances in mainForms.
        Dim oldSchaltplan = public_frmSchaltplan, oldSpeech = public_frmSpeech
        RunUi(Sub()
                  mmInit()
                  Macro.Clear()
                  public_frmSchaltplan = mainForms.OfType(Of frmSchaltplan).Single
                  public_frmSpeech = mainForms.OfType(Of frmSpeech).Single
                  public_frmSchaltplan.csSchaltplanEditor.Sheets.Add(sheet)
                  SpeechAssiRules.Add(rule)
                  SpeechAssiRules.Add(rule2)
                  Dim f As New frmMultimedia
                  ' answers each question in turn while its box is shown (the box's modal loop runs this thread's timers)
                  Dim replies As New Queue(Of String)
                  Dim answerer As New Windows.Forms.Timer With {.Interval = 200}
                  AddHandler answerer.Tick, Sub()
                                                ' The timer answers only while a visible form titled
                                                ' "Achtung" is open. Answering early or with no
                                                ' reply left would hit the wrong box.
                                                If replies.Count > 0 AndAlso Application.OpenForms.Cast(Of Form).Any(Function(x) x.Visible AndAlso x.Text = "Achtung") Then Answer(replies.Dequeue())
                                            End Sub
                  Try
                      f.Show()
                      f.rbMacroSettings.Value = True
                      ' Two macros are made, "Macro 1" and "Macro 2". Renaming node 0 to "macro 2"
                      ' then meets an existing name in other case.
                      f.btn_NewMacro.PerformClick()
                      f.btn_NewMacro.PerformClick()
                      ' Rename goes the way a user does it: select the node, press F2 to start the
                      ' label edit, type into the edit box the TreeView holds, and end the edit
                      ' without cancelling.
                      Dim rename = Sub(name As String)
                                       f.TVMacro.SelectedNode = f.TVMacro.Nodes(0)
                                       CallPrivate(f, "TVMacro_KeyDown", f.TVMacro, New KeyEventArgs(Keys.F2))
                                       f.TVMacro.Controls.OfType(Of TextBox).Single.Text = name
                                       f.TVMacro.Nodes(0).EndEdit(False)
                                   End Sub
                      ' An empty name and an existing name (any case) are both refused, so the
                      ' macro and its node keep "Macro 1".
                      rename("")
                      rename("macro 2")
                      Assert.Equal("Macro 1", Macro(0).Name)
                      Assert.Equal("Macro 1", f.TVMacro.Nodes(0).Text)

                      ' The timer starts only now, since the two refused renames ask no question.
                      answerer.Start()
                      Dim names As New List(Of String)
                      ' part, Flur, Flur2: Cancel at the first question; Yes to all; No, No, Yes
                      For Each buttons In {({"Cancel"}), ({"Yes", "Yes", "Yes"}), ({"No", "No", "Yes"})}
                          Array.ForEach(buttons, AddressOf replies.Enqueue)
                          ' The round starting with No renames to "AbendLicht". The other rounds
                          ' rename to "Flurlicht".
                          rename(If(buttons(0) = "No", "AbendLicht", "Flurlicht"))
                          ' An empty queue proves exactly as many questions were asked as replies
                          ' were given.
                          Assert.True(replies.Count = 0, $"{replies.Count} question(s) fewer than {String.Join(",", buttons)}")
                          names.Add(Macro(0).Name & "/" & f.TVMacro.Nodes(0).Text)
                      Next
                      answerer.Stop()
                      ' Yes took part and rules along to "Flurlicht", then only Flur2 followed to "AbendLicht"
                      Assert.Equal({"Macro 1/Macro 1", "Flurlicht/Flurlicht", "AbendLicht/AbendLicht"}, names)
                      ' The part answered Yes in round two and No in round three, so it keeps
                      ' "Flurlicht".
                      Assert.Equal("Flurlicht", part.MacroName)
                      ' The rules are loaded back from their saved form, which proves the renames
                      ' were saved and not only changed in memory.
                      LoadSpeechAssiRules()
                      Assert.Equal({"Flurlicht", "AbendLicht"}, {"Flur", "Flur2"}.Select(Function(n) SpeechAssiRules.Single(Function(r) r.Name = n).MacroName))

                      ' The macros are written, the list is cleared and then read back. Sorting by
                      ' name removes any dependence on the order in storage.
                      writeRegMacro()
                      Macro.Clear()
                      readRegMacros()
                      Assert.Equal({"AbendLicht", "Macro 2"}, Macro.Select(Function(m) m.Name).OrderBy(Function(n) n))
                  Finally
                      answerer.Dispose()
                      Macro.Clear()
                      public_frmSchaltplan.csSchaltplanEditor.Sheets.Remove(sheet)
                      SpeechAssiRules.RemoveAll(Function(r) r.Name.StartsWith("Flur"))
                      SaveSpeechAssiRules()
                      public_frmSchaltplan = oldSchaltplan
                      public_frmSpeech = oldSpeech
                      f.Dispose()
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' Photos: the slide show of a folder shows each photo with its EXIF info; the slider picks a
    ''' photo. (The city lookup goes to a closed loopback port.)
    ''' </summary>
    <Fact>
    Public Sub Photos_SlideShowAndInfo()
        MakePhoto(Path.Combine(m_Root, "Bilder", "Urlaub", "p1.jpg"), 64, 48, "TestCam", 48.1, 11.5)
        MakePhoto(Path.Combine(m_Root, "Bilder", "Urlaub", "p2.jpg"), 32, 40, "OtherCam", 52.5, 13.4)
        ' Port 9 on loopback is closed, so the city lookup by GPS position fails fast and no
        ' outside service is asked.
        writeRegistryValue("System", "GeoCodingHost", "http://127.0.0.1:9")
        RunUi(Sub()
                  mmInit()
                  mmInitPath(mmType.Photo).Path = Path.Combine(m_Root, "Bilder")
                  mmInitPath(mmType.Photo).Filter = "*.jpg"
                  Dim f As New frmMultimedia
                  Try
                      f.Show()
                      Application.DoEvents()
                      f.rbMediaPhoto.Value = True
                      readPhotoLibrary(True)
                      ' The node count with subtrees includes the root, the Urlaub folder and its
                      ' two photos. At least 3 means the folder and a photo are there.
                      Assert.True(WaitFor(Function() PhotoLibrary IsNot Nothing AndAlso f.TVPhoto.GetNodeCount(True) >= 3))
                      Dim folder As TreeNode = f.TVPhoto.Nodes(0).Nodes(0)
                      Assert.Equal("Urlaub", folder.Text)
                      f.TVPhoto.SelectedNode = folder.Nodes(0)
                      ' The show starts from the selected first photo, p1.jpg of TestCam.
                      CallPrivate(f.PlayerCtrlPhoto, "csCmd_Play_Click", f.PlayerCtrlPhoto.csCmd_Play, EventArgs.Empty)
                      Assert.True(mmIsPlay(mmType.Photo))
                      Assert.True(WaitFor(Function() f.txt_PhotoInfoCamera.Text = "TestCam"))
                      Assert.Equal("64", f.txt_PhotoInfoWidth.Text)
                      Assert.Equal("48", f.txt_PhotoInfoHeight.Text)
                      Assert.EndsWith("p1.jpg", f.txt_PhotoFileName.Text)
                      ' The image is loaded after the info fields, so its own wait follows.
                      Assert.True(WaitFor(Function() f.Img_CoverPhoto.BackgroundImage IsNot Nothing))

                      ' the slider runs through the photos of the show
                      CallPrivate(f, "PlayerCtrlPhoto_mmSliderChange", mmType.Photo, 1)
                      Assert.True(WaitFor(Function() f.txt_PhotoInfoCamera.Text = "OtherCam"))

                      CallPrivate(f.PlayerCtrlPhoto, "csCmd_Stop_Click", f.PlayerCtrlPhoto.csCmd_Stop, EventArgs.Empty)
                      Assert.False(mmIsPlay(mmType.Photo))
                  Finally
                      ' The photo player is stopped so its timer does not go on changing the
                      ' screen after Dispose.
                      photo_player.StopPlayback()
                      f.Dispose()
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' Tray icons: the volume icons run the macros chosen on the settings page.
    ''' </summary>
    <Fact>
    Public Sub TrayIcons_RunTheChosenMacro()
        RunUi(Sub()
                  mmInit()
                  Macro.Clear()
                  Dim f As New frmMultimedia
                  ' made as during the boot (its designer size raises Resize, which needs the house page)
                  SystemBoot = True
                  Dim tb As New frmTaskBar
                  SystemBoot = False
                  Try
                      f.Show()
                      Application.DoEvents()
                      ' the tray form is loaded without showing it (showing it resizes the house page)
                      CallPrivate(tb, "frmTaskBar_Load", tb, EventArgs.Empty)
                      Macro.Add(New clMacro With {.Name = "Lauter"})
                      ' The macro names are handed to the settings combos. Choosing "Lauter" as
                      ' the volume-up macro saves it to the registry at once, as the next assert
                      ' checks.
                      f.ctlMediaSettings.updateCombos({"Lauter"})
                      f.ctlMediaSettings.cbo_IconTrayVolUp.Text = "Lauter"
                      Assert.Equal("Lauter", readRegistryValue(Of String)("Multimedia", "IconTrayVolUp", ""))
                      Assert.NotNull(tb.mmCtrlNotifyIcon(frmTaskBar.eNotifyItems.StartStop))
                      ' The VolUp icon's click handler is called with its NotifyIcon as sender and
                      ' runs the chosen macro, whose start line appears in the macro log.
                      CallPrivate(tb, "mmCtrlNotiVolUp_Click", tb.mmCtrlNotifyIcon(frmTaskBar.eNotifyItems.VolUp), EventArgs.Empty)
                      Assert.Contains("Starte Macro Lauter", f.ctlMacroSettings.csLstMacAction.Text)
                  Finally
                      Macro.Clear()
                      For Each icon In tb.mmCtrlNotifyIcon
                          If icon IsNot Nothing Then icon.Dispose()
                      Next
                      f.Dispose()
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' In random mode Next plays each song of the folder once before any song comes again.
    ''' </summary>
    <Fact>
    Public Sub Player_RandomNextPlaysEachSongOnce()
        ' Eight songs of 60 s each: 8000 × 2 × 60 = 960000 bytes. They are long enough that none
        ' ends during the eight Next clicks, so only Next changes the file.
        For i = 1 To 8
            Dim file As String = Path.Combine(m_Root, "Musik", "Album", $"{i:00}.wav")
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            Using w As New NAudio.Wave.WaveFileWriter(file, New NAudio.Wave.WaveFormat(8000, 16, 1))
                Dim buf(8000 * 2 * 60 - 1) As Byte
                w.Write(buf, 0, buf.Length)
            End Using
        Next
        RunUi(Sub()
                  Dim f = OpenMusicScreen(m_Root)
                  Try
                      readMusicLibrary(True)
                      Assert.True(WaitFor(Function() SongNodes(f.TVMusic.Nodes).Count = 8))
                      ' Random play is switched on before playing starts, so each Next chooses at
                      ' random.
                      f.PlayerCtrlMusic.chk_RndPlay.Checked = True
                      f.playMusic(f.TVMusic.Nodes(0))
                      Dim played As New List(Of String)
                      For i = 1 To 8
                          CallPrivate(f.PlayerCtrlMusic, "csCmd_Next_Click", f.PlayerCtrlMusic.csCmd_Next, EventArgs.Empty)
                          played.Add(audio_player.CurrentFile)
                      Next
                      ' Eight Nexts over eight songs give eight distinct files only if no song
                      ' came twice before every song had played.
                      Assert.Equal(8, played.Distinct.Count)
                  Finally
                      audio_player.StopPlayback(False)
                      f.Dispose()
                  End Try
              End Sub)
    End Sub

End Class

''' <summary>
''' The media library with the web server: the player requests of the Multimedia web page drive the screen's
''' player, and the media files and covers come from the screen's library.
''' </summary>
<Collection("HouseGlobals")>
Public Class MultimediaWebTests
    Implements IDisposable

    ''' <summary>
    ''' Folder for the test's song. The constructor only builds its path, and the test creates it.
    ''' </summary>
    Private ReadOnly m_Root As String
    Private ReadOnly m_port As Integer
    ''' <summary>
    ''' The global web port and prefix in force before the test, restored in Dispose so later tests
    ''' see the values they had.
    ''' </summary>
    Private ReadOnly m_oldPort As Integer
    Private ReadOnly m_oldPrefix As String

    Public Sub New()
        SystemBoot = False
        SaveSettingsEnabled = True
        m_Root = Path.Combine(Path.GetTempPath, "dalmerex-mmweb-" & Guid.NewGuid.ToString("N"))
        ' A free port for this test's web server, so it does not clash with a server still bound
        ' by another test.
        m_port = CoreTests.freePort()
        m_oldPort = CommonTools.modGlobal.WebPort
        m_oldPrefix = CommonTools.modGlobal.Prefix
        CommonTools.modGlobal.WebPort = m_port
        ' The server is bound to the loopback address only, under the free port set just before.
        CommonTools.modGlobal.Prefix = "127.0.0.1"
        WebUser.Clear()
        ' The single web user allowed in has the Multimedia menu. The test logs in with these
        ' credentials.
        WebUser.Add(New tWebUser With {.Name = "anna", .PWD = "geheim", .MenuId = eModule.Multimedia})
        ' WebServerStart returns an empty string when it started. Any other text is the error and
        ' fails the constructor.
        Assert.Equal("", WebServerStart())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is stopped before the port and prefix are reset, so it shuts down on the
        ' values it was started with.
        WebServerStop()
        WebUser.Clear()
        CommonTools.modGlobal.WebPort = m_oldPort
        CommonTools.modGlobal.Prefix = m_oldPrefix
        Try
            Directory.Delete(m_Root, True)
        Catch
        End Try
    End Sub

    <Fact>
    Public Sub PlayerRequestsDriveTheScreen()
        Dim songFile As String = Path.Combine(m_Root, "Musik", "Album", "01.wav")
        Directory.CreateDirectory(Path.GetDirectoryName(songFile))
        ' A 0.5 s silent WAV, as in MakeSong but without tags. Its byte length is compared with
        ' the download below.
        Using w As New NAudio.Wave.WaveFileWriter(songFile, New NAudio.Wave.WaveFormat(8000, 16, 1))
            Dim buf(7999) As Byte
            w.Write(buf, 0, buf.Length)
        End Using
        Using client As New Net.Http.HttpClient With {.BaseAddress = New Uri($"http://127.0.0.1:{m_port}/"), .Timeout = TimeSpan.FromSeconds(30)}
            ' A form post logs in. The client keeps no explicit cookie container here, and the
            ' next requests depend on the login the server recorded.
            Dim form As New Net.Http.FormUrlEncodedContent(New Dictionary(Of String, String) From {{"login", "anna"}, {"pwd", "geheim"}, {"ConType", "none"}})
            Assert.True(client.PostAsync("?login", form).Result.IsSuccessStatusCode)
            ' The requests run on the pool while the test's UI thread pumps, as the screen's
            ' thread does in the program.
            Dim request = Function(path As String) As Net.Http.HttpResponseMessage
                              ' GetAsync runs on the thread pool while WaitFor pumps this UI
                              ' thread. The server's handlers then drive the screen on this thread
                              ' without a deadlock.
                              Dim t = Task.Run(Function() client.GetAsync(path).Result)
                              ' Waits up to 20 s, shorter than the client's 30 s timeout, so a
                              ' hang fails here with a clear assertion.
                              Assert.True(WaitFor(Function() t.IsCompleted, 20000))
                              Return t.Result
                          End Function
            RunUi(Sub()
                                      Dim f = MultimediaTests.OpenMusicScreen(m_Root)
                                      Try
                                          readMusicLibrary(True)
                                          Assert.True(WaitFor(Function() MusicLibrary IsNot Nothing AndAlso f.TVMusic.GetNodeCount(True) = 3))
                                          ' root, folder "Album", song: the song is ref 2
                                          Assert.Equal(songFile, f.getMediaFilePath(mmType.Musik, 2))

                                          ' The trailing 2 is the song's ref found above. The file
                                          ' is sent whole, as the byte length shows.
                                          Dim res = request("getMediaFile_0_2")
                                          Assert.Equal(Net.HttpStatusCode.OK, res.StatusCode)
                                          Assert.Equal(New FileInfo(songFile).Length, res.Content.ReadAsByteArrayAsync.Result.Length)
                                          ' The song has no cover, and the answer is still a PNG
                                          ' image.
                                          res = request("getMediaCover_0_2")
                                          Assert.Equal("image/png", res.Content.Headers.ContentType.MediaType)

                                          request("mmPlay_0_2")
                                          Assert.True(mmIsPlay(mmType.Musik))
                                          Assert.Equal(songFile, mmFileName(mmType.Musik))
                                          Dim vol As Integer = audio_player.Volume
                                          request("mmVolumeUp_0")
                                          ' Volume up adds 10 and is capped at 100, so a start
                                          ' volume of 95 ends at 100.
                                          Assert.Equal(Math.Min(100, vol + 10), audio_player.Volume)
                                          request("mmPause_0")
                                          Assert.True(mmIsPause(mmType.Musik))
                                          request("mmStop_0")
                                          Assert.False(mmIsPlay(mmType.Musik))
                                      Finally
                                          audio_player.StopPlayback(False)
                                          f.Dispose()
                                      End Try
                                  End Sub)
        End Using
    End Sub

End Class
