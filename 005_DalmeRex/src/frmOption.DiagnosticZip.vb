' Builds a diagnostic ZIP for support when the button is clicked. The user first picks a target
' path. The handler then fills a fresh temporary folder with the exception file, the images listed
' by the house graphic editor, a registry export, and one status report per controller plus one
' for the local server. It advances a progress bar in a centered panel as it goes, then zips the
' folder and deletes it. The button stays disabled while the awaited status reports run.
Imports System.IO

Partial Friend Class frmOption
    Inherits BaseForm

    Private Enum eLVSensorSubItems
        Name = 0
        Port
        OneWireID
        Funktion
        Kennlinie
        Tarif
        Wert
    End Enum
    Private Enum eLVControllerSubItems
        Activ = 0
        Host
        Version
        Hardware
        WifiSignal
        IP
    End Enum
    Private Enum eLVAktorSubItems
        Name = 0
        Port
        Funktion
        Status
    End Enum

    Private Async Sub btn_CreateDiagnosticZip_Click(sender As Object, e As EventArgs) Handles btn_CreateDiagnosticZip.Click

        ' Disabled so a second click cannot start another run while the Await calls below give
        ' control back to the UI.
        Me.btn_CreateDiagnosticZip.Enabled = False

        Try
            Dim msg As String = "Diagnose-Datei wurde erstellt."
            Using dlgSave As New SaveFileDialog
                With dlgSave
                    .Filter = "ZipFile|*.zip"
                    .FileName = Format(Now, "yyyy-MM-dd") & "-DalmeRex-Diagnostic.zip"
                    .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments

                    If .ShowDialog = DialogResult.OK Then
                        Dim listHausGrafik As List(Of String) = frmHaus.csHausEditor.getGrafikEditorImageList
                        With Me.PanelReadControllerStatus
                            .Parent = Me
                            .Left = (Me.Width - .Width) / 2
                            ' Centers the panel horizontally and places it 100 pixels below the
                            ' vertical center.
                            .Top = ((Me.Height - .Height) / 2) + 100

                            .Visible = True
                            .BringToFront()
                        End With
                        Me.csProgBarReadDiagnostics.Value = 0
                        ' One step per image and per controller, and the constant covers the
                        ' one-off steps. For example, 5 images and 2 controllers give a maximum of
                        ' 11.
                        Me.csProgBarReadDiagnostics.Maximum = listHausGrafik.Count + SMController.Count + 4
                        Me.PanelReadControllerStatus.Refresh()

						'--- create temp-directory
						Dim tmpDir As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "DalmeRex-Diagnostic")
						' Removing the folder left by an earlier run means the ZIP holds only this
						' run's files.
						If FileIO.FileSystem.DirectoryExists(tmpDir) = True Then System.IO.Directory.Delete(tmpDir, True)
						System.IO.Directory.CreateDirectory(tmpDir)
						System.IO.Directory.CreateDirectory(tmpDir & "\images")

						'--- Exceptions
						If ExceptionFile <> "" Then
							If FileIO.FileSystem.FileExists(ExceptionFile) Then
								Me.csProgBarReadDiagnostics.Value += 1
								FileCopy(ExceptionFile, IO.Path.Combine(tmpDir, IO.Path.GetFileName(ExceptionFile)))
							End If
						End If

						'--- copy the plants-images into tmp-dir
						For Each fName As String In listHausGrafik
							Me.csProgBarReadDiagnostics.Value += 1
							' Every image goes flat into the images subfolder under its bare file
							' name.
							FileCopy(fName, IO.Path.Combine(tmpDir & "\images", IO.Path.GetFileName(fName)))
						Next

						'--- export registry-file to tmpDir
						Dim tmpReg As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Format(Now, "yyyy-MM-dd") & "-DalmeRex.reg")
						' The dated .reg file sits directly in the temp root, so any earlier copy
						' with the same date is removed before exporting.
						If FileIO.FileSystem.FileExists(tmpReg) Then
							System.IO.File.Delete(tmpReg)
						End If
						' writeReg runs before the export, so the exported file reflects whatever
						' it writes.
						Call writeReg(False, False)
						Call RegEditExport(tmpReg)
						Me.csProgBarReadDiagnostics.Value += 1
						FileCopy(tmpReg, IO.Path.Combine(tmpDir, IO.Path.GetFileName(tmpReg)))

						'--- create a STATUS-file for EVERY SM-Controller
						For Each sc As clSMController In SMController
							Me.csProgBarReadDiagnostics.Value += 1
							Using swStatusFile As New StreamWriter(IO.Path.Combine(tmpDir, sc.Name & ".status"))
								' Reports are awaited one controller at a time, so a slow device
								' delays the rest.
								swStatusFile.Write(Await getDeviceStatusReportAsync(sc))
							End Using
						Next

						'--- now create a STATUS-file for DALMEREX-Server
						Me.csProgBarReadDiagnostics.Value += 1
						' The server is described as a controller on localhost port 7200 so the
						' same report routine can query it.
						Dim scDalmeRex As clSMController = New clSMController(My.Computer.Name)
						With scDalmeRex
							.Device = "SM-Server"
							.IP = "localhost"
							.Port = 7200
						End With
						Using swStatusFile As New StreamWriter(IO.Path.Combine(tmpDir, My.Computer.Name & ".status"))
							swStatusFile.Write(Await getDeviceStatusReportAsync(scDalmeRex))
						End Using

						'--- create a ZIP-file
						If FileIO.FileSystem.FileExists(.FileName) Then System.IO.File.Delete(.FileName)
                        System.IO.Compression.ZipFile.CreateFromDirectory(tmpDir, .FileName)

                        '--- delete temp-dir
                        System.IO.Directory.Delete(tmpDir, True)
                    Else
                        ' An empty message suppresses the confirmation box when the dialog is
                        ' cancelled.
                        msg = ""
                    End If
                End With
            End Using
            If msg <> "" Then MessageBox.Show(msg)
            Me.PanelReadControllerStatus.Visible = False

        Catch ex As Exception
            ' The exception is recorded and its message shown, and then the panel is hidden.
            Call storeException(ex, Nothing)
            MessageBox.Show(ex.Message)
            Me.PanelReadControllerStatus.Visible = False

        End Try

        ' Reached on success, cancel and failure alike, because the Catch does not rethrow.
        Me.btn_CreateDiagnosticZip.Enabled = True
    End Sub

End Class
