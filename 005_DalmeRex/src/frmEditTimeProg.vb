''' <summary>
''' A dialog whose OK and Cancel buttons set the matching DialogResult and then close. When
''' disposed, it calls ApplicationBringToFront.
''' </summary>
Public Class frmEditTimeProg

    Private Sub btn_Ok_Click(sender As Object, e As EventArgs) Handles btn_Ok.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btn_Cancel_Click(sender As Object, e As EventArgs) Handles btn_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmEditTimeProg_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ApplicationBringToFront()
    End Sub
End Class
