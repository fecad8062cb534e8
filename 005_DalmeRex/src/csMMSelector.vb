' A user control that edits the folder list and filter of one media type and starts or cancels
' reading that media library. Changes to the list are joined into the shared mmInitPath entry for
' the current type, announced through SettingsChanged and then written with writeRegMultimedia.
' The refresh button toggles: the first click raises readMediaLibrary and waits for its handlers,
' and a later click sets mmRefreshCancel. The owner must assign TreeView, lab_mmFileCount and
' btnRefreshAll before refresh is used.
Imports System.Collections.Generic
Imports System.IO
Imports System.Environment

Public Class csMMSelector
  Private m_Type As mmType = mmType.Unknown

  Friend RefreshActiv As Boolean
  Friend TreeView As TreeView
  Friend lab_mmFileCount As Label
  Friend btnRefreshAll As csImageBox


  Public Property Typ() As mmType
    Get
      Typ = m_Type
    End Get
    Set(ByVal value As mmType)
      m_Type = value

      ' The label always shows the name of the current type.
      labSetup.Text = m_Type.ToString
    End Set
  End Property

  Private Sub csMMSelector_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Load
    btnNewPath.Image = My.Resources.Resources.SearchDir
    btnDelPath.Image = My.Resources.Resources.Delete

    btnDelPath.Enabled = False
    btnRefresh.Image = My.Resources.Resources.Refresh

    ' Both inner panels get the control's own Tag.
    TableLayoutPanel1.Tag = Me.Tag
    TableLayoutPanel2.Tag = Me.Tag
  End Sub

#Region "Events"
  Friend Event readMediaLibrary(ByVal sender As csMMSelector, ByVal mediaTyp As mmType)

  Private Sub btnDelPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelPath.Click
    Try
      If Not IsNothing(lstPath.SelectedItem) Then
        lstPath.Items.Remove(lstPath.SelectedItem)
      End If
      btnDelPath.Enabled = False
      createNewPathlist()
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  Private Sub btnNewPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewPath.Click
    Try
      Dim newPath As String

      If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
        newPath = Trim(FolderBrowserDialog1.SelectedPath)
        If newPath <> vbNullString Then
          ' Contains compares the strings exactly, so a path differing only in letter case is
          ' still added.
          If Not lstPath.Items.Contains(newPath) Then
            lstPath.Items.Add(newPath)
          End If
        End If
        ' This runs after any confirmed dialog, even if nothing new was added.
        createNewPathlist()
      End If
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
    Try
      RefreshActiv = Not RefreshActiv

      TreeView.Visible = True
      TreeView.BringToFront()
      lab_mmFileCount.BringToFront()
      If RefreshActiv Then
        btnNewPath.Enabled = False
        btnDelPath.Enabled = False
        btnRefresh.Enabled = True
        btnRefresh.Image = My.Resources.Resources.SearchStop
        btnRefreshAll.Enabled = False

        ' Repaints now so the stop image and the disabled buttons show before the read starts.
        Me.Refresh()
        ' Handlers run to completion before the next line.
        RaiseEvent readMediaLibrary(Me, m_Type)
        If TreeView.GetNodeCount(False) > 0 Then
          TreeView.Nodes(0).Expand()
        End If

        RefreshActiv = False
        ' Clears the flag so that a cancel from this run does not stop the next one.
        mmRefreshCancel = False
      Else
        ' A click while a read is active only sets the shared cancel flag.
        mmRefreshCancel = True
      End If

      btnNewPath.Enabled = True
      ' Delete stays enabled only while an entry is selected.
      btnDelPath.Enabled = lstPath.SelectedIndex >= 0
      btnRefresh.Enabled = True
      btnRefresh.Image = My.Resources.Resources.Refresh
      btnRefreshAll.Enabled = True

      Me.Refresh()
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  Private Sub txtFilter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged
    ' The filter is stored for this type on every keystroke.
    mmInitPath(m_Type).Filter = txtFilter.Text
  End Sub
#End Region

  ''' <summary>
  ''' user click an entry --> enable del button
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Private Sub lstPath_Click(sender As Object, e As EventArgs) Handles lstPath.Click
    If lstPath.SelectedIndex < 0 Then
      Return
    End If
    btnDelPath.Enabled = True
  End Sub

  Private Sub createNewPathlist()
    Try
      Dim strPathList As New List(Of String)

      For Each path As Object In lstPath.Items
        strPathList.Add(path.ToString)
      Next
      ' For example, the items "C:\A" and "D:\B" give "C:\A;D:\B", and an empty list gives "".
      If strPathList.Count = 0 Then
        mmInitPath(m_Type).Path = ""
      Else
        mmInitPath(m_Type).Path = String.Join(";", strPathList)
      End If
      RaiseEvent SettingsChanged(mmInitPath(m_Type))
      writeRegMultimedia(False)
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub

  Private Sub csMMSelector_BackColorChanged(sender As Object, e As EventArgs) Handles MyBase.BackColorChanged
    ProgBar.BackColor = Me.BackColor
  End Sub

  Friend Event SettingsChanged(ByVal sender As cl_mmInitPath)
End Class
