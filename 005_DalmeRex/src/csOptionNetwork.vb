''' <summary>
''' Options form that reads its settings from the registry when it loads, and writes each setting
''' back as the user changes it. The load routine gathers the three floor check boxes and the three
''' address-octet text boxes into index-aligned arrays, then attaches shared handlers to them. Those
''' handlers use the array position (or the Tag) to update the matching entry in shared state such
''' as ActivEtage and LocalBaseIP. Other handlers update KiloWattStundenPreis, AppFormSize and
''' bWriteException2File. Changing the active floors also re-lays out the house and info forms.
''' </summary>
Public Class csOptionNetwork

    ''' <summary>
    ''' Three slots, in the order OG, EG, UG, which the load routine fills; they hold Nothing until
    ''' then, so the floor handler depends on Load having run.
    ''' </summary>
    Friend chk_ActivEtage(2) As CheckBox
    ''' <summary>
    ''' Three octet boxes, filled during Load; each box's Tag holds its own index here.
    ''' </summary>
    Private txt_LocalIP(2) As TextBox

    ' Change event
    Friend Event Changed(newStandort As tStandort)

    Private Sub csNetworkOption_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' GUI stromkosten
        txt_KiloWattStundenPreis0.Text = modRegistry.readRegistryValue(Of Single)("Optionen", "KiloWattStundenPreis0", 0.3F).ToString
        ' The defaults 0.3 and 0.15 apply only when the registry has no stored price; ToString
        ' formats the value in the current culture.
        txt_KiloWattStundenPreis1.Text = modRegistry.readRegistryValue(Of Single)("Optionen", "KiloWattStundenPreis1", 0.15F).ToString

        ' Falls back to the user's Documents folder when no path has been stored yet.
        Lab_OfflineWebPagePath.Text = modRegistry.readRegistryValue(Of String)("Optionen", "OfflineWebPagePath", My.Computer.FileSystem.SpecialDirectories.MyDocuments)

        ' Fills the command drop-down each time the form loads, so the list is rebuilt on every
        ' Load.
        cbo_SendAdminCmd1.Items.Add("C - Motor Position")
        cbo_SendAdminCmd1.Items.Add("F - Ausgangs Port")
        cbo_SendAdminCmd1.Items.Add("U - Portstatus")
        cbo_SendAdminCmd1.Items.Add("N - Kontaktstatus")
        cbo_SendAdminCmd1.Items.Add("G - Analogwert")
        cbo_SendAdminCmd1.Items.Add("T - Infrarot")
        cbo_SendAdminCmd1.Items.Add("B - Heizung")
        cbo_SendAdminCmd1.Items.Add("Z - Info")

        chk_ActivEtage(0) = chk_ActivEtageOG
        chk_ActivEtage(1) = chk_ActivEtageEG
        chk_ActivEtage(2) = chk_ActivEtageUG
        txt_LocalIP(0) = txt_LocalIP0
        txt_LocalIP(1) = txt_LocalIP1
        txt_LocalIP(2) = txt_LocalIP2
        For nI = 0 To chk_ActivEtage.Count - 1
            ' A floor that has no stored registry value counts as active, so on first start all
            ' three floors are shown.
            chk_ActivEtage(nI).Checked = modRegistry.readRegistryValue(Of Boolean)("Optionen\Etage", EtageName(nI), True)
            ActivEtage(nI) = chk_ActivEtage(nI).Checked
            ' The handler is attached only after Checked has been set from the registry, so
            ' loading the stored state neither writes it back nor re-lays out the other forms.
            AddHandler chk_ActivEtage(nI).CheckedChanged, AddressOf Me.chk_ActivEtage_CheckedChanged
        Next

        For nI = 0 To 2
            ' The Tag lets the shared KeyUp handler know which octet it is editing, from 0 for the
            ' first to 2 for the third.
            txt_LocalIP(nI).Tag = nI
            AddHandler txt_LocalIP(nI).KeyPress, AddressOf Me.txt_LocalIP_KeyPress
            AddHandler txt_LocalIP(nI).KeyUp, AddressOf Me.txt_LocalIP_KeyUp
        Next

        chk_AutoScreenSize.Checked = modRegistry.readRegistryValue(Of Boolean)("System", "AutoScreenSize", True)
        chk_writeExceptions2File.Checked = modRegistry.readRegistryValue(Of Boolean)("System", "WriteException2File", False)

    End Sub

    Private Sub btn_RemoveFirewallRule_Click(sender As Object, e As EventArgs) Handles btn_RemoveFirewallRule.Click
        deleteFireWallRule()
    End Sub

    Private Sub btn_RenewFirewallRule_Click(sender As Object, e As EventArgs) Handles btn_RenewFirewallRule.Click
        RenewFireWallRule()
    End Sub

    Private Sub txt_LocalIP_KeyPress(sender As Object, e As KeyPressEventArgs)
        onlyNumeric(e, "")
    End Sub

    Private Sub txt_LocalIP_KeyUp(sender As Object, e As KeyEventArgs)
        Try

            With DirectCast(sender, TextBox)
                Dim nI As Integer = CInt(.Tag)
                ' CInt throws on empty or non-numeric text, for example after the last digit is
                ' deleted; the Catch records this and leaves LocalBaseIP unchanged.
                Dim I As Integer = CInt(.Text)
                ' Values outside 1 to 254 (0 to 254 after the first octet) are ignored rather than stored.
                If isinLimit(I, If(nI = 0, 1, 0), 254) Then
                    LocalBaseIP(nI) = CByte(I)
                End If

            End With
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub chk_ActivEtage_CheckedChanged(sender As Object, e As EventArgs)
        Try
            ' nZ counts the active floors and nY is the running horizontal offset for their
            ' buttons.
            Dim nZ As Integer = 0
            Dim nY As Integer = 0
            For nI As Integer = 0 To chk_ActivEtage.Count - 1
                ActivEtage(nI) = chk_ActivEtage(nI).Checked
                If ActivEtage(nI) Then
                    nZ = nZ + 1
                End If
                ' Every floor's state is written on every change, not only the floor that was
                ' toggled.
                writeRegistryValue("Optionen\Etage", EtageName(nI), ActivEtage(nI).ToString, False)
            Next
            ' When no floor is left active, EG is re-checked. Because that check box has this
            ' handler attached, setting it re-enters this routine, which then sees one active
            ' floor and updates ActivEtage and the registry before the outer loop continues.
            If nZ = 0 Then
                chk_ActivEtage(1).Checked = True
                nZ = 1
            End If

            For nI As Integer = 0 To chk_ActivEtage.Count - 1
                ' Skalierung des Mainform
                public_frmHaus.rb_HausEtage(nI).Visible = ActivEtage(nI)
                ' Skalierung des Infoform
                public_frmInfo.lab_Etage(nI).Visible = ActivEtage(nI)
                public_frmInfo.lab_offeneFenster(nI).Visible = ActivEtage(nI)
                public_frmInfo.lab_eingeschalteteLichter(nI).Visible = ActivEtage(nI)
                ' Active floors are placed from left to right. With OG and UG active, OG goes to
                ' Left 8 and UG to 88. Each visible row gets 75 divided by the number of active
                ' floors, truncated: 37 for two floors and 25 for three. Row 0 of the panel is
                ' never touched.
                If ActivEtage(nI) Then
                    public_frmHaus.rb_HausEtage(nI).Left = 8 + nY
                    nY = nY + 80
                    Dim nHeight As Integer = CInt(Int(75 / nZ))
                    public_frmInfo.FensterLichtPanel.RowStyles(nI + 1).Height = nHeight
                Else
                    public_frmInfo.FensterLichtPanel.RowStyles(nI + 1).Height = 0
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Private Sub txt_ScreenSize_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_ScreenSizeTop.KeyPress, txt_ScreenSizeBottom.KeyPress, txt_ScreenSizeMiddle.KeyPress, txt_ScreenSizeWidth.KeyPress
        onlyNumeric(e, "")
    End Sub

    Private Sub chk_AutoScreenSize_CheckedChanged(sender As Object, e As EventArgs) Handles chk_AutoScreenSize.CheckedChanged
        Try

            ' The Handles clause means the Checked assignment in Load also runs this handler
            ' whenever the stored value differs from the current state.
            Dim bCh As Boolean = chk_AutoScreenSize.Checked
            txt_ScreenSizeTop.Enabled = Not bCh
            txt_ScreenSizeMiddle.Enabled = Not bCh
            txt_ScreenSizeBottom.Enabled = Not bCh
            txt_ScreenSizeWidth.Enabled = Not bCh
            If bCh Then
                ' In automatic mode the boxes are locked and show the computed default sizes.
                Dim newAppFormSize As clAppFormSize = calc_DefaultAppFormSize()
                txt_ScreenSizeTop.Text = newAppFormSize.TopHeight.ToString
                txt_ScreenSizeMiddle.Text = newAppFormSize.MiddleHeight.ToString
                txt_ScreenSizeBottom.Text = newAppFormSize.BottomHeight.ToString
                txt_ScreenSizeWidth.Text = newAppFormSize.Width.ToString
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_SetScreenSize_Click(sender As Object, e As EventArgs) Handles btn_SetScreenSize.Click
        Try
            ' The registry is written before the CInt conversions run. A non-numeric box therefore
            ' is stored as text, and then the exception skips the AppFormSize update and the
            ' resize calls.
            writeRegistryValue("System", "AutoScreenSize", chk_AutoScreenSize.Checked.ToString, False)
            writeRegistryValue("System", "ScreenSizeTop", txt_ScreenSizeTop.Text, False)
            writeRegistryValue("System", "ScreenSizeMiddle", txt_ScreenSizeMiddle.Text, False)
            writeRegistryValue("System", "ScreenSizeBottom", txt_ScreenSizeBottom.Text, False)
            writeRegistryValue("System", "ScreenSizeWidth", txt_ScreenSizeWidth.Text, False)
            AppFormSize = New clAppFormSize With {
                .BottomHeight = CInt(txt_ScreenSizeBottom.Text),
                .MiddleHeight = CInt(txt_ScreenSizeMiddle.Text),
                .TopHeight = CInt(txt_ScreenSizeTop.Text),
                .Width = CInt(txt_ScreenSizeWidth.Text)
            }
            ' size für alle Forms setzen
            setAppFormSize()

            setFormSize()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_createOfflineWebPage_Click(sender As Object, e As EventArgs) Handles btn_createOfflineWebPage.Click
        Try
            ' The wait cursor is set and the path controls are disabled, then restored in reverse
            ' order.
            Me.UseWaitCursor = True
            btn_createOfflineWebPage.Enabled = False
            Lab_OfflineWebPagePath.Enabled = False
            btn_OfflineWebPagePath.Enabled = False

            Lab_OfflineWebPagePath.Enabled = True
            btn_OfflineWebPagePath.Enabled = True
            btn_createOfflineWebPage.Enabled = True
            Me.UseWaitCursor = False
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_OfflineWebPagePath_Click(sender As Object, e As EventArgs) Handles btn_OfflineWebPagePath.Click
        Try
            Dim FBD As New FolderBrowserDialog
            ' When the dialog is cancelled, both the label and the stored path stay unchanged.
            If FBD.ShowDialog = DialogResult.OK Then
                Me.Lab_OfflineWebPagePath.Text = FBD.SelectedPath
                writeRegistryValue("Optionen", "OfflineWebPagePath", Lab_OfflineWebPagePath.Text, False)
            End If
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_ShowDebugForm_Click(sender As Object, e As EventArgs) Handles btn_ShowDebugForm.Click
        DebugForm.Show()
    End Sub

    Private Sub txt_KiloWattStundenPreis0_GotFocus(sender As Object, e As EventArgs) Handles txt_KiloWattStundenPreis0.GotFocus
        ' Selecting the whole text on focus lets the next typed value replace the old one.
        txt_KiloWattStundenPreis0.SelectAll()
    End Sub

    Private Sub txt_KiloWattStundenPreis1_GotFocus(sender As Object, e As EventArgs) Handles txt_KiloWattStundenPreis1.GotFocus
        txt_KiloWattStundenPreis1.SelectAll()
    End Sub

    Private Sub txt_KiloWattStundenPreis0_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_KiloWattStundenPreis0.KeyPress
        ' A typed "." is turned into "," before onlyNumeric runs, and "," is the only extra
        ' character passed to it.
        If CStr(e.KeyChar) = "." Then
            e.KeyChar = ","c
        End If

        onlyNumeric(e, ",")
    End Sub

    Private Sub txt_KiloWattStundenPreis1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_KiloWattStundenPreis1.KeyPress
        If CStr(e.KeyChar) = "." Then
            e.KeyChar = ","c
        End If
        onlyNumeric(e, ",")
    End Sub

    Private Sub txt_KiloWattStundenPreis0_TextChanged(sender As Object, e As EventArgs) Handles txt_KiloWattStundenPreis0.TextChanged
        Try
            Dim value As String = Replace(txt_KiloWattStundenPreis0.Text, ".", ",")
            ' Clearing the box keeps the last parsed price, and nothing is written to the
            ' registry.
            If value = "" Then Exit Sub
            ' Single.Parse uses the current culture. Text it cannot parse throws, and the Catch
            ' then leaves both the price and the registry unchanged.
            KiloWattStundenPreis(0) = Single.Parse(value)
            writeRegistryValue("Optionen", "KiloWattStundenPreis0", CStr(KiloWattStundenPreis(0)), False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub txt_KiloWattStundenPreis1_TextChanged(sender As Object, e As EventArgs) Handles txt_KiloWattStundenPreis1.TextChanged
        Try
            Dim value As String = Replace(txt_KiloWattStundenPreis1.Text, ".", ",")
            If value = "" Then Exit Sub
            ' Same parsing and storage as the first price, but for index 1.
            KiloWattStundenPreis(1) = Single.Parse(value)
            writeRegistryValue("Optionen", "KiloWattStundenPreis1", CStr(KiloWattStundenPreis(1)), False)
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub


    Private Sub chk_writeExceptions2File_CheckedChanged(sender As Object, e As EventArgs) Handles chk_writeExceptions2File.CheckedChanged
        ' The shared flag is updated before it is persisted, so it applies at once even if the
        ' registry write fails.
        bWriteException2File = chk_writeExceptions2File.Checked
        writeRegistryValue("System", "WriteException2File", bWriteException2File.ToString, False)
    End Sub
End Class
