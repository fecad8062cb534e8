' Helper of the recogniser stand-ins for Vosk and Google.Cloud.Speech.V1 (stubs/lib/Vosk,
' stubs/lib/Google.Cloud.Speech.V1), which hear nothing of the audio itself: what they "hear" is
' the text file named by the environment variable SPEECH_HEARD_FILE, one utterance a line. Each
' utterance that reaches a recogniser takes the first line and removes it from the file, so lines
' may be appended while the program runs; an empty line is an utterance without words.
Friend Module HeardText
    Private ReadOnly Gate As New Object

    ''' <summary>The next line of the file (removed from it), or "" when there is none.</summary>
    Friend Function NextUtterance() As String
        Dim file As String = Environment.GetEnvironmentVariable("SPEECH_HEARD_FILE")
        SyncLock Gate
            If String.IsNullOrEmpty(file) OrElse Not IO.File.Exists(file) Then Return ""
            Dim lines As String() = IO.File.ReadAllLines(file)
            If lines.Length = 0 Then Return ""
            IO.File.WriteAllLines(file, lines.Skip(1))
            Return lines(0).Trim()
        End SyncLock
    End Function
End Module
