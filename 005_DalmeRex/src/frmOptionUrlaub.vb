''' <summary>
''' Lets the user pick a date range and stores it: the caller sets UrlaubStart and UrlaubEnd before
''' showing the dialog, and Load copies them into the two pickers. On OK the range is widened to
''' whole days, the global Urlaub flag is set from today's date, the option text is refreshed and
''' both bounds are written to the registry, then the form closes with DialogResult.OK. The two
''' ValueChanged handlers keep start no later than end by moving the other picker.
''' </summary>
Public Class frmOptionUrlaub
    Friend Property UrlaubStart As Date
    Friend Property UrlaubEnd As Date

    Private Sub frmOptionUrlaub_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            setFormGlobals(Me)

            'get last changes:
            dtp_UrlaubStart.Value = UrlaubStart
            dtp_UrlaubEnd.Value = UrlaubEnd

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub frmOptionUrlaub_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ApplicationBringToFront()
    End Sub

    Private Sub btn_UrlaubOK_Click(sender As Object, e As EventArgs) Handles btn_UrlaubOK.Click
        Try

            ' Int drops the time fraction of the OLE Automation date, so the start becomes
            ' midnight of the chosen day (45000.75 becomes 45000).
            UrlaubStart = Date.FromOADate(Int(dtp_UrlaubStart.Value.ToOADate))
            ' Adding 0.999999 pushes the end to just before the next midnight, so the whole last
            ' day falls inside the range.
            UrlaubEnd = Date.FromOADate(Int(dtp_UrlaubEnd.Value.ToOADate) + 0.999999)

            ' Both bounds are inclusive, so the flag is true on the first and last day.
            Urlaub = Now.Date >= UrlaubStart And Now.Date <= UrlaubEnd
            setOptionFormFerienText()

            'parameter speichern
            writeRegistryValue("Optionen", "UrlaubStart", UrlaubStart.ToOADate.ToString, False)
            writeRegistryValue("Optionen", "UrlaubEnd", UrlaubEnd.ToOADate.ToString, False)

            Me.DialogResult = DialogResult.OK
            Me.Dispose()


        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btn_UrlaubCancel_Click(sender As Object, e As EventArgs) Handles btn_UrlaubCancel.Click
        Try

            Me.DialogResult = DialogResult.Cancel
            Me.Dispose()

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub dtp_UrlaubStart_ValueChanged(sender As Object, e As EventArgs) Handles dtp_UrlaubStart.ValueChanged
        Try

            ' Setting the end picker raises its own handler, but its test is then false, so the
            ' two handlers do not loop.
            If dtp_UrlaubStart.Value > dtp_UrlaubEnd.Value Then dtp_UrlaubEnd.Value = dtp_UrlaubStart.Value

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub dtp_UrlaubEnd_ValueChanged(sender As Object, e As EventArgs) Handles dtp_UrlaubEnd.ValueChanged
        Try

            If dtp_UrlaubEnd.Value < dtp_UrlaubStart.Value Then dtp_UrlaubStart.Value = dtp_UrlaubEnd.Value

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
