''' <summary>
''' OK disposes the form directly; the Disposed handler then brings the application to front.
''' </summary>
Public Class frmErrMessage

    ''' <summary>
    ''' set global value
    ''' </summary>
    Private Sub frmErrMessage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set on Load, so the global refers to this form only after its first show, not on
        ' construction.
        public_frmErrMessage = Me

    End Sub

    ''' <summary>
    ''' Close the form
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click

        ' close the form
        MyBase.Dispose()


    End Sub

    ''' <summary>
    ''' after closing dispose this form, set the focus back to the main form
    ''' </summary>
    Private Sub frmErrMessage_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed

        'app bring to front
        ApplicationBringToFront()

    End Sub
End Class
