' Applies command-line settings when the application starts, and again whenever a later launch is
' passed to the running instance. Both paths call init, which fills shared settings and then calls
' setVisibility; a later launch also redisplays the wake and brake word lists.
Namespace My

Partial Friend Class MyApplication
    Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
        Call init(e.CommandLine.ToArray())
        ' Runs after init so the form shows the word lists that were just parsed.
        Call frmSpeechMain.showWakeWords()
        Call frmSpeechMain.showBrakeWords()
    End Sub

    Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
        Call init(e.CommandLine.ToArray())
    End Sub

    Private Sub init(eCommandLine As String())
        ' Any exception ends parsing, is reported through storeException and skips setVisibility.
        Try
            For Each arg As String In eCommandLine
                ' Split each argument into key and value
                Dim keyValue() As String = arg.Split("="c)
                ' Arguments with no "=" or with more than one, such as "smserver=a=b", split into
                ' another length and are skipped.
                If keyValue.Length = 2 Then
                    Dim key As String = keyValue(0).Trim()
                    Dim value As String = keyValue(1).Trim()

                    ' Set values based on keys
                    Select Case key.ToLower()
                        Case "voskmodelpath"
                            VoskModelPath = value
                        Case "voskspeakerpath"
                            VoskSpeakerPath = value
                        Case "googleauthfile"
                            GoogleAuthFile = value
                        Case "wakewords"
                            ' Items are not trimmed after the split, so "a, b" yields "a" and "
                            ' b".
                            WakeWords = value.Split("|"c, ","c, ";"c).ToList
                        Case "brakewords"
                            BrakeWords = value.Split("|"c, ","c, ";"c).ToList
                        Case "smserver"
                            SMServer = value
                        Case "chatgpturl"
                            ChatGPTBaseURL = value
                        Case "hide"
                            ' Any value other than "true", in any letter case, sets hideForm to
                            ' False.
                            hideForm = If(value.ToLower = "true", True, False)
                    End Select
                End If
            Next
            Call modUDPInit.setVisibility()
        Catch ex As Exception
            modUDPInit.storeException(ex)
        End Try
    End Sub

End Class
End Namespace
