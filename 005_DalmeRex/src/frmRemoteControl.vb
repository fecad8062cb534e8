' Shows a dialog shaped like its controller's outline, and stores itself in public_RemoteControl
' while open. The view index is loaded from and saved to the registry, and each view change
' rebuilds the window region. Pressing on the controller and moving drags the window through
' Module_Move. OK, Cancel or a double-click set DialogResult and dispose the form, which clears
' the shared reference.
Imports System.Drawing.Drawing2D

Public Class frmRemoteControl

    Private m_MousePressed As Boolean

    Private Sub frmEditX10Command_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        public_RemoteControl = Me
        ' Falls back to view 0 when nothing is stored; the region is rebuilt afterwards so the
        ' window shape follows the view just applied.
        CsX10Controller1.RemoteView = readRegistryValue(Of Integer)("Multimedia", "RemoteControlView", 0)
        RefreshFormRegion()
    End Sub

    Private Sub frmEditX10CommandDisposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        public_RemoteControl = Nothing
        ApplicationBringToFront()
    End Sub
    Public Property KeyCommand As String
        Get
            Return CsX10Controller1.KeyCommand
        End Get
        Set(value As String)
            CsX10Controller1.KeyCommand = value
        End Set
    End Property

    Private Sub btnOk_Click(sender As Object, e As System.EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Dispose()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Dispose()
    End Sub

    Private Sub btnView_Click(sender As Object, e As System.EventArgs) Handles btnView.Click
        CsX10Controller1.RemoteView += 1
        RefreshFormRegion()
        ' The view is saved as text, which Load reads back as an Integer on the next open.
        writeRegistryValue("Multimedia", "RemoteControlView", CsX10Controller1.RemoteView.ToString, False)
    End Sub

    Private Sub CsX10Controller1_DoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles CsX10Controller1.DoubleClick
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Dispose()
    End Sub

    Private Sub CsX10Controller1_MouseDown(e As System.Windows.Forms.MouseEventArgs) Handles CsX10Controller1.MouseDown
        ' The flag limits dragging to moves made while the button is held, and the press point
        ' becomes the reference for FormMove's offsets.
        m_MousePressed = True
        FormMouseDown(e.Location)
    End Sub

    Private Sub CsX10Controller1_MouseMove(e As System.Windows.Forms.MouseEventArgs) Handles CsX10Controller1.MouseMove
        If m_MousePressed Then
            FormMove(Me, e.Location)
        End If
    End Sub

    Private Sub CsX10Controller1_MouseUp(e As System.Windows.Forms.MouseEventArgs) Handles CsX10Controller1.MouseUp
        m_MousePressed = False
    End Sub
    Public Sub RefreshFormRegion()
        'set form-region according to the controller's outline
        Using graphPath As GraphicsPath = CsX10Controller1.getOutLinePath()
            Using t As New Drawing2D.Matrix
                ' The outline is in the controller's coordinates, so it is shifted by the
                ' controller's position to match the form's client area.
                t.Translate(CsX10Controller1.Left, CsX10Controller1.Top)
                graphPath.Transform(t)
            End Using
            If (Me.Region IsNot Nothing) Then
                Me.Region.Dispose()
            End If
            Me.Region = New Region(graphPath)
        End Using
    End Sub
End Class
