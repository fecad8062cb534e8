Imports System.IO
Imports TagLib.Matroska
Imports DalmeRex.modMultimedia

Module modMediaReader

    ''' <summary>
    ''' The three readers are Async Subs, so each call returns at its first Await. The libraries
    ''' therefore load interleaved on the UI thread, and this Sub returns before any of them has
    ''' finished.
    ''' </summary>
    Public Sub readAllMediaLibraries()

        readMusicLibrary(True)   ' Read the Music Library
        readVideoLibrary(True)   ' Read the Video Library
        readPhotoLibrary(True)   ' Read the Photo Library

    End Sub

    Private Function queryUpdateMediaDB(isUpToDate As Boolean, name As String) As Boolean
        If isUpToDate Then
            Return True
        Else
            Return isUpToDate
        End If
    End Function

    ' Get songs from selected node
    Public Function getMusicPlaylist(node As TreeNode) As List(Of clSongInfo)
        Dim playlist As New List(Of clSongInfo)

        Try
            ' A missing node or a node without a Tag yields an empty playlist rather than an
            ' error.
            If node Is Nothing OrElse node.Tag Is Nothing Then Return playlist

            If TypeOf node.Tag Is clSongInfo Then
                ' Handle single song selection
                Dim selectedSong As clSongInfo = DirectCast(node.Tag, clSongInfo)

                ' Get all siblings (songs in the same folder)
                Dim parent As TreeNode = node.Parent
                If parent IsNot Nothing Then
                    Dim siblingSongs As List(Of clSongInfo) = parent.Nodes.Cast(Of TreeNode)() _
                    .Where(Function(n) TypeOf n.Tag Is clSongInfo) _
                    .Select(Function(n) DirectCast(n.Tag, clSongInfo)) _
                    .ToList()

                    ' Ensure selected song is first, but keep others
                    playlist.Add(selectedSong) ' Add selected song first

                    For Each song In siblingSongs
                        ' This compares references, so only the selected instance is skipped.
                        ' Siblings A, B, C with B selected give B, A, C.
                        If song IsNot selectedSong Then
                            playlist.Add(song) ' Add remaining songs
                        End If
                    Next
                Else
                    ' If there's no parent, just play the single song
                    playlist.Add(selectedSong)
                End If
            ElseIf TypeOf node.Tag Is String Then
                ' Handle multiple selection
                Dim folderPath As String = DirectCast(node.Tag, String)
                ' A folder node returns its whole subtree, depth first in tree order.
                playlist.AddRange(GetAllSongsFromNode(node))
            End If
        Catch ex As Exception
            ' Any error is logged, and whatever was collected before it is still returned.
            storeException(ex)
        End Try

        Return playlist
    End Function

    ' Helper function to retrieve all songs from a node and its subfolders
    Private Function GetAllSongsFromNode(node As TreeNode) As List(Of clSongInfo)
        Dim playlist As New List(Of clSongInfo)

        Try
            ' Every child that is not a song is descended into, whatever its Tag is. Childless
            ' nodes contribute nothing.
            For Each childNode As TreeNode In node.Nodes
                If TypeOf childNode.Tag Is clSongInfo Then
                    playlist.Add(DirectCast(childNode.Tag, clSongInfo))
                Else
                    playlist.AddRange(GetAllSongsFromNode(childNode)) ' Recursively get songs from subfolders
                End If
            Next
        Catch ex As Exception
            ' An error here ends only this level. Songs gathered so far are still returned to the
            ' caller.
            storeException(ex)
        End Try

        Return playlist
    End Function

    ' Helper function to retrieve all photos from a node and its subfolders
    Private Function GetAllPhotosFromNode(node As TreeNode) As List(Of clPhotoInfo)
        Dim playlist As New List(Of clPhotoInfo)

        Try
            For Each childNode As TreeNode In node.Nodes
                If TypeOf childNode.Tag Is clPhotoInfo Then
                    playlist.Add(DirectCast(childNode.Tag, clPhotoInfo))
                Else
                    playlist.AddRange(GetAllPhotosFromNode(childNode)) ' Recursively get photos from subfolders
                End If
            Next
        Catch ex As Exception
            storeException(ex)
        End Try

        Return playlist
    End Function


    ' Get media files for FileBrowser
    Public Function getFilteredMediaFiles(rootPath As String, extensions() As String) As List(Of String)

        Dim mediaFiles As New List(Of String)

        Try
            ' Ensure the root directory exists before attempting to search
            If Not Directory.Exists(rootPath) Then
                Return mediaFiles ' Return empty list
            End If

            ' Recursively search the directory and filter by extensions
            Return EnumerateAccessibleFiles(rootPath).
                Where(Function(f)
                          ' Lower-casing the full path makes the folder checks case-insensitive.
                          ' Extensions must be lower case with a leading dot: "Song.MP3" gives
                          ' ".mp3".
                          Dim lower = f.ToLower()
                          ' Exclude unwanted system and hidden folders
                          Return Not lower.Contains("\$recycle.bin\") AndAlso
                                 Not lower.Contains("\system volume information\") AndAlso
                                 extensions.Contains(Path.GetExtension(f).ToLower())
                      End Function).ToList()

        Catch ex As Exception
            ' Log and handle any runtime error
            storeException(ex)
        End Try

        Return mediaFiles

    End Function

    ' Recursively collect files, skipping folders that cannot be read
    Private Function EnumerateAccessibleFiles(dirPath As String) As List(Of String)
        Dim files As New List(Of String)
        Try
            files.AddRange(Directory.GetFiles(dirPath))
            For Each subDir As String In Directory.GetDirectories(dirPath)
                files.AddRange(EnumerateAccessibleFiles(subDir))
            Next
        Catch ex As UnauthorizedAccessException
            ' Folders without read access are skipped.
        End Try
        Return files
    End Function


    Public Function getPhotoPlaylist(node As TreeNode) As List(Of clPhotoInfo)

        Dim playlist As New List(Of clPhotoInfo)

        Try

            ' A Nothing Tag fails both TypeOf checks below, so it also yields an empty playlist.
            If node Is Nothing Then Return playlist

            If TypeOf node.Tag Is clPhotoInfo Then
                ' Handle single photo selection
                Dim selectedPhoto As clPhotoInfo = DirectCast(node.Tag, clPhotoInfo)

                ' Get all photos in the same folder
                Dim parent As TreeNode = node.Parent
                If parent IsNot Nothing Then
                    Dim siblingPhotos As List(Of clPhotoInfo) = parent.Nodes.Cast(Of TreeNode)() _
                    .Where(Function(n) TypeOf n.Tag Is clPhotoInfo) _
                    .Select(Function(n) DirectCast(n.Tag, clPhotoInfo)) _
                    .ToList()

                    ' Ensure selected photo is first, but keep others
                    playlist.Add(selectedPhoto) ' Add selected photo first

                    For Each photo In siblingPhotos
                        If photo IsNot selectedPhoto Then
                            playlist.Add(photo) ' Add remaining photos
                        End If
                    Next
                Else
                    ' If there's no parent, just show the single photo
                    playlist.Add(selectedPhoto)
                End If
            ElseIf TypeOf node.Tag Is String Then
                ' Handle multiple selection
                Dim folderPath As String = DirectCast(node.Tag, String)
                playlist.AddRange(GetAllPhotosFromNode(node))
            End If

        Catch ex As Exception

            ' Log and handle any runtime error
            storeException(ex)

        End Try

        Return playlist

    End Function


    ' Get media files for FileBrowser
    Friend Function getMediaRootFiles(rootPath As String, extensions() As String) As IEnumerable(Of String)

        ' GetFiles runs eagerly, so directory errors are caught here. The Where filter is deferred
        ' and runs later, outside this Try.
        Try
            ' A folder that is not there (e.g. the default one at the start) holds no files.
            If Not Directory.Exists(rootPath) Then Return Enumerable.Empty(Of String)()

            ' Recursively search the directory and filter by extensions
            Return EnumerateAccessibleFiles(rootPath).
                Where(Function(f)
                          ' Ignore unwanted system folders
                          Return Not f.Contains("$RECYCLE.BIN") AndAlso
                                 Not f.Contains("System Volume Information") AndAlso
                                 Not f.Contains("\.") AndAlso
                                 extensions.Contains(Path.GetExtension(f).ToLower())
                      End Function)

        Catch ex As Exception

            ' Log and handle any runtime error
            storeException(ex)
            ' Callers get Nothing on failure, not an empty sequence.
            Return Nothing

        End Try

    End Function

    ' MEDIA LIBRARIES
    Public Async Sub readMusicLibrary(silent As Boolean, Optional force As Boolean = False, Optional labWaitMessage As Label = Nothing)

        ' Create new music library object and read it

        Dim useMusicCache As Boolean

        Try

            ' Only the first entry of the semicolon-separated path list is read as the root, while
            ' every filter entry is used. An empty setting gives a single empty root string.
            Dim rootPath As String = Split(mmInitPath(mmType.Musik).Path, ";").FirstOrDefault

            ' Split the argument by ';' and store into array
            Dim readFilter() As String = Split(mmInitPath(mmType.Musik).Filter, ";")

            Dim pbProgBar As csProgressBar = public_frmMultimedia.ctlMediaSettings.MusicSource.ProgBar
            Dim labFileCount As Label = public_frmMultimedia.lab_mmFileCount(mmType.Musik)

            ' As the MusicLibrary could take some time, use cache here
            ' Check cache validity

            If labFileCount IsNot Nothing Then labFileCount.Show
            If labWaitMessage IsNot Nothing Then labWaitMessage.Show
            If labWaitMessage IsNot Nothing Then labWaitMessage.BringToFront
            ' Progress is created on the UI thread, so its callback is posted back to it and may
            ' touch controls. VB "/" is floating division, so 37 of 148 gives 25 percent.
            Dim progress As New Progress(Of clFileCount)(Sub(p)

                                                             pbProgBar.Value = CInt((p.current / p.count) * 100)
                                                             labFileCount.Text = p.current.ToString

                                                         End Sub)

            ' initialize new MusicLibrary object
            Dim ml As New clMusicLibrary(rootPath, readFilter)

            useMusicCache = Await ml.isCacheValid

            ' Check force requester EN-BLOC if silent
            If force And Not silent Then useMusicCache = queryUpdateMediaDB(useMusicCache, mmType.Musik.ToString)

            If Not useMusicCache Then
                Await Task.Run(Function() ml.BuildLibraryAsync(progress))
            End If

            ' The shared library is replaced only after the check or rebuild completes. If
            ' anything before this throws, the previous library stays in place.
            MusicLibrary = ml

            ' Write back status
            labFileCount.Text = MusicLibrary.Items.count.ToString

            ' Set music tree images
            With public_frmMultimedia

                ' The image list is attached before the tree is populated so that the node images
                ' passed below can resolve.
                .TVMusic.ImageList = .mmImageList
                .TVMusicSearch.ImageList = .mmImageList

                Dim tb As New clMediaTreeBuilder

                '  Populate Music Treeview
                tb.PopulateTreeView(.TVMusic,
                           rootPath,
                           MusicLibrary.Items,
                           Function(s) s.Title,    ' NodeTextSelector
                           Function(s) s.FilePath, ' NodePathSelector
                           mmIcon.Musik, False)

            End With

            ' The wait label is hidden and the bar reset only on success. The delayed reset runs
            ' on a pool thread, hence BeginInvoke on the bar's form.
            If labWaitMessage IsNot Nothing Then labWaitMessage.Hide

            ' Reset progress bar
            Task.Delay(2000).ContinueWith(Sub() pbProgBar.ParentForm.BeginInvoke(Sub() pbProgBar.Value = 0.0))

        Catch ex As Exception

            ' The method is Async Sub, so callers cannot await it or observe failures. Everything
            ' is kept inside this Try, and after an error the wait label stays visible.
            storeException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' This follows the music reader step for step, but nodes are labelled with the file name
    ''' instead of a title.
    ''' </summary>
    Public Async Sub readVideoLibrary(silent As Boolean, Optional force As Boolean = False, Optional labWaitMessage As Label = Nothing)

        Dim cacheIsValid As Boolean

        Try

            Dim rootPath As String = Split(mmInitPath(mmType.Video).Path, ";").FirstOrDefault
            Dim readFilter() As String = Split(mmInitPath(mmType.Video).Filter, ";")
            Dim pbProgBar As csProgressBar = public_frmMultimedia.ctlMediaSettings.VideoSource.ProgBar
            Dim labFileCount As Label = public_frmMultimedia.lab_mmFileCount(mmType.Video)

            If labFileCount IsNot Nothing Then labFileCount.Show
            If labWaitMessage IsNot Nothing Then labWaitMessage.Show
            If labWaitMessage IsNot Nothing Then labWaitMessage.BringToFront
            Dim progress As New Progress(Of clFileCount)(Sub(p)

                                                             pbProgBar.Value = CInt((p.current / p.count) * 100)
                                                             labFileCount.Text = p.current.ToString

                                                         End Sub)

            ' initialize new VideoLibrary object
            Dim vl As New clVideoLibrary(rootPath, readFilter)

            cacheIsValid = Await vl.isCacheValid

            ' Check force requester EN-BLOC if silent
            If force And Not silent Then cacheIsValid = queryUpdateMediaDB(cacheIsValid, mmType.Video.ToString)

            If Not cacheIsValid Then
                Await Task.Run(Function() vl.BuildLibraryAsync(progress))
            End If

            VideoLibrary = vl

            ' Write back status
            labFileCount.Text = VideoLibrary.Items.count.ToString

            ' Set video tree image
            With public_frmMultimedia

                .mmTreeView(mmType.Video).ImageList = .mmImageList
                Dim vtb As New clMediaTreeBuilder

                vtb.PopulateTreeView(.TVVideo,
                           rootPath,
                           VideoLibrary.Items,
                           Function(s) s.FileName,    ' NodeTextSelector
                           Function(s) s.FilePath, ' NodePathSelector
                           mmIcon.Video, False)

            End With

            If labWaitMessage IsNot Nothing Then labWaitMessage.Hide

            ' Reset progress bar
            Task.Delay(2000).ContinueWith(Sub() pbProgBar.ParentForm.BeginInvoke(Sub() pbProgBar.Value = 0.0))

        Catch ex As Exception

            storeException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' This follows the music reader step for step, but nodes are labelled with the file name
    ''' instead of a title.
    ''' </summary>
    Public Async Sub readPhotoLibrary(silent As Boolean, Optional force As Boolean = False, Optional labWaitMessage As Label = Nothing)

        Dim cacheIsValid As Boolean

        Try

            Dim rootPath As String = Split(mmInitPath(mmType.Photo).Path, ";").FirstOrDefault
            Dim readFilter() As String = Split(mmInitPath(mmType.Photo).Filter, ";")
            Dim pbProgBar As csProgressBar = public_frmMultimedia.ctlMediaSettings.PhotoSource.ProgBar
            Dim labFileCount As Label = public_frmMultimedia.lab_mmFileCount(mmType.Photo)

            If labFileCount IsNot Nothing Then labFileCount.Show
            If labWaitMessage IsNot Nothing Then labWaitMessage.Show
            If labWaitMessage IsNot Nothing Then labWaitMessage.BringToFront
            Dim progress As New Progress(Of clFileCount)(Sub(p)

                                                             pbProgBar.Value = CInt((p.current / p.count) * 100)
                                                             labFileCount.Text = p.current.ToString

                                                         End Sub)

            ' initialize new PhotoLibrary object
            Dim pl As New clPhotoLibrary(rootPath, readFilter)

            cacheIsValid = Await pl.isCacheValid

            ' Check force requester EN-BLOC if silent
            If force And Not silent Then cacheIsValid = queryUpdateMediaDB(cacheIsValid, mmType.Photo.ToString)

            If Not cacheIsValid Then
                Await Task.Run(Function() pl.BuildLibraryAsync(progress))
            End If

            PhotoLibrary = pl

            ' Write back status
            labFileCount.Text = PhotoLibrary.Items.count.ToString

            ' Set photo tree image
            With public_frmMultimedia

                .mmTreeView(mmType.Photo).ImageList = .mmImageList
                Dim vtb As New clMediaTreeBuilder

                vtb.PopulateTreeView(.TVPhoto,
                           rootPath,
                           PhotoLibrary.Items,
                           Function(s) s.FileName,    ' NodeTextSelector
                           Function(s) s.FilePath, ' NodePathSelector
                           mmIcon.Photo, False)

            End With

            If labWaitMessage IsNot Nothing Then labWaitMessage.Hide

            ' Reset progress bar
            Task.Delay(2000).ContinueWith(Sub() pbProgBar.ParentForm.BeginInvoke(Sub() pbProgBar.Value = 0.0))

        Catch ex As Exception

            storeException(ex)

        End Try

    End Sub

End Module
