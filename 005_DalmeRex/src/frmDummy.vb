''' <summary>
''' Blank form over the whole screen: the screen saver (transparent or full) and the lock while the
''' screen is cleaned (disabled, so touches do nothing). A click while enabled ends the screen saver.
''' </summary>
Friend Class frmDummy
    Inherits Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        ShowInTaskbar = False
        StartPosition = FormStartPosition.Manual
        BackColor = Color.Black
        Name = "frmDummy"
    End Sub

    Private Sub frmDummy_Load(sender As Object, e As EventArgs) Handles Me.Load
        public_frmDummy = Me
        Location = New Point(0, 0)
        Size = Screen.PrimaryScreen.Bounds.Size
        TopMost = True
    End Sub

    Private Sub frmDummy_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        setDisplayMode(eDisplayMode.NormalView)
    End Sub

End Class
