' Scans a media folder into a typed item list and keeps that list as indented JSON in a
' ".cache.json" file inside the same folder. clBaseLibrary holds the root path, the normalized
' extensions, a signature and the items, and each subclass fills the items in BuildLibraryAsync,
' sets a fresh signature and saves the cache. isCacheValid first loads the cache, which replaces
' the items and signature, then compares the stored file count with a new
' clSignatureInfo.FromDirectory scan. Callers can use its result to choose between the loaded
' Items and a rebuild.
Imports MetadataExtractor.DirectoryExtensions
Imports Newtonsoft.Json
Imports System.IO
''' <summary>
''' Summarizes a folder tree by how many files match the extension list and the latest last-write
''' time among them.
''' </summary>
Public Class clSignatureInfo
    Public Property FileCount As Integer
    Public Property Created As DateTime

    ''' <summary>
    ''' The extensions must be lowercase with a leading dot, as cleanExtension produces, because
    ''' they are compared against the lowercased Path.GetExtension result. A missing folder or any
    ''' exception gives an empty signature (FileCount 0, Created at its default value).
    ''' </summary>
    Public Shared Async Function FromDirectory(rootPath As String, extensions As String()) As Task(Of clSignatureInfo)
        Try
            If Not Directory.Exists(rootPath) Then Return New clSignatureInfo

            ' The recursive scan runs on a thread-pool thread; exceptions thrown inside it surface
            ' at the Await and fall into the Catch below.
            Return Await Task.Run(Function()
                                      Dim latestWriteTime As DateTime = DateTime.MinValue
                                      Dim matchingFileCount As Integer = 0

                                      Dim dirCount = Directory.GetDirectories(rootPath).Count
                                      For Each file In Directory.EnumerateFiles(rootPath, "*.*", SearchOption.AllDirectories)
                                          If file.Contains("$RECYCLE.BIN") Then Continue For
                                          If file.Contains("System Volume Information") Then Continue For
                                          ' Skips any path with a backslash followed by a dot,
                                          ' meaning files or folders whose names start with a dot,
                                          ' which includes the library's own ".cache.json".
                                          If file.Contains("\.") Then Continue For
                                          Dim ext As String = Path.GetExtension(file).ToLower()
                                          If extensions.Contains(ext) Then
                                              Dim fi As New FileInfo(file)
                                              matchingFileCount += 1
                                              ' Created ends as the newest write time of the
                                              ' matching files, or DateTime.MinValue when none
                                              ' match.
                                              If fi.LastWriteTime > latestWriteTime Then latestWriteTime = fi.LastWriteTime
                                          End If
                                      Next

                                      Return New clSignatureInfo With {
                                          .FileCount = matchingFileCount,
                                          .Created = latestWriteTime
                                      }
                                  End Function)
        Catch ex As Exception
            storeException(ex)
        End Try
        Return New clSignatureInfo
    End Function
End Class


Public Class clPhotoCacheFile
    Public Property Signature As clSignatureInfo
    Public Property Photos As List(Of clPhotoInfo)
End Class

Public Class clMusicCacheFile
    Public Property Signature As clSignatureInfo
    Public Property Songs As List(Of clSongInfo)
End Class

''' <summary>
''' Serialization shape of the cache file, used by clBaseLibrary for any item type.
''' </summary>
Public Class clGenericCacheFile(Of T)
    Public Property Signature As clSignatureInfo
    Public Property Items As List(Of T)
End Class

''' <summary>
''' Progress payload: current is the number of files processed so far and count is the total, so the
''' third of ten files reports 3 and 10.
''' </summary>
Public Class clFileCount
    Public Property current As Integer
    Public Property count As Integer
End Class

''' <summary>
''' Base for folder-backed media libraries; TItem must be serializable by Newtonsoft.Json for the
''' cache round trip.
''' </summary>
Public MustInherit Class clBaseLibrary(Of TItem)
    Protected Property m_rootPath As String
    Protected Property m_extensions As String()
    Protected Property m_cacheFile As String
    Protected Property m_signature As clSignatureInfo
    Protected Property m_items As List(Of TItem)

    Public ReadOnly Property Items As List(Of TItem)
        Get
            Return Me.m_items
        End Get
    End Property
    Public ReadOnly Property RootPath As String
        Get
            Return Me.m_rootPath
        End Get
    End Property
    ''' <summary>
    ''' The cache file path is fixed to the root folder, so each root has one cache.
    ''' </summary>
    Sub New(rootPath As String, extensions As String(), def_Extension As String())
        Try
            m_rootPath = rootPath
            m_extensions = cleanExtension(extensions, def_Extension)
            m_cacheFile = Path.Combine(rootPath, ".cache.json")
            m_items = New List(Of TItem)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces m_signature and m_items with the file contents. A missing file leaves both
    ''' unchanged, and a failed parse is stored and also leaves them unchanged.
    ''' </summary>
    Private Sub LoadCache()
        Try
            If Not File.Exists(m_cacheFile) Then Exit Sub
            Dim json As String = File.ReadAllText(m_cacheFile)
            Dim data = JsonConvert.DeserializeObject(Of clGenericCacheFile(Of TItem))(json)
            m_signature = data.Signature
            m_items = data.Items
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the current signature and items, whatever they are, including an empty list after a
    ''' failed build.
    ''' </summary>
    Public Sub SaveCache()
        Try
            Dim cache As New clGenericCacheFile(Of TItem) With {
                                .Signature = m_signature,
                                .Items = m_items
                            }

            If (File.Exists(m_cacheFile)) Then File.Delete(m_cacheFile)
            File.WriteAllText(m_cacheFile, JsonConvert.SerializeObject(cache, Formatting.Indented))
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Normalizes user extensions: " *.MP3 " becomes ".mp3" and "jpg" becomes ".jpg". If ext is
    ''' Nothing, the For Each throws and the Catch returns the defaults. The defaults are returned
    ''' as given, without normalization.
    ''' </summary>
    Protected Function cleanExtension(ext As String(), default_Ext As String()) As String()
        Try
            Dim result As New List(Of String)
            For Each e In ext
                If String.IsNullOrWhiteSpace(e) Then Continue For
                Dim t As String = e.Trim().ToLower()
                If t.StartsWith("*") Then t = t.Substring(1)
                If Not t.StartsWith(".") Then t = "." & t
                result.Add(t)
            Next
            ' An empty or all-blank input gives the defaults.
            If result.Count = 0 Then Return default_Ext
            Return result.ToArray()
        Catch ex As Exception
            storeException(ex)
        End Try
        Return default_Ext
    End Function

    ''' <summary>
    ''' Only counts are compared, so an edited file that keeps the same count still passes. Created
    ''' is never checked, and a build stores DateTime.Now there anyway.
    ''' </summary>
    Public Async Function isCacheValid() As Task(Of Boolean)
        Try
            LoadCache()
            Dim signature = Await clSignatureInfo.FromDirectory(m_rootPath, m_extensions)
            ' Fails when no signature was loaded or built. A Nothing item list makes Count()
            ' throw, which ends in the Catch and returns False.
            Return (m_signature IsNot Nothing AndAlso m_signature.FileCount = signature.FileCount AndAlso signature.FileCount = m_items.Count())
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Implementations must set m_signature and m_items and call SaveCache so that a later
    ''' isCacheValid can succeed.
    ''' </summary>
    Public MustOverride Function BuildLibraryAsync(progress As IProgress(Of clFileCount)) As Task
End Class

Public Class clMusicLibrary
    Inherits clBaseLibrary(Of clSongInfo)

    Sub New(rootPath As String, extensions As String())
        MyBase.New(rootPath, extensions, {".mp3", ".wav", ".flac", ".m4a", ".ogg"})
    End Sub

    ''' <summary>
    ''' Files that taglib cannot read, or whose tag values fail conversion, are added with only
    ''' their path and title. They still advance progress.
    ''' </summary>
    Public Overrides Function BuildLibraryAsync(progress As IProgress(Of clFileCount)) As Task
        ' The whole build runs on the calling thread, and the method returns an already completed
        ' task at the end.
        Dim foundFiles As New List(Of clSongInfo)
        Dim ItemList As IEnumerable(Of String)
        Dim current As Integer
        Dim total As Integer

        Try
            ' If listing the files throws, the loop is skipped and an empty library is still
            ' signed and saved below.
            ItemList = modMediaReader.getMediaRootFiles(m_rootPath, m_extensions)
            total = ItemList.Count()
            current = 0

            For Each file In ItemList
                Try
                    Dim tagFile = TagLib.File.Create(file)
                    Dim info As New clSongInfo With {
                            .FilePath = file,
                            .Title = If(String.IsNullOrWhiteSpace(tagFile.Tag.Title), Path.GetFileNameWithoutExtension(file), tagFile.Tag.Title),
                            .Interpret = If(String.IsNullOrWhiteSpace(tagFile.Tag.FirstAlbumArtist), tagFile.Tag.FirstPerformer, tagFile.Tag.FirstAlbumArtist),
                            .Album = tagFile.Tag.Album,
                            .Year = CInt(tagFile.Tag.Year),
                            .Genre = tagFile.Tag.FirstGenre,
                            .Duration = tagFile.Properties.Duration
                        }
                    foundFiles.Add(info)
                Catch
                    foundFiles.Add(New clSongInfo With {
                            .FilePath = file,
                            .Title = Path.GetFileNameWithoutExtension(file)
                        })
                End Try
                current += 1
                progress?.Report(New clFileCount With {.current = current, .count = total})
            Next
        Catch ex As Exception
            storeException(ex)
        End Try

        ' Store + save
        m_signature = New clSignatureInfo With {
            .FileCount = foundFiles.Count,
            .Created = DateTime.Now
        }
        m_items = foundFiles

        SaveCache()

        Return Task.CompletedTask
    End Function

    ''' <summary>
    ''' Replaces the first item with the same FilePath, and does nothing if there is no match. The
    ''' change is kept in memory only until SaveCache is called.
    ''' </summary>
    Public Sub updateItem(modifiedSong As clSongInfo)
        Try
            Dim index As Integer = Me.m_items.FindIndex(Function(s As clSongInfo) s.FilePath = modifiedSong.FilePath)
            If index >= 0 Then
                Me.m_items(index) = modifiedSong
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


End Class

Public Class clVideoLibrary
    Inherits clBaseLibrary(Of clVideoInfo)

    Sub New(rootPath As String, extensions As String())
        MyBase.New(rootPath, extensions, {".mpg", ".mp4", ".mov", ".wmv", ".avi", ".mkv"})
    End Sub


    ''' <summary>
    ''' Records only path, name and folder for each video, without opening the files, then signs and
    ''' saves the list the same way as the other libraries.
    ''' </summary>
    Public Overrides Function BuildLibraryAsync(progress As IProgress(Of clFileCount)) As Task
        Dim foundVideos As New List(Of clVideoInfo)
        Dim current As Integer = 0
        Dim total As Integer = 0
        Try
            Dim ItemList As IEnumerable(Of String)
            ItemList = modMediaReader.getMediaRootFiles(m_rootPath, m_extensions)
            total = ItemList.Count()
            For Each file In ItemList
                Dim info As New clVideoInfo With {
                    .FilePath = file,
                    .FileName = Path.GetFileName(file),
                    .Folder = Path.GetDirectoryName(file)
                }
                foundVideos.Add(info)
                current += 1
                progress?.Report(New clFileCount With {.current = current, .count = total})
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        m_signature = New clSignatureInfo With {
            .FileCount = foundVideos.Count,
            .Created = DateTime.Now
        }
        m_items = foundVideos
        SaveCache()
        Return Task.CompletedTask
    End Function


End Class

Public Class clPhotoLibrary
    Inherits clBaseLibrary(Of clPhotoInfo)

    Sub New(rootPath As String, extensions As String())
        MyBase.New(rootPath, extensions, {".jpg", ".jpeg", ".png"})
    End Sub

    Public Overrides Function BuildLibraryAsync(progress As IProgress(Of clFileCount)) As Task

        Dim foundPhotos As New List(Of clPhotoInfo)
        ' These are shared across loop iterations and passed to TryGetInt32 for each photo.
        Dim width As Integer = 0
        Dim height As Integer = 0
        Dim current As Integer = 0
        Dim total As Integer = 0
        Try
            Dim ItemList As IEnumerable(Of String)
            ItemList = modMediaReader.getMediaRootFiles(m_rootPath, m_extensions)
            total = ItemList.Count()

            For Each file In ItemList
                ' Path fields are set before any metadata is read, so every listed file is added
                ' even when reading its metadata fails.
                Dim info As New clPhotoInfo With {
                    .FilePath = file,
                    .FileName = Path.GetFileName(file),
                    .Folder = Path.GetDirectoryName(file)
                }
                Try
                    Dim directories = MetadataExtractor.ImageMetadataReader.ReadMetadata(file)
                    ' 1. Access EXIF subfolder for actual image dimensions
                    Dim subIfd = directories.OfType(Of MetadataExtractor.Formats.Exif.ExifSubIfdDirectory)().FirstOrDefault()
                    If subIfd IsNot Nothing Then
                        subIfd.TryGetInt32(MetadataExtractor.Formats.Exif.ExifDirectoryBase.TagExifImageWidth, width)
                        subIfd.TryGetInt32(MetadataExtractor.Formats.Exif.ExifDirectoryBase.TagExifImageHeight, height)
                        info.Width = width
                        info.Height = height
                        ' Either dimension at 0 triggers the decoder fallback. Photos without an
                        ' EXIF SubIFD directory skip this block and keep unset dimensions.
                        If info.Width = 0 OrElse info.Height = 0 Then
                            ' Fallback to System.Drawing
                            Dim dims = GetImageDimensions(file)
                            info.Width = dims.Item1
                            info.Height = dims.Item2
                        End If
                        ' DateTaken stays unset if the tag is absent.
                        Dim taken As DateTime
                        ' TagDateTimeOriginal is the capture time written by the camera, not the
                        ' file's write time.
                        If subIfd.TryGetDateTime(MetadataExtractor.Formats.Exif.ExifDirectoryBase.TagDateTimeOriginal, taken) Then info.DateTaken = taken
                    End If
                    '
                    ' 2. Camera and GPS
                    Dim exifDir = directories.OfType(Of MetadataExtractor.Formats.Exif.ExifIfd0Directory)().FirstOrDefault()
                    If exifDir IsNot Nothing Then
                        info.CameraModel = exifDir.GetString(MetadataExtractor.Formats.Exif.ExifDirectoryBase.TagModel)
                    End If
                    Dim gpsDir = directories.OfType(Of MetadataExtractor.Formats.Exif.GpsDirectory)().FirstOrDefault()
                    If gpsDir IsNot Nothing Then
                        Dim geo As MetadataExtractor.GeoLocation
                        ' Any exception while reading GPS or the other tags ends metadata reading
                        ' for this photo, keeps the fields already set and still adds the photo.
                        geo = gpsDir.GetGeoLocation()
                        info.Latitude = geo.Latitude
                        info.Longitude = geo.Longitude
                    End If
                Catch
                    ' Ignore unreadable files
                End Try
                foundPhotos.Add(info)
                current += 1
                progress?.Report(New clFileCount With {.current = current, .count = total})
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        ' Save signature and photo list
        m_signature = New clSignatureInfo With {
                    .FileCount = foundPhotos.Count,
                    .Created = DateTime.Now
                }
        m_items = foundPhotos
        SaveCache()
        Return Task.CompletedTask

    End Function

    ''' <summary>
    ''' Returns (0, 0) when the file cannot be decoded as an image. The Using disposes the image,
    ''' which releases the lock Image.FromFile holds on the file.
    ''' </summary>
    Private Function GetImageDimensions(filePath As String) As (Integer, Integer)
        Try
            Using img = Image.FromFile(filePath)
                Return (img.Width, img.Height)
            End Using
        Catch
        End Try
        Return (0, 0)
    End Function


End Class
