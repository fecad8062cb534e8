' Main window of the speech server. On first load it shows a busy label, fills empty global
' settings with defaults, starts the UDP and HTTP servers, initialises the speech recogniser,
' reads the rooms and seeds the wake and brake word lists, then hides the busy label. Other code
' calls the showEvent, showStatus and showDevices methods to write into its controls.
' updateAudioGraph adds averaged sample values to AudioGraph and triggers a repaint; the Paint
' handler draws them as one line and empties the list. Closing stops both servers.
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports CommonTools.modGlobal
Public Class frmSpeechMain
    ''' <summary>
    ''' Shared buffer between updateAudioGraph and the Paint handler: the first appends one averaged
    ''' value per 32 samples, the second draws all of them and then clears it.
    ''' </summary>
    Friend AudioGraph As New List(Of Integer)
    ''' <summary>
    ''' Set before the Me.Show() call, so the nested Load returns at once and the setup runs only
    ''' one time.
    ''' </summary>
    Private isLoaded As Boolean

    Private Sub frmSpeechMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The Me.Show() below raises Load again before the first Load has returned.
        If isLoaded Then Return
        isLoaded = True
        Try
            Lab_Busy.Parent = Me
            ' Centres the busy label, raised 50 pixels. Example: form width 800 and label width
            ' 200 give x = 300.
            Lab_Busy.Location = New Point((Me.Width - Lab_Busy.Width) / 2, (Me.Height - 50 - Lab_Busy.Height) / 2)
            Lab_Busy.Show()
            Lab_Busy.BringToFront()
            Me.Show()
            Me.Refresh()

            ' Bytes divided by 1024 three times give GiB to one decimal, e.g. 17179869184 bytes
            ' gives 16.0.
            TotalPhysicalRam = Math.Round(My.Computer.Info.TotalPhysicalMemory / 1024 / 1024 / 1024, 1)

            ' Each setting keeps a value that is already set and only gets a built-in default when
            ' it is empty.
            If VoskModelPath = "" Then VoskModelPath = "U:\Benutzer\User\git\VB\common\vosk-model-small-de-0.15"
            If VoskSpeakerPath = "" Then VoskSpeakerPath = "U:\Benutzer\User\git\VB\common\vosk-model-spk-0.4"
            If GoogleAuthFile = "" Then GoogleAuthFile = "U:\Benutzer\User\git\VB\DalmeRex\Exe\google-credentials.json"
            If ChatGPTApiKey = "" Then ChatGPTApiKey = "YOUR_OPENAI_API_KEY"
            ' The steps run in a fixed order inside one Try. An exception in any step skips the
            ' remaining steps, and the busy label then stays visible.
            startUDPserver()
            startHTTPServer()
            showEvent1("UDP-Server gestartet.")

            initSpeechRecognizer(VoskModelPath, VoskSpeakerPath)
            showEvent1("Speechrecognizer gestartet.")

            readRegRooms()

            ' The defaults apply only to an empty list, so words that are already loaded are kept
            ' unchanged.
            If WakeWords.Count = 0 Then
                WakeWords.Add("lucy")
                WakeWords.Add("alexa")
                WakeWords.Add("computer")
                WakeWords.Add("marvin")
                WakeWords.Add("captain kirk")
            End If
            showWakeWords()

            If BrakeWords.Count = 0 Then
                BrakeWords.Add("stop")
                BrakeWords.Add("halt")
                BrakeWords.Add("Abbruch")
            End If
            showBrakeWords()

            If SMServer = "" Then SMServer = My.Computer.Name
            ' Writing the box raises TextChanged, which stores the same value back into SMServer.
            txt_SMServer.Text = SMServer

            Lab_Busy.Visible = False
            showEvent1("-------------------------------------------------")

        Catch ex As Exception
            storeException(ex)
        End Try

    End Sub

    Private Sub frmSpeechMain_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            ' Both stops share one Try, so an exception in stopUDPserver also skips
            ' stopHTTPServer.
            stopUDPserver()
            stopHTTPServer()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub frmSpeechMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If hideForm Then Me.Hide()
    End Sub

    Friend Sub showEvent1(ByVal text As String)
        Try
            ListBox1.Items.Add(text)
            ' Scrolls so the newest entry is visible.
            ListBox1.TopIndex = ListBox1.Items.Count - 1
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Friend Sub showEvent2(ByVal text As String)
        Try
            ' Each call appends one line, and nothing here trims the box.
            TB_Result.Text += text & vbNewLine
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Friend Sub showEvent3(ByVal text As String)
        Try
            Me.Text = text
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Friend Sub showEvent4(ByVal text As String)
        Try
            Lab_FrameDelay.Text = text
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Friend Sub showStatus(ByVal lab As System.Windows.Forms.Label, ByVal col As System.Drawing.Color, ByVal useColor As Boolean)
        Try
            ' When useColor is False, col is ignored and the label returns to the standard control
            ' colour.
            If useColor Then
                lab.BackColor = col
            Else
                lab.BackColor = SystemColors.Control
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Friend Sub showDevices(ByVal devices As List(Of clsSpeechRecognizer))
        Try
            ' Rebuilt from scratch on each call, listing each recogniser's Host in the order
            ' given.
            LstDevices.Items.Clear()
            For Each e In devices
                LstDevices.Items.Add(e.Host)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Friend Sub showWakeWords()
        Try
            LstWakeWords.Items.Clear()
            For Each w As String In WakeWords
                LstWakeWords.Items.Add(w)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Friend Sub showBrakeWords()
        Try
            LstBrakeWords.Items.Clear()
            For Each w As String In BrakeWords
                LstBrakeWords.Items.Add(w)
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    Private Sub btn_Hide_Click(sender As Object, e As EventArgs) Handles btn_Hide.Click
        Me.Hide()
    End Sub

    Private Sub LstDevices_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstDevices.SelectedIndexChanged
        Dim lab As String
        Try
            If LstDevices.SelectedItems.Count = 0 Then Return
            lab = LstDevices.SelectedItems(0)
            For Each rec As clsSpeechRecognizer In SpeechRecognizer
                ' If several recognisers have the same Host, the last match sets the title.
                If lab = rec.Host Then Me.Text = rec.SpeakerHost
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub LstDevices_DoubleClick(sender As Object, e As EventArgs) Handles LstDevices.DoubleClick
        Try
            If LstDevices.SelectedItems.Count = 0 Then Return
            ' The selected host is opened as an http address with the system's default handler.
            Dim url As String = "http://" & LstDevices.SelectedItems(0).ToString
            Process.Start(url)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub chk_WakeWordDetect_CheckedChanged(sender As Object, e As EventArgs) Handles chk_WakeWordDetect.CheckedChanged
        ' Builds a sleeping recogniser with fixed microphone and speaker hosts and passes it, with
        ' the checkbox state, to the wake-word handler.
        Dim s As New clsSpeechRecognizer("SM-MicBuero", True)
        s.SpeakerHost = "SM-SpeakerBuero"
        s.MicStatus = eMicStatus.Sleeping
        SpeechRecognizer_HandleWakeWordDetect(s, chk_WakeWordDetect.Checked)
    End Sub

    Private Sub txt_SMServer_TextChanged(sender As Object, e As EventArgs) Handles txt_SMServer.TextChanged
        Try
            ' Keeps the global in step on every edit of the box.
            SMServer = txt_SMServer.Text
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Friend Sub updateAudioGraph(ByVal Data() As Short)
        Dim PerAmples = 32

        Dim value As Long = 0
        ' Samples are summed in a Long and averaged in groups of 32. A trailing partial group is
        ' dropped: 100 samples give 3 values and the last 4 samples are ignored.
        For i = 0 To Data.Count - 1
            value += Data(i)
            If (i + 1) Mod PerAmples = 0 Then
                AudioGraph.Add(value / PerAmples)
                value = 0
            End If
        Next
        Pic_AudioGraph.Invalidate()
    End Sub

    Private Sub Pic_AudioGraph_Paint(sender As Object, e As PaintEventArgs) Handles Pic_AudioGraph.Paint
        Dim p As Pen = New Pen(Color.White)

        Dim h = Pic_AudioGraph.Height
        Dim w = Pic_AudioGraph.Width
        Dim y0 = h / 2
        Dim ag As Integer = AudioGraph.Count
        ' The horizontal step spreads the points over the full width, e.g. width 400 with 100
        ' values gives a step of 4.
        Dim d As Double = w / ag

        Dim points As New List(Of PointF)
        Dim x As Double = 0
        ' This maps the 16-bit span 65535 onto the box height. With h 117 and y 16384 the point
        ' sits at 58.5 - 29.25 = 29.25, so larger values draw higher and 0 lies on the midline.
        Dim mult As Double = 1 * h / (65535)

        ' With no new values, the handler returns without drawing, so the box stays blank.
        If ag = 0 Then
            p.Dispose()
            Return
        End If

        For Each y As Integer In AudioGraph
            Dim value As Double = (y0 - (y * mult))
            points.Add(New PointF(x, value))
            x += d
        Next

        Dim path As New System.Drawing.Drawing2D.GraphicsPath
        path.AddLines(points.ToArray)
        e.Graphics.DrawPath(p, path)
        path.Dispose()
        p.Dispose()
        ' Clearing here means each repaint draws only the values added since the previous repaint.
        AudioGraph.Clear()
    End Sub
End Class
