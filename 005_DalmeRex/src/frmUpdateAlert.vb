''' <summary>
''' Advances a progress bar one step per 100 ms timer tick, starting once the form is shown; at
''' maximum it stops, fades the shadow form, resets the bar, hides and installs the application
''' patch. Cancel does the same steps without installing or resetting, and errors go to
''' storeException.
''' </summary>
Public Class frmUpdateAlert
    Private WithEvents m_TimerUpdate As New Timer With {.Interval = 100, .Enabled = False}

    Private Sub frmUpdateAlert_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        m_TimerUpdate.Enabled = True
    End Sub

    Private Sub m_TimerUpdate_Tick(sender As Object, e As EventArgs) Handles m_TimerUpdate.Tick
        Try
            csProgBarUpdate.Value += 1


            If csProgBarUpdate.Value = csProgBarUpdate.Maximum Then
                m_TimerUpdate.Stop()
                frmShadow.FadeOut()
                ' The reset lets the countdown restart from zero if the form is shown again.
                csProgBarUpdate.Value = 0
                Me.Hide()
                Call installApplicationPatch()
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub btnCancelUpdate_Click(sender As Object, e As EventArgs) Handles btnCancelUpdate.Click
        Try
            m_TimerUpdate.Stop()
            frmShadow.FadeOut()
            Me.Hide()
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try

    End Sub
End Class
