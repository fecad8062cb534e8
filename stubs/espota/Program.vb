' Stand-in for the ESP OTA uploader espota that the firmware update (frmOptionESPupdate) starts as
' <ESPUpdatePath>\espota.exe --ip=<board> --auth=<password> --file=<firmware.bin>. It checks the
' arguments and the file, then prints the uploader's progress lines ("Uploading: [==  ] 40 %").
Module Program

    Function Main(args As String()) As Integer
        Dim ip As String = ""
        Dim file As String = ""
        For Each a As String In args
            If a.StartsWith("--ip=") Then ip = a.Substring(5)
            If a.StartsWith("--file=") Then file = a.Substring(7).Trim(""""c)
        Next
        If ip = "" OrElse file = "" Then
            Console.Error.WriteLine("Error: --ip and --file are needed")
            Return 1
        End If
        If Not IO.File.Exists(file) Then
            Console.Error.WriteLine($"Error: file not found: {file}")
            Return 1
        End If
        Console.WriteLine($"Sending invitation to {ip}")
        Console.WriteLine("Authenticating...OK")
        For p As Integer = 0 To 100 Step 10
            Console.Write($"Uploading: [{New String("="c, p \ 10).PadRight(10)}] {p} %" & vbCr)
            Console.Out.Flush()
            Threading.Thread.Sleep(50)
        Next
        Console.WriteLine()
        Console.WriteLine("Done...")
        Return 0
    End Function

End Module
