' Helper of the text-to-speech stand-ins for System.Speech and Google.Cloud.TextToSpeech.V1
' (stubs/lib/System.Speech, stubs/lib/Google.Cloud.TextToSpeech.V1): runs Debian's `espeak-ng`
' program (apt-get install espeak-ng) to list voices and to speak.
Imports System.Diagnostics
Imports System.Globalization

Friend Module EspeakNg

    Friend Class EspeakVoice
        Friend Name As String
        Friend Language As String
        Friend Culture As CultureInfo
        ''' <summary>The voice file (e.g. "gmw/de") given to `espeak-ng -v`.</summary>
        Friend File As String
        ''' <summary>"M" or "F" (from the Age/Gender column).</summary>
        Friend Gender As String
    End Class

    ''' <summary>espeak-ng's German, then English voices (mbrola voices need data not installed here).</summary>
    Friend Function Voices() As List(Of EspeakVoice)
        Dim list As New List(Of EspeakVoice)
        For Each lang As String In {"de", "en"}
            Dim listing As String
            Try
                listing = Run("--voices=" & lang, Nothing)
            Catch
                Exit For
            End Try
            For Each line As String In listing.Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                ' Pty Language Age/Gender VoiceName File [Other Languages]
                Dim cols As String() = line.Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                If cols.Length < 5 OrElse cols(0) = "Pty" OrElse cols(4).StartsWith("mb/") Then Continue For
                Dim culture As CultureInfo
                Try
                    culture = CultureInfo.GetCultureInfo(cols(1))
                Catch
                    culture = CultureInfo.InvariantCulture
                End Try
                list.Add(New EspeakVoice With {.Name = cols(3), .Language = cols(1), .Culture = culture, .File = cols(4), .Gender = cols(2).Substring(cols(2).Length - 1)})
            Next
        Next
        Return list
    End Function

    ''' <summary>Speaks text (SSML when ssml) with the voice file into a WAV file; options: more espeak-ng options (e.g. "-s 190 -p 50").</summary>
    Friend Sub SpeakToWave(text As String, voiceFile As String, waveFile As String, Optional ssml As Boolean = False, Optional options As String = "")
        Dim args As String = "--stdin " & options
        If ssml Then args &= " -m"
        If voiceFile IsNot Nothing AndAlso voiceFile <> "" Then args &= " -v """ & voiceFile & """"
        If waveFile IsNot Nothing AndAlso waveFile <> "" Then args &= " -w """ & waveFile & """"
        Run(args, text)
    End Sub

    Friend Function Run(args As String, input As String) As String
        Dim psi As New ProcessStartInfo("espeak-ng", args) With {
            .UseShellExecute = False,
            .CreateNoWindow = True,
            .RedirectStandardInput = True,
            .RedirectStandardOutput = True,
            .RedirectStandardError = True,
            .StandardOutputEncoding = System.Text.Encoding.UTF8}
        Using p As Process = Process.Start(psi)
            If input IsNot Nothing Then
                Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(input)
                p.StandardInput.BaseStream.Write(bytes, 0, bytes.Length)
            End If
            p.StandardInput.Close()
            Dim err As Task(Of String) = p.StandardError.ReadToEndAsync()
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException("espeak-ng: " & err.Result)
            Return output
        End Using
    End Function
End Module
