''' <summary>
''' Shows three protocol lists for received, sent and error commands, which other code fills through
''' the Friend add methods, and lets the user pause, clear, filter and save them. The panel widths
''' are read from the registry on load and written back whenever either splitter moves, so both
''' widths persist together under one key. The host filter combo box, filled by updHostList, narrows
''' only the send and receive lists. Most members pass exceptions to storeException instead of
''' letting them escape.
''' </summary>
Public Class csOptionIOReport

    Private Sub csOptionIOReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' 300 is the width used when no stored value exists; the value names match the ones
            ' the splitter handler writes.
            PanelProtokollIn.Width = modRegistry.readRegistryValue(Of Integer)("Optionen\Optionen", "SplitterProtokoll1", 300)
            PanelProtokollOut.Width = modRegistry.readRegistryValue(Of Integer)("Optionen\Optionen", "SplitterProtokoll2", 300)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub SplitterProtokoll_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitterProtokoll2.SplitterMoved, SplitterProtokoll1.SplitterMoved
        Try
            ' Writes are skipped unless SystemReady is set, so splitter moves before that point
            ' are not saved.
            If SystemReady Then
                ' One handler serves both splitters, so both widths are written no matter which
                ' one moved.
                writeRegistryValue("Optionen\Optionen", "SplitterProtokoll1", PanelProtokollIn.Width.ToString, False)
                writeRegistryValue("Optionen\Optionen", "SplitterProtokoll2", PanelProtokollOut.Width.ToString, False)
            End If

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub chk_PauseProtokoll_CheckedChanged(sender As Object, e As EventArgs) Handles chk_PauseProtokoll.CheckedChanged
        ' One checkbox sets PauseLayout on all three lists at once.
        lst_SMReceive.PauseLayout = chk_PauseProtokoll.Checked
        lst_SMError.PauseLayout = chk_PauseProtokoll.Checked
        lst_SMSend.PauseLayout = chk_PauseProtokoll.Checked
    End Sub

    Private Sub btn_ClearSMList_Click(sender As Object, e As EventArgs) Handles btn_ClearSMList.Click
        Try
            lst_SMReceive.Clear()
            lst_SMError.Clear()
            lst_SMSend.Clear()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub lst_SMReceive_DoubleClick(sender As Object, e As EventArgs) Handles lst_SMReceive.DoubleClick
        ' The suggested file name ends with the current time in the pattern yyyy-MM-dd-HH-mm_ss,
        ' with an underscore before the seconds.
        SaveDialogListBox(lst_SMReceive, "LogFile|*.log", "ReceiveList_" & Format(Now, "yyyy-MM-dd-HH-mm_ss"))
    End Sub

    Private Sub lst_SMSend_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_SMSend.DoubleClick
        SaveDialogListBox(lst_SMSend, "LogFile|*.log", "SendList_" & Format(Now, "yyyy-MM-dd-HH-mm_ss"))
    End Sub

    Private Sub lst_SMError_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_SMError.DoubleClick
        SaveDialogListBox(lst_SMError, "LogFile|*.log", "ErrorList_" & Format(Now, "yyyy-MM-dd-HH-mm_ss"))
    End Sub

    Private Sub cbo_HostFilter_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cbo_HostFilter.KeyPress
        Try
            ' A typed space or comma becomes a semicolon, so host entries are always separated by
            ' semicolons; other keys pass through unchanged.
            Select Case e.KeyChar
                Case " "c, ","c
                    e.KeyChar = ";"c
                Case Else
            End Select

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub cbo_HostFilter_TextChanged(sender As Object, e As EventArgs) Handles cbo_HostFilter.TextChanged
        Try
            ' The error list gets no filter and always shows every entry.
            lst_SMSend.Filter = cbo_HostFilter.Text
            lst_SMReceive.Filter = cbo_HostFilter.Text

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Selecting all the text on focus lets new typing replace the whole filter.
    ''' </summary>
    Private Sub cbo_IDFilter_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_HostFilter.GotFocus
        cbo_HostFilter.SelectAll()
    End Sub

    Friend Sub updHostList(ByVal lstHost As List(Of String))
        Try
            cbo_HostFilter.SuspendLayout()
            cbo_HostFilter.Items.Clear()
            ' The blank first item lets the user pick an empty filter text from the list.
            cbo_HostFilter.Items.Add("")
            For Each itm As String In lstHost
                cbo_HostFilter.Items.Add(itm.ToString)
            Next
            cbo_HostFilter.ResumeLayout()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub addReceiveCmd(cmd As String)
        Try
            lst_SMReceive.Add(cmd)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub addSendCmd(cmd As String)
        Try
            lst_SMSend.Add(cmd)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub addErrorCmd(cmd As String)
        Try
            lst_SMError.Add(cmd)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub addErrorRange(cmd As List(Of String))
        Try
            ' The cast picks the Add overload that takes a sequence, so the whole list is added
            ' rather than treated as one item.
            lst_SMError.Add(CType(cmd, IEnumerable(Of String)))

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
