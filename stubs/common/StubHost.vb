' Shared by the stand-in programs (stubs/ai, weather, radio, camera, board, googletoken; linked into each
' project): the reading of their "--name value" options and the wait for "quit" on standard input.
Friend Module StubHost

    ''' <summary>
    ''' Checks that the first argument is the port number; else writes the usage line and returns False.
    ''' </summary>
    Function PortGiven(args As String(), usage As String) As Boolean
        If args.Length = 0 OrElse Not IsNumeric(args(0)) Then
            Console.Error.WriteLine(usage)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Hands every "--name value" pair after the port to setOption (name in lower case); False when
    ''' setOption does not know a name (after writing it).
    ''' </summary>
    Function ReadOptions(args As String(), setOption As Func(Of String, String, Boolean)) As Boolean
        Dim i As Integer = 1
        While i < args.Length - 1
            If Not setOption(args(i).ToLower, args(i + 1)) Then
                Console.Error.WriteLine($"unknown argument {args(i)}")
                Return False
            End If
            i += 2
        End While
        Return True
    End Function

    ''' <summary>
    ''' Reads standard input until it reads "quit"; every other line goes (trimmed, in lower case) to
    ''' onLine. When standard input ends the program runs on until killed.
    ''' </summary>
    Sub WaitForQuit(Optional onLine As Action(Of String) = Nothing)
        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then
                ' No console (started detached): keep running until killed.
                Threading.Thread.Sleep(Threading.Timeout.Infinite)
            End If
            If line.Trim.ToLower = "quit" Then Exit Do
            onLine?.Invoke(line.Trim.ToLower)
        Loop
    End Sub
End Module
