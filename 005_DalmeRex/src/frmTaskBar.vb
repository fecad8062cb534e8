' Makes the taskbar form the owner of six tray icons that act as media controls, and lets the
' application react to this form's window state. Loading creates the icons and gives each one its
' click handler, image and tooltip. showNotifyIcons shows or hides all six together, but does
' nothing during SystemBoot. The volume icons run the macro whose name is selected in the
' multimedia settings, while Next, Prev and Start/Stop call audio_player directly. Closing is
' always cancelled, and restoring or minimizing fades the application in or out.
#Region "Imports"
#End Region

Partial Friend Class frmTaskBar
    Inherits BaseForm

#Region "Enum"

    ''' <summary>
    ''' The values 0 to 5 index mmCtrlNotifyIcon, whose upper bound of 5 gives exactly six slots,
    ''' one for each member. The values count down in declaration order, with VolUp at 0.
    ''' </summary>
    Friend Enum eNotifyItems
        StartStop = 5
        Prev = 4
        [Next] = 3
        VolDown = 2
        Mute = 1
        VolUp = 0
    End Enum

#End Region

#Region "Declarations"

    ' -> NotifyIcons
    Friend mmCtrlNotifyIcon(5) As NotifyIcon

#End Region

#Region "Form Events"

    Private Sub frmTaskBar_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Setting TransparencyKey equal to BackColor makes the form's background pixels
        ' transparent.
        Try
            ' Transparenz erhalten
            Me.TransparencyKey = Me.BackColor

            ' mmCtrlNotifyIcon() initialisieren
            For i As Integer = 0 To mmCtrlNotifyIcon.Count - 1
                ' All six slots must be filled before the handlers, icons and texts below are set
                ' by index. An empty slot would throw at its first use.
                mmCtrlNotifyIcon(i) = New NotifyIcon()
            Next

            ' mmCtrlNotifyIcon () Events setzen
            AddHandler mmCtrlNotifyIcon(eNotifyItems.VolUp).Click, AddressOf mmCtrlNotiVolUp_Click
            AddHandler mmCtrlNotifyIcon(eNotifyItems.Mute).Click, AddressOf mmCtrlNotiMute_Click
            AddHandler mmCtrlNotifyIcon(eNotifyItems.VolDown).Click, AddressOf mmCtrlNotiVolDown_Click
            AddHandler mmCtrlNotifyIcon(eNotifyItems.Next).Click, AddressOf mmCtrlNotiNext_Click
            AddHandler mmCtrlNotifyIcon(eNotifyItems.Prev).Click, AddressOf mmCtrlNotiPrev_Click
            AddHandler mmCtrlNotifyIcon(eNotifyItems.StartStop).Click, AddressOf mmCtrlNotiStartStop_Click

            ' mmCtrlNotifyIcon () Resourcen zuweisen
            mmCtrlNotifyIcon(eNotifyItems.VolUp).Icon = System.Drawing.Icon.FromHandle(My.Resources.VolumeUp.GetHicon())
            mmCtrlNotifyIcon(eNotifyItems.Mute).Icon = System.Drawing.Icon.FromHandle(My.Resources.VolumeMute.GetHicon())
            mmCtrlNotifyIcon(eNotifyItems.VolDown).Icon = System.Drawing.Icon.FromHandle(My.Resources.VolumeDown.GetHicon())
            mmCtrlNotifyIcon(eNotifyItems.Next).Icon = System.Drawing.Icon.FromHandle(My.Resources.mmNext.GetHicon())
            mmCtrlNotifyIcon(eNotifyItems.Prev).Icon = System.Drawing.Icon.FromHandle(My.Resources.mmPrev.GetHicon())
            mmCtrlNotifyIcon(eNotifyItems.StartStop).Icon = System.Drawing.Icon.FromHandle(My.Resources.mmPlay.GetHicon())

            ' mmCtrlNotifyIcon () Text
            mmCtrlNotifyIcon(eNotifyItems.VolUp).Text = "Lauter"
            mmCtrlNotifyIcon(eNotifyItems.Mute).Text = "Stumm"
            mmCtrlNotifyIcon(eNotifyItems.VolDown).Text = "Leiser"
            mmCtrlNotifyIcon(eNotifyItems.Next).Text = "Nächster Titel"
            mmCtrlNotifyIcon(eNotifyItems.Prev).Text = "Vorheriger Titel"
            mmCtrlNotifyIcon(eNotifyItems.StartStop).Text = "Start/Stop"

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub frmTaskBar_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Every close request is cancelled, including one from the user, so the form and its tray
        ' icons stay alive.
        e.Cancel = True
    End Sub

    Private Sub frmTaskBar_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus

        ' While SystemBoot is set, focus changes are ignored, as resizes are below.
        If SystemBoot Then Exit Sub
        ' The application is brought to the front only when this form is in its normal state and
        ' the main form is top-level. And evaluates both operands every time.
        If Me.WindowState = FormWindowState.Normal And public_frmMain.TopLevel Then ApplicationBringToFront()
    End Sub

    Private Sub frmTaskBar_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        If SystemBoot Then Exit Sub
        ' The house editor's selection is cleared on every resize, whatever the window state. A
        ' maximized window triggers neither fade branch below.
        public_frmHaus.csHausEditor.ClearSelection()
        If Me.WindowState = FormWindowState.Normal Then
            setFormSize()
            ' Restoring the window recalculates the form size and then fades the application in,
            ' while minimizing fades it out.
            Application_FadeIn()
        End If

        If Me.WindowState = FormWindowState.Minimized Then
            Application_FadeOut()
        End If
    End Sub

#End Region

#Region "Methods"

    ' -> NotifyIcon anzeigen
    Friend Sub showNotifyIcons(OnOff As Boolean)
        Try
            ' -> Keine Rückmeldung ausgeben während der Programmstart, da dies sonst das Mausradeingabe beeinträchtigen würde!
            If SystemBoot Then Exit Sub

            For i As Integer = 0 To mmCtrlNotifyIcon.Count - 1
                ' All icons get the same state. A call during boot is ignored, not deferred, so
                ' the icons stay as they were until a later call.
                mmCtrlNotifyIcon(i).Visible = OnOff
            Next

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

#Region "NotifyIcon (Multimedia)"

    Private Sub mmCtrlNotiVolUp_Click(sender As Object, e As EventArgs)
        Try
            ' The macro must match the text of the corresponding settings combo box exactly. An
            ' empty text or no match leaves MX as Nothing, and then nothing runs.
            Dim MX = Macro.Find(Function(m) m.Name = public_frmMultimedia.ctlMediaSettings.cbo_IconTrayVolUp.Text)
            If MX IsNot Nothing Then MX.Execute()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    Private Sub mmCtrlNotiMute_Click(sender As Object, e As EventArgs)
        Try
            Dim MX = Macro.Find(Function(m) m.Name = public_frmMultimedia.ctlMediaSettings.cbo_IconTrayMute.Text)
            If MX IsNot Nothing Then MX.Execute()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    Private Sub mmCtrlNotiVolDown_Click(sender As Object, e As EventArgs)
        Try
            Dim MX = Macro.Find(Function(m) m.Name = public_frmMultimedia.ctlMediaSettings.cbo_IconTrayVolDown.Text)
            If MX IsNot Nothing Then MX.Execute()
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub mmCtrlNotiNext_Click(sender As Object, e As EventArgs)
        ' Next and Prev skip the macro lookup and go straight to the shared audio_player.
        audio_player.NextTrack()
    End Sub


    Private Sub mmCtrlNotiPrev_Click(sender As Object, e As EventArgs)
        audio_player.PreviousTrack()
    End Sub


    Private Sub mmCtrlNotiStartStop_Click(sender As Object, e As EventArgs)
        Try
            ' mmIsPlay for the current mmCurType decides whether playback stops or starts. This
            ' handler leaves the tray icon's play image unchanged either way.
            If mmIsPlay(mmCurType) = True Then
                audio_player.StopPlayback(False)
            Else
                audio_player.Play()
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#End Region

End Class
