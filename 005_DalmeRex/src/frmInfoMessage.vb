''' <summary>
''' Shows the entries of the shared InfoMessage collection in a list view, one row per message with
''' its text, time and id. updateMessage rebuilds every row in collection order and shows the form
''' only while messages exist, hiding it otherwise. Both clear buttons first stop each affected
''' message's audio through the schematic editor, then remove the entry from InfoMessage, then
''' rebuild the list.
''' </summary>
Public Class frmInfoMessage
    Inherits BaseForm

    Public Sub frmInfoMessage_Load(sender As Object, e As EventArgs) Handles Me.Load
        public_frmInfoMessage = Me
    End Sub
    Private Sub LV_InfoMessage_Resize(sender As Object, e As EventArgs) Handles LV_InfoMessage.Resize
        Try
            Dim w As Integer = LV_InfoMessage.Width
            LV_InfoMessage.Columns(1).Width = 150
            LV_InfoMessage.Columns(2).Width = 80
            ' The first column takes the leftover width; a 600-pixel list gives 600 - 150 - 80 -
            ' 10 = 360.
            LV_InfoMessage.Columns(0).Width = w - LV_InfoMessage.Columns(1).Width - LV_InfoMessage.Columns(2).Width - 10
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub btn_OK_Click(sender As Object, e As EventArgs) Handles btn_Close.Click
        Me.Close()
    End Sub
    Friend Sub updateMessage()
        Try
            ' Rows are added in InfoMessage order, so a row's Index matches its collection
            ' position.
            LV_InfoMessage.Items.Clear()

            For Each m As clInfoMessage In InfoMessage
                Dim itm As New ListViewItem(m.Text)
                itm.SubItems.Add(Format(m.Time, ""))
                itm.SubItems.Add(m.Id.ToString)
                LV_InfoMessage.Items.Add(itm)
            Next

            If InfoMessage.Count > 0 Then
                Me.Show()
                Me.Opacity = 1
                Me.BringToFront()
            Else
                Me.Hide()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub btn_ClearItem_Click(sender As Object, e As EventArgs) Handles btn_ClearItem.Click
        Try
            If LV_InfoMessage.SelectedItems.Count = 0 Then Exit Sub
            Dim itm As ListViewItem = LV_InfoMessage.SelectedItems(0)
            removeInfoTask(itm)
            ' Removal by row index relies on that matching order.
            InfoMessage.RemoveAt(itm.Index)
            updateMessage()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub btn_ClearAll_Click(sender As Object, e As EventArgs) Handles btn_ClearAll.Click
        Try
            ' Each row's audio is stopped before the collection is emptied.
            For Each itm As ListViewItem In LV_InfoMessage.Items
                removeInfoTask(itm)
            Next
            InfoMessage.Clear()
            updateMessage()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
    Private Sub removeInfoTask(lvi As ListViewItem)
        Try
            ' The id comes from the third column's text, so audio stops by the same id
            ' updateMessage wrote there.
            Dim id As Integer = CInt(lvi.SubItems(2).Text)
            public_frmSchaltplan.csSchaltplanEditor.stopAudioMessage(id)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
End Class
