''' <summary>
''' Draws a topmost overlay the size of the primary screen and fades its opacity on a 20 ms timer.
''' FadeIn shows the form and counts up from 0, and FadeOut counts down from 20. The tick handler
''' stops at either end and hides the form at 0. In update mode, reaching full fade-in also shows
''' frmUpdateAlert once.
''' </summary>
Public Class frmShadow

    Private WithEvents m_TimerFade As New Timer With {.Interval = 20, .Enabled = False}
    Private Property m_Fader As Integer
    Private Property m_FaderDir As Integer = 1
    Private Property m_UpdateMode As Boolean = False

    Friend Sub runUpdateProzess()
        setDisplayMode(eDisplayMode.NormalView)
        FadeIn()
        ' The flag is set after the timer starts, but ticks run later on the UI thread, so it is
        ' set before the fade-in finishes.
        m_UpdateMode = True
    End Sub

    Private Sub frmShadow_Load(sender As Object, e As EventArgs) Handles Me.Load
        Location = New Point(0, 0)
        Size = Screen.PrimaryScreen.Bounds.Size
        TopMost = True
        BringToFront()
        Opacity = 0
    End Sub

    Friend Sub FadeIn()
        Show()
        m_TimerFade.Stop()
        m_Fader = 0
        m_FaderDir = 1
        m_TimerFade.Start()
    End Sub

    Friend Sub FadeOut()
        m_TimerFade.Stop()
        ' The fade-out always restarts from full strength, whatever the current opacity is.
        m_Fader = 20
        m_FaderDir = -1
        m_TimerFade.Start()
    End Sub

    Private Sub m_TimerFade_Tick(sender As Object, e As EventArgs) Handles m_TimerFade.Tick
        Try

            m_Fader += m_FaderDir
            ' 20 steps at 20 ms take about 400 ms to go from 0 to full.
            If m_Fader = 20 Then
                m_TimerFade.Stop()
                If m_UpdateMode Then
                    My.Forms.frmUpdateAlert.Show()
                    My.Forms.frmUpdateAlert.BringToFront()
                    m_UpdateMode = False
                End If
            End If

            If m_Fader = 0 Then
                m_TimerFade.Stop()
                Hide()
            End If
            ' Full strength is 20/30, about 0.67, so the overlay never becomes fully opaque.
            Opacity = m_Fader / 30

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

End Class
