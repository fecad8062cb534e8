' Edits shared tag fields (title, performer, album, year, genre) across a set of tree nodes whose
' Tag holds a clSongInfo. Loading nodes gathers the distinct values of each field into its combo
' box, and editing a combo ticks the checkbox at the same index unless comboFillMode marks the
' change as programmatic. On save, only the ticked fields are copied onto every song object on a
' background task. Each changed song is then passed to MusicLibrary and written to its file
' through TagLib, and the library cache is saved once at the end.
Imports System.IO

Public Class csID3TagEditor
  Private mp3FilePathList As List(Of String)
  Private comboFillMode As Boolean
  Private combos As ComboBox()
  Private checks As CheckBox()
  Public Property NodeList As List(Of TreeNode)

  Private Sub csID3TagEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Try
      ' Both arrays must keep the same order, because index c pairs a combo with its checkbox and
      ' Tag stores that index for the change handler.
      combos = {cboTitle, cboInterpret, cboAlbum, cboYear, cboGenre}
      checks = {chkTitle, chkInterpret, chkAlbum, chkYear, chkGenre}

      For c As Integer = 0 To combos.Length - 1
        combos(c).Tag = c
        AddHandler combos(c).SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
        ' TextChanged is routed too, so typing a value ticks the checkbox, not only picking one
        ' from the list.
        AddHandler combos(c).TextChanged, AddressOf ComboBox_TextOrIndexChanged
        checks(c).Tag = c
      Next

    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  Public Sub readTagsFromNodes(ByVal nodes As List(Of TreeNode))
    Try
      NodeList = nodes
      Me.LabFileCount.Text = If(NodeList IsNot Nothing, NodeList.Count, 0).ToString()
      resetCombos()
      resetChecks()

      ' Each set keeps a distinct value once, so three songs from one album add a single album
      ' entry.
      Dim titles As New HashSet(Of String)
      Dim interprets As New HashSet(Of String)
      Dim albums As New HashSet(Of String)
      Dim years As New HashSet(Of String)
      Dim genres As New HashSet(Of String)

      For Each node In NodeList
        Dim mediaItem As clSongInfo = TryCast(node.Tag, clSongInfo)
        If mediaItem Is Nothing Then Continue For

        Try
          If Not String.IsNullOrEmpty(mediaItem.Title) Then titles.Add(mediaItem.Title)
          If Not String.IsNullOrEmpty(mediaItem.Interpret) Then interprets.Add(mediaItem.Interpret)
          If Not String.IsNullOrEmpty(mediaItem.Album) Then albums.Add(mediaItem.Album)
          ' A year of zero or less counts as unset and is not offered.
          If mediaItem.Year > 0 Then years.Add(mediaItem.Year.ToString())
          If Not String.IsNullOrEmpty(mediaItem.Genre) Then genres.Add(mediaItem.Genre)
        Catch ex As Exception

        End Try
      Next

      ' While this flag is set, the change handler does not touch the checkboxes, so filling the
      ' combos leaves every field unticked.
      comboFillMode = True
      FillComboBox(cboTitle, titles)
      FillComboBox(cboInterpret, interprets)
      FillComboBox(cboAlbum, albums)
      FillComboBox(cboYear, years)
      FillComboBox(cboGenre, genres)
      comboFillMode = False

    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' Shows one song's values, matching boxes by control name; a null song shows the values of a
  ''' fresh clSongInfo.
  ''' </summary>
  Public Sub setSongInfo(ByVal songInfo As clSongInfo)
    Try
      comboFillMode = True
      If songInfo Is Nothing Then songInfo = New clSongInfo
      For Each box In combos
        If box.Name = "cboTitle" Then box.Text = songInfo.Title
        If box.Name = "cboInterpret" Then box.Text = songInfo.Interpret
        If box.Name = "cboAlbum" Then box.Text = songInfo.Album
        If box.Name = "cboYear" Then box.Text = If(songInfo.Year > 0, songInfo.Year.ToString(), "")
        If box.Name = "cboGenre" Then box.Text = songInfo.Genre
      Next
      comboFillMode = False

    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  Private Sub FillComboBox(combo As ComboBox, values As HashSet(Of String))
    Try
      combo.Items.Clear()
      If values Is Nothing OrElse values.Count = 0 Then
        combo.Text = ""
        Exit Sub
      End If

      Dim sortedList = values.ToList()
      sortedList.Sort()
      For Each item In sortedList
        combo.Items.Add(item)
      Next

      ' A single distinct value means all songs agree and it is shown; with several, such as
      ' albums A and B, the text stays blank and both become list items.
      If sortedList.Count = 1 Then
        combo.Text = sortedList.First
      Else
        combo.Text = ""
      End If

    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  Private Sub resetCombos()
    Try
      For Each c In combos
        c.Items.Clear()
        c.Text = ""
      Next

    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  Private Sub resetChecks()
    Try
      For Each c In checks
        c.Checked = False
      Next
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  Private Sub ComboBox_TextOrIndexChanged(sender As Object, e As EventArgs)
    ComboBox_SelectedIndexChanged(sender, e)
  End Sub
  Private Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs)
    Try
      Dim combo As ComboBox = DirectCast(sender, ComboBox)
      Dim index = DirectCast(combo.Tag, Integer)
      If Not comboFillMode Then
        ' Clearing a combo's text unticks its field, and entering text ticks it.
        checks(index).Checked = (combo.Text <> "")
      End If
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  ''' <summary>
  ''' A missing file or null info is skipped. Null fields leave the existing tag value in place, and
  ''' errors are stored here, so one bad file does not stop the save loop.
  ''' </summary>
  Private Sub saveTagsToFile(filePath As String, tagInfo As clSongInfo)
    Try
      If Not File.Exists(filePath) Then Exit Sub
      If tagInfo Is Nothing Then Exit Sub

      Dim mp3File As TagLib.File = TagLib.File.Create(filePath)

      If tagInfo.Title IsNot Nothing Then mp3File.Tag.Title = tagInfo.Title
      If tagInfo.Interpret IsNot Nothing Then mp3File.Tag.Performers = {tagInfo.Interpret}
      If tagInfo.Album IsNot Nothing Then mp3File.Tag.Album = tagInfo.Album
      If tagInfo.Genre IsNot Nothing Then mp3File.Tag.Genres = {tagInfo.Genre}
      If tagInfo.Year > 0 Then mp3File.Tag.Year = CUInt(CULng(tagInfo.Year))
      mp3File.Save()

    Catch ex As Exception
      storeException(ex, "Fehler beim Speichern der ID3‑Tags")
    End Try
  End Sub
  Private Async Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
    Try
      ' The copy keeps the background loop iterating a list of its own.
      Dim files = Me.NodeList.ToList()

      Dim changeName = chkTitle.Checked
      Dim changeInterpret = chkInterpret.Checked
      Dim changeGenre = chkGenre.Checked
      ' A ticked year is applied only when the text parses as an integer, so "abc" leaves every
      ' song's year unchanged.
      Dim changeYear = chkYear.Checked AndAlso Integer.TryParse(cboYear.Text, 0)
      Dim changeAlbum = chkAlbum.Checked

      ' Control values are read here on the UI thread, because the background task below must not
      ' touch controls.
      Dim titleText = cboTitle.Text
      Dim interpret = cboInterpret.Text
      Dim genre = cboGenre.Text
      Dim year = If(changeYear, Integer.Parse(cboYear.Text), 0)
      Dim album = cboAlbum.Text

      progBar.Maximum = files.Count
      progBar.Value = 0
      progBar.Visible = True
      btnSave.Enabled = False
      Await Task.Run(Sub()
                       For Each node In files
                         Dim mediaItem As clSongInfo = TryCast(node.Tag, clSongInfo)
                         If mediaItem Is Nothing Then Continue For
                         ' c counts the fields applied, and a node with none gets no library
                         ' update or file write.
                         Dim c As Integer = 0
                         If changeName Then mediaItem.Title = titleText : c += 1
                         If changeInterpret Then mediaItem.Interpret = interpret : c += 1
                         If changeGenre Then mediaItem.Genre = genre : c += 1
                         If changeYear Then mediaItem.Year = year : c += 1
                         If changeAlbum Then mediaItem.Album = album : c += 1

                         If c > 0 Then
                           node.Tag = mediaItem
                           MusicLibrary.updateItem(mediaItem)
                           Me.saveTagsToFile(mediaItem.FilePath, mediaItem)
                         End If

                         ' The loop runs off the UI thread, so the progress bar is advanced
                         ' through BeginInvoke.
                         Me.BeginInvoke(Sub() progBar.Value += 1)
                       Next
                       ' The cache is saved once after all songs are updated, not once per file.
                       MusicLibrary.SaveCache()
                     End Sub)
      ' Clearing the ticks stops a later save from reapplying the same fields.
      Me.resetChecks()

      ' The short pause keeps the full progress bar visible before it is hidden.
      Await Task.Delay(500)
      progBar.Visible = False

    Catch ex As Exception
      storeException(ex, Nothing)
    Finally
      ' The button is re-enabled in Finally so it returns even when the save fails.
      btnSave.Enabled = True
    End Try
  End Sub
End Class
