' Lets the user choose a firmware file and flash it over the network to one controller with
' espota.exe, showing progress and log text along the way. The caller first calls setController,
' which stores the controller and shows its /status JSON as a tree, and then calls
' setBinaryFileItems to fill the file list. Selecting a file enables Start. runUpdateInternal then
' calls runUpdate, which switches the device into OTA mode and runs the tool. If that fails, it
' restarts the device Wifi and tries once more. The tool's stdout and stderr are read on worker
' threads, and percent values found in them drive the progress bar.
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.IO
Imports CommonTools

Public Class frmOptionESPupdate
  ''' <summary>
  ''' Set by setController before its status request, so it is stored even when that request fails;
  ''' runUpdateInternal refuses to start while it is Nothing.
  ''' </summary>
  Private Property m_Controller As clSMController = Nothing
  Private Property LV_Sorter As New ListViewColumnSorter
  ''' <summary>
  ''' In seconds; runUpdate multiplies it by 1000 for Task.Delay, so 120 gives a 120000 ms limit on
  ''' the espota run.
  ''' </summary>
  Private Property UpdateTimeOut As Integer = 120 ' TimeOut for the update relating to the file-size we want to upload (sec)
  ''' <summary>
  ''' Holds the result of the most recent Start run, so the caller can read it after the dialog
  ''' closes.
  ''' </summary>
  Public Property UpdateSuccess As Boolean = False

  ''' <summary>
  ''' X position inside the splitter where the left-button drag began. MouseMove subtracts it so the
  ''' column edge stays under the grabbed point instead of jumping to the cursor.
  ''' </summary>
  Private m_SplitterOffset As Integer
  '++
  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    ' Must run after InitializeComponent because it writes to TPLmain's first column style.
    RestoreSplitterPosition()

    ' Add any initialization after the InitializeComponent() call.
    With LV_BinaryFiles
      ' Each item's Tag is expected to hold a FileInfo, because the selection handler and
      ' runUpdate cast it.
      .ListViewItemSorter = LV_Sorter
      .FullRowSelect = True
      .Columns.Add("Datei", 140)
      .Columns.Add("Pfad", 300)
    End With
  End Sub
  '--
#Region "Splitter Movement (TPLmain)"
  '+
  Private Sub SplitterMain_MouseDown(sender As Object, e As MouseEventArgs) Handles SplitterMain.MouseDown
    If (e.Button = MouseButtons.Left) Then
      m_SplitterOffset = e.X
      Me.SplitterMain.Capture = True
    End If
  End Sub
  '--
  '++
  Private Sub SplitterMain_MouseMove(sender As Object, e As MouseEventArgs) Handles SplitterMain.MouseMove
    If ((Me.SplitterMain.Capture = True) AndAlso (e.Button = MouseButtons.Left)) Then
      Dim mainPos As Point
      ' Converts the cursor from splitter coordinates to TPLmain coordinates, so the width is
      ' measured from the table's left edge.
      mainPos = Me.TPLmain.PointToClient(SplitterMain.PointToScreen(New Point(e.X, e.Y)))
      Dim leftWidth As Integer = mainPos.X - Me.m_SplitterOffset
      Dim maxWidth As Integer = Me.TPLmain.ClientSize.Width - 240
      ' Keeps the left column at least 120 px wide and leaves at least 240 px on the right. With
      ' an 800 px client width and mainPos.X - offset = 697, the result is Min(560, 697) = 560. If
      ' the client is narrower than 360 px, maxWidth drops below 120 and the outer Max still
      ' returns 120.
      leftWidth = Math.Max(120, Math.Min(maxWidth, leftWidth))
      ' Changing to Absolute makes the dragged pixel width stick. SaveSplitterPosition only
      ' persists widths when this size type is set.
      Me.TPLmain.ColumnStyles(0).SizeType = SizeType.Absolute
      Me.TPLmain.ColumnStyles(0).Width = leftWidth
      Me.TPLmain.PerformLayout()
    End If
  End Sub
  '--
  '++
  Private Sub SplitterMain_MouseUp(sender As Object, e As MouseEventArgs) Handles SplitterMain.MouseUp
    Me.SplitterMain.Capture = False
    Me.SaveSplitterPosition()
  End Sub
  '--
#End Region
  '++
  Private Sub frmOptionESPupdate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    Me.SaveSplitterPosition()
  End Sub
  '--
  '++
  Private Sub RestoreSplitterPosition()
    ' An empty default makes TryParse fail, so the designer layout stays unchanged when nothing
    ' was stored.
    Dim strSplitPos As String = readRegistryValue(Of String)("Option", "ESPupdateSplitterWidth", "")
    Dim cnt As Integer
    If (Integer.TryParse(strSplitPos, cnt)) Then
      ' The same 120 px minimum that the drag clamp uses; smaller stored values are ignored.
      If (cnt >= 120) Then
        Me.TPLmain.ColumnStyles(0).SizeType = SizeType.Absolute
        Me.TPLmain.ColumnStyles(0).Width = cnt
      End If
    End If
  End Sub
  '--
  '++
  Private Sub SaveSplitterPosition()
    ' Saves only after a drag or a restore has made the column Absolute, so a designer percent or
    ' auto width is never written as pixels.
    If ((Me.TPLmain.ColumnStyles.Count > 0) AndAlso (Me.TPLmain.ColumnStyles(0).SizeType = SizeType.Absolute)) Then
      Dim cnt As Integer = CInt(Me.TPLmain.ColumnStyles(0).Width)
      writeRegistryValue("Option", "ESPupdateSplitterWidth", cnt.ToString, False)
    End If
  End Sub
  '--
#Region "form related"
  '++
  Private Sub frmOptionMessage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Try
      Me.BringToFront()
      Me.Refresh()

      setFormGlobals(Me)

      ' Start stays disabled until a file is selected in the list.
      Me.btn_Start.Enabled = False
      Me.btn_Exit.Enabled = True
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  '--
  '++
  Private Sub frmOptionESPupdate_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    ' Places the progress bar directly below the message box and gives it the same width.
    Me.ProgBar1.Top = Me.tb_Message.Bottom
    Me.ProgBar1.Left = Me.tb_Message.Left
    Me.ProgBar1.Width = Me.tb_Message.Width
  End Sub
  '--
  '++
  Private Sub LV_BinaryFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LV_BinaryFiles.SelectedIndexChanged
    Try
      ' Start is enabled exactly when something is selected. Clearing the selection after an
      ' update disables it again through this handler.
      Dim bSelected As Boolean = (Me.LV_BinaryFiles.SelectedItems.Count > 0)
      Me.btn_Start.Enabled = bSelected
      If (bSelected) Then
        Dim lvi As ListViewItem = Me.LV_BinaryFiles.SelectedItems(0)
        Dim fi As FileInfo = CType(lvi.Tag, FileInfo)
        Me.Lab_BinaryFile.Text = $"Firmware Datei: {fi.Name}"
        Me.Lab_Comment.ForeColor = lvi.ForeColor
        ' The caller encodes each file's age relative to the device in the item's ForeColor: Lime
        ' means newer, Silver means current, and any other color means older.
        Select Case lvi.ForeColor
          Case Color.Lime
            Me.Lab_Comment.Text = "(neuer)"
          Case Color.Silver
            Me.Lab_Comment.Text = "(aktuell)"
          Case Else
            Me.Lab_Comment.Text = "(älter)"
        End Select
      End If

    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  '--
  '++
  Private Sub LV_BinaryFiles_Resize(sender As Object, e As EventArgs) Handles LV_BinaryFiles.Resize
    ' make sure we don't scroll sideways.
    If (Me.LV_BinaryFiles.Columns.Count > 1) Then
      ' Width -2 makes the path column fill the remaining client width, which avoids a horizontal
      ' scrollbar.
      Me.LV_BinaryFiles.Columns(1).Width = -2
    End If
  End Sub
  '--
  '++
  Private Sub btn_Exit_Click(sender As Object, e As EventArgs) Handles btn_Exit.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub
  '--
#End Region
#Region "form related"
  '++
  Public Sub setBinaryFileItems(items As List(Of ListViewItem))
    ' add items to binary listview
    Me.LV_BinaryFiles.Items.Clear()
    ' Replaces the whole list. Each item must carry a FileInfo in its Tag.
    Me.LV_BinaryFiles.Items.AddRange(items.ToArray)
    ' Refits the path column to the new contents.
    LV_BinaryFiles_Resize(Nothing, Nothing)
  End Sub
  '--
#End Region
#Region "External Process read"
  '++
  Private Sub ReadProcessStream(reader As StreamReader, outputBuilder As Text.StringBuilder, progress As IProgress(Of Integer))
    Try
      Dim lineBuilder As New Text.StringBuilder()

      While Not reader.EndOfStream
        ' Reads one character at a time so that lines ending only in CR, as redrawn progress
        ' output does, are parsed right away instead of waiting for a LF.
        Dim ch As Char = ChrW(reader.Read())
        ' stdout and stderr are read by two parallel tasks that share this builder, so each append
        ' is locked.
        SyncLock outputBuilder
          outputBuilder.Append(ch)
        End SyncLock

        ' A CRLF pair produces an empty line for the LF. ParseAndReportProgress skips empty lines.
        If ch = ControlChars.Cr OrElse ch = ControlChars.Lf Then
          ' End of line → process and reset
          Dim line As String = lineBuilder.ToString()
          ParseAndReportProgress(line, progress)
          lineBuilder.Clear()
        Else
          lineBuilder.Append(ch)
        End If
      End While

      ' Process any remaining characters
      If lineBuilder.Length > 0 Then
        ParseAndReportProgress(lineBuilder.ToString(), progress)
      End If

    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  '--
  '++
  Private Sub ParseAndReportProgress(line As String, progress As IProgress(Of Integer))
    Try
      ' Skip empty lines
      If String.IsNullOrWhiteSpace(line) Then Exit Sub

      'we only look for the percent values, so we ignore all other lines
      Dim match As Match = Regex.Match(line, "(\d{1,3})\s*%")
      If match.Success Then
        Dim percent As Integer
        If Integer.TryParse(match.Groups(1).Value, percent) Then
          ' Values above 100 are dropped, so a match such as 250% never reaches the progress bar.
          If (percent >= 0) AndAlso percent <= 100 Then
            If (progress Is Nothing) Then
            Else
              progress.Report(percent)
            End If
          End If
        End If
      End If
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  '--
  '++
  Private Sub AppendMessage(text As String)
    Try
      'message textbox is maybe not created from the main thread
      If (Me.tb_Message.InvokeRequired) Then
        ' BeginInvoke queues the append on the UI thread without blocking the reader thread.
        Me.tb_Message.BeginInvoke(Sub() Me.tb_Message.AppendText(text & vbCrLf))
      Else
        Me.tb_Message.AppendText(text & vbCrLf)
      End If
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  '--
#End Region
#Region "Json Helper methods"
  '++
  Private Sub JsonToTreeView(topNode As String, json As String, tv As TreeView)
    tv.BeginUpdate()
    tv.Nodes.Clear()
    ' JToken.Parse throws on invalid JSON. Here that exception reaches setController's catch, and
    ' the tree stays cleared and inside BeginUpdate.
    AddToken(tv.Nodes, topNode, JToken.Parse(json))
    If (tv.Nodes.Count > 0) Then
      tv.Nodes(0).Expand()
    End If
    tv.EndUpdate()
  End Sub
  '--
  '++
  Private Sub AddToken(nodes As TreeNodeCollection, name As String, token As JToken)
    Dim node As TreeNode
    Select Case token.Type
      Case JTokenType.Object
        node = nodes.Add(name)
        For Each [property] As JProperty In CType(token, JObject).Properties()
          AddToken(node.Nodes, [property].Name, [property].Value)
        Next [property]
      Case JTokenType.Array
        Dim array = CType(token, JArray)
        Dim arrayitem = nodes.Add($"{name} [{array.Count}]")
        For index As Integer = 0 To array.Count - 1
          AddToken(arrayitem.Nodes, $"[{index}]", array(index))
        Next
      Case Else
        nodes.Add($"{name}: {token}")
    End Select

  End Sub
  '--
#End Region
#Region "Controller related"
#Region "OTA Update"
  ''' <summary>
  ''' Async Sub event handler. While it awaits, the UI stays responsive, so both buttons are
  ''' disabled to prevent a second start or closing the form mid-flash.
  ''' </summary>
  Private Async Sub btn_Start_Click(sender As Object, e As EventArgs) Handles btn_Start.Click
    Try
      ' do not execute commands when we are still in demo mode
      If (License.Mode = eLicenseMode.Demo) Then
      Else
        Me.btn_Start.Enabled = False
        Me.btn_Exit.Enabled = False
        Me.ProgBar1.Value = 0

        Me.AppendMessage("Starte Update, bitte warten...")

        ' Define the progress object
        Dim progress As New Progress(Of Integer)(
                  Sub(cnt As Integer)
                    ' Progress(Of Integer) is created on the UI thread, so this callback runs
                    ' there even when Report is called from the reader tasks.
                    Me.ProgBar1.Value = cnt
                    Me.ProgBar1.Refresh()
                    Me.ProgBar1.Invalidate()
                  End Sub
                )
        Me.UpdateSuccess = Await runUpdateInternal(progress)
        Me.ProgBar1.Value = 0
        ' Clearing the selection forces a fresh file choice before the next run.
        Me.LV_BinaryFiles.SelectedItems.Clear()
        Me.btn_Start.Enabled = False
        Me.btn_Exit.Enabled = True
      End If
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  '--
  '++
  Public Async Sub setController(ctrl As clSMController)
    Try
      Me.m_Controller = ctrl
      Dim json As String
      Using client As New HttpClient()
        ' The /status JSON is only displayed here. startOTAService later deserializes the same
        ' endpoint into clSMControllerDevice.
        json = Await client.GetStringAsync($"{CommonTools.WifiProtocol}://{ctrl.IP}:{ctrl.Port}/status")
        Me.JsonToTreeView(ctrl.Name, json, Me.TV_ControllerInfo)
      End Using
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
  End Sub
  '--
  '++
  Private Async Function runUpdateInternal(progress As IProgress(Of Integer)) As Task(Of Boolean)
    Dim bres As Boolean = False
    Try
      If (Me.m_Controller Is Nothing) Then
        MessageBox.Show("Kein Controller gefunden!")
        Return False
      End If

      Me.AppendMessage($"========== {Me.m_Controller.IP} ==========")
      bres = Await runUpdate(Me.m_Controller, progress)
      ' Makes exactly one retry. The retry runs even if restartSMCtrlWifi returned False, because
      ' its result is not checked.
      If (bres) Then
      Else
        Me.AppendMessage(" --> Übertragung fehlgeschlagen, starte Controller neu...")
        Await restartSMCtrlWifi(Me.m_Controller)
        bres = Await runUpdate(Me.m_Controller, progress)
      End If

      If (bres) Then
        Me.AppendMessage($"===== {Me.m_Controller.Name} erfolgreich upgedated =====")
      Else
        Me.AppendMessage(" --> Übertragung fehlgeschlagen, breche ab...")
      End If
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
    Return bres
  End Function
  '--
  '++
  Private Async Function runUpdate(ctrl As clSMController, progress As IProgress(Of Integer)) As Task(Of Boolean)
    Dim bres As Boolean
    Dim otaProcess As Process = Nothing
    Try
      Dim psOutput As Text.StringBuilder
      ' The device must report OTA active before the tool is started; otherwise this attempt fails
      ' without running espota.
      Dim ctxRes As Boolean = Await Me.startOTAService(ctrl)
      If (ctxRes) Then
        If (Me.LV_BinaryFiles.SelectedItems.Count = 0) Then
          Return False
        End If

        ' Define the path to the ESPupdate folder and the executable
        Dim binFile As FileInfo = CType(Me.LV_BinaryFiles.SelectedItems(0).Tag, FileInfo)
        ' FileName takes the bare path; Process quotes it itself where the command line needs it.
        Dim command As String = Path.Combine(ESPUpdatePath, "espota.exe")

        ' Set up the ProcessStartInfo
        Dim processInfo As New ProcessStartInfo With {
          .FileName = command,
          .Arguments = " --ip=" & ctrl.IP & " --auth=<OTA_PASSWORD> --file=""" & binFile.FullName & """",
          .UseShellExecute = False,
          .RedirectStandardError = True,
          .RedirectStandardOutput = True,
          .CreateNoWindow = True
        }

        ' With UseShellExecute False and both outputs redirected, the streams must be drained. The
        ' two reader tasks below do this so the tool cannot block on a full pipe.
        otaProcess = New Process With {.StartInfo = processInfo}

        ' Start the process
        progress?.Report(0)
        Me.AppendMessage("  Starte Übertragung...")
        otaProcess.Start()

        ' Capture the output
        psOutput = New Text.StringBuilder

        ' Read stdout and stderr
        Dim stdOutTask As Task = Task.Run(Sub() ReadProcessStream(otaProcess.StandardOutput, psOutput, progress))
        Dim stdErrTask As Task = Task.Run(Sub() ReadProcessStream(otaProcess.StandardError, psOutput, progress))

        ' Wait for the update time-out or process being completed
        Dim completedTask As Task = Await Task.WhenAny(stdErrTask, Task.Delay(Me.UpdateTimeOut * 1000))

        If completedTask IsNot stdErrTask Then
          ' Completed due to TimeOut
          Try
            ' Kill can throw if the process exits between the timeout and this call, so the
            ' exception is ignored. Returning from here still runs the Finally, which disposes the
            ' process.
            otaProcess.Kill()
          Catch
          End Try
          Me.AppendMessage("  Prozess hat zu lange gedauert und wurde beendet.")

          Return False
        End If
        ' Ensure stdout finished before checking result
        Await stdOutTask
        ' Both streams have reached EOF here, so this call only waits for the exit to finish and
        ' does not read the exit code.
        otaProcess.WaitForExit()

        ' If process completed normally
        Dim psResult As String = psOutput.ToString()

        ' Check output for error
        If (psResult.ToLower.Contains("error")) Then
          ' Output error message
          Me.AppendMessage("  Fehler beim OTA-Update:")
          ' Success is decided only by the combined output text: any occurrence of "error", in any
          ' letter case, counts as failure.
          Me.AppendMessage(psResult.Replace("...", ""))

          bres = False
        Else
          ' Forces the bar to full, since the tool's last printed percent may be below 100.
          progress?.Report(100)
          Me.AppendMessage("  Update war erfolgreich! Ok")
          bres = True
        End If
      Else
        Me.AppendMessage(" --> OTA konnte nicht gestartet werden...")
        bres = False
      End If
    Catch ex As Exception
      storeException(ex, Nothing)
      bres = False
    Finally
      If (otaProcess IsNot Nothing) Then
        otaProcess.Dispose()
      End If
    End Try
    Return bres
  End Function
  '--
#End Region
#End Region
#Region "OTA Infrastructure"
  '++
  Private Async Function startOTAService(ctrl As clSMController) As Task(Of Boolean)
    Dim bres As Boolean = False
    Try
      Me.AppendMessage("  Starte OTA...")
      Dim resp As String
      Dim ctrlDev As clSMControllerDevice

      Using httpClient As New HttpClient()
        ' The response to the OTA start request is not checked. Only the status read after the 2 s
        ' pause decides the result.
        resp = Await httpClient.GetStringAsync($"{WifiProtocol}://{ctrl.IP}:{ctrl.Port}/?startOTA=true")

        ' delas a litle bit
        Await Task.Delay(2000)

        ' check status
        resp = Await httpClient.GetStringAsync($"{WifiProtocol}://{ctrl.IP}:{ctrl.Port}/status")
        ctrlDev = JsonConvert.DeserializeObject(Of clSMControllerDevice)(resp)
        ' Any failure, such as a network error, invalid JSON or a missing Wifi object, lands in
        ' the catch and leaves the result False.
        bres = ctrlDev.Wifi.OTAActiv
      End Using

    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
    Return bres
  End Function
  '--
  '++
  Private Async Function restartSMCtrlWifi(ctrl As clSMController) As Task(Of Boolean)
    Dim bres As Boolean = False
    Try
      Dim resp As String
      Dim ctrlCounter As Integer
      Dim ctrlDev As clSMControllerDevice

      Using httpClient As New HttpClient()
        ' The restart request's response is not inspected. Readiness is judged only from later
        ' /status polls.
        Await httpClient.GetStringAsync($"{WifiProtocol}://{ctrl.IP}:{ctrl.Port}/?restartWifi")

        ' give it max 6 trys to restart the OTA
        ctrlCounter = 0
        ' The counter goes from 0 to 5, so the status is polled at most six times, each after a 2
        ' s pause, which is about 12 s plus request time. An exception during a poll, for example
        ' while Wifi is still down, ends the loop through the catch instead of retrying.
        Do
          ' delas a litle bit
          Await Task.Delay(2000)

          ' make sure the device is ready...
          resp = Await httpClient.GetStringAsync($"{WifiProtocol}://{ctrl.IP}:{ctrl.Port}/status")
          ctrlDev = JsonConvert.DeserializeObject(Of clSMControllerDevice)(resp)
          bres = ctrlDev.Wifi.OTAActiv
          If (bres) Then
            Exit Do
          End If
          ctrlCounter += 1
        Loop While (ctrlCounter <= 5)
      End Using
    Catch ex As Exception
      storeException(ex, Nothing)
    End Try
    Return bres
  End Function
  '--
#End Region
End Class
