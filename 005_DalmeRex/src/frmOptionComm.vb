''' <summary>
''' A dialog for choosing whether controllers and the server are addressed by host name or by IP,
''' and which Wifi stream read mode to use. Load fills the read-mode list from the WifiReadMode
''' property and selects the controller radio button from the module-level CtrlComMode. The server
''' radio buttons work out this machine's address and put it into the server text box. OK writes the
''' chosen modes into shared settings and can push the server address to every controller, renaming
''' each from the returned value. Cancel, the cache reset and a finished OK set DialogResult and
''' dispose the form, and Disposed then brings frmMain and frmInfo to the front.
''' </summary>
Public Class frmOptionComm
    Inherits Form
    Friend Property Mode As eCtrlComMode
    Friend Property WifiReadMode As eWifiStreamReadMode
    Private Sub frmOptionComm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Items are stored as enum names, so OK can turn the selection back into a value with
            ' Enum.TryParse.
            For Each element As eWifiStreamReadMode In [Enum].GetValues(GetType(eWifiStreamReadMode))
                Me.cbo_WifiReadMode.Items.Add(element.ToString())
            Next

            ' The text is the name of WifiReadMode, which is one of the strings just added.
            Me.cbo_WifiReadMode.Text = WifiReadMode.ToString()

            ' Any mode other than IP selects the host-name button.
            If modPublic.CtrlComMode = eCtrlComMode.IP Then
                rb_CtrlComHostIP.Checked = True
            Else
                rb_CtrlComHostName.Checked = True
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub frmOptionComm_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        frmMain.BringToFront()
        frmInfo.BringToFront()
    End Sub

    Private Sub rb_ServerComHostNameIP_CheckedChanged(sender As Object, e As EventArgs) Handles rb_ServerComHostIP.CheckedChanged, rb_ServerComHostName.CheckedChanged
        ' CheckedChanged fires for the button being cleared as well as the one being set, so this
        ' guard runs the body once, for the newly checked button.
        If Not DirectCast(sender, RadioButton).Checked Then Exit Sub
        Try
            Dim sServerName = Net.Dns.GetHostName()
            ' The suffix is added only when it is missing, ignoring case. With a suffix of ".lan",
            ' "pc1" becomes "pc1.lan", while "PC1.LAN" is kept as it is.
            If Not sServerName.EndsWith(modGlobals.DnsSuffix, StringComparison.OrdinalIgnoreCase) Then
                sServerName &= modGlobals.DnsSuffix
            End If
            If rb_ServerComHostName.Checked Then
                txt_CtrlComServer.Text = sServerName
            Else
                Dim A = getIPAddress(sServerName)
                If A Is Nothing Then
                    ' An empty or unparsable entry checks the host-name button instead, which runs
                    ' this handler again and fills in the host name.
                    Dim sInput As String = InputBox("IP-Adresse konnte nicht ermittelt werden! Bitte manuell eingeben:", "Server-IP")
                    If sInput <> "" Then
                        Try
                            txt_CtrlComServer.Text = Net.IPAddress.Parse(sInput).ToString
                        Catch ex As Exception
                            MessageBox.Show("Ungültiges Format!")
                            rb_ServerComHostName.Checked = True
                        End Try
                    Else
                        rb_ServerComHostName.Checked = True
                    End If
                Else
                    txt_CtrlComServer.Text = A.ToString
                End If
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_CtrlComResetNameCache_Click(sender As Object, e As EventArgs) Handles btn_CtrlComResetNameCache.Click
        Try
            ' The dialog closes as Cancel whether or not the flush succeeded.
            If flushDnsCache() = True Then
                MessageBox.Show("Namens Cache wurde gelöscht!")
            Else
                MessageBox.Show("Namens Cache konnte nicht gelöscht werden!")
            End If
            Me.DialogResult = DialogResult.Cancel
            Me.Dispose()
        Catch ex As Exception
            MessageBox.Show("Fehler beim löschen des Namens Cache!" & vbNewLine & ex.Message)
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_CtrlComCancel_Click(sender As Object, e As EventArgs) Handles btn_CtrlComCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Awaiting each controller keeps the form responsive, so OK and Cancel are disabled during the
    ''' loop to stop re-entry.
    ''' </summary>
    Private Async Sub btn_CtrlComOk_Click(sender As Object, e As EventArgs) Handles btn_CtrlComOk.Click
        Try
            Dim sSMServer As String = txt_CtrlComServer.Text.Trim
            Dim sReturn As String = ""
            ' The dialog stays open so the user can correct the entry.
            If sSMServer = "" Then
                MessageBox.Show("Ungültige Eingabe!")
                Exit Sub
            End If

            If rb_CtrlComHostIP.Checked = True Then
                CtrlComMode = eCtrlComMode.IP
            Else
                CtrlComMode = eCtrlComMode.Name
            End If

            If rb_ServerComHostIP.Checked = True Then
                ServerComMode = eCtrlComMode.IP
            Else
                ServerComMode = eCtrlComMode.Name
            End If

            ' TryParse writes straight into WifiStreamReadMode, and FixedSize is used if the
            ' selected name does not parse.
            Dim resultWifiReadMode As Boolean = [Enum].TryParse(Me.cbo_WifiReadMode.SelectedItem.ToString(), WifiStreamReadMode)

            If resultWifiReadMode = False Then
                WifiStreamReadMode = eWifiStreamReadMode.FixedSize
            End If

            If chk_CtrlComSendControllers.Checked = True Then
                Dim sQuery = "Soll bei allen Controllern für SM-Server " & sSMServer & " verwendet werden?"
                If MessageBox.Show(sQuery, "Server-Einstellung", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    ' The bar's Maximum is the controller count, and Value rises by one before
                    ' each controller, so it reaches Maximum on the last one.
                    csProgBarSetControllerCom.Maximum = SMController.Count
                    csProgBarSetControllerCom.Value = 0.0
                    csProgBarSetControllerCom.Visible = True
                    btn_CtrlComOk.Enabled = False
                    btn_CtrlComCancel.Enabled = False
                    For Each oCtr As clSMController In SMController
                        sReturn = ""
                        Me.csProgBarSetControllerCom.Value += 1.0
                        Me.csProgBarSetControllerCom.Refresh()
                        ' Other device types leave sReturn empty and keep their current name.
                        Select Case oCtr.Device.ToLower
                            Case "dalmerex", "smcontroller", "smaudio", "smmicrophone"
                                sReturn = Await setSMServerAndPort(oCtr, sSMServer)
                            Case "shelly", "plus1pm", "plus2pm", "plusi4"
                                sReturn = Await ShellyUploadScript(oCtr, sSMServer)
                        End Select

                        ' In Name mode the DNS suffix is appended to the returned value, and in IP
                        ' mode the value is stored unchanged. An empty return never changes Name.
                        If CtrlComMode = eCtrlComMode.Name Then
                            If sReturn <> "" Then
                                oCtr.Name = sReturn & modGlobals.DnsSuffix
                            End If
                        Else
                            If sReturn <> "" Then
                                oCtr.Name = sReturn
                            End If
                        End If
                    Next

                End If
            End If
            Me.DialogResult = DialogResult.OK
            Me.Dispose()
        Catch ex As Exception
            ' The buttons are re-enabled so the dialog can be retried or cancelled after a
            ' failure.
            btn_CtrlComOk.Enabled = True
            btn_CtrlComCancel.Enabled = True
            storeException(ex, Nothing)
        End Try
    End Sub
End Class
