' Stand-in for the ESP controller boards and Shelly relays of DalmeRex: one program that
' runs one or more simulated boards, each on its own loopback address.
'
'   BoardStub.exe [--server http://127.0.0.1:8081/] --board name=Ctrl1,ip=127.0.0.2,port=80,device=smcontroller,type=0,in=8,out=8,motors=1,power=0,adc=2,temp=1,heating=0 [--board ...]
'
' device: smcontroller, smlucy, smirctrl, smaudio, dalmerex (ESP boards) or plus1pm, plus2pm,
' plusi4, pro3em, shelly (Shelly Gen2 RPC). type: the board's eESPType number. The program runs
' until its standard input ends or reads "quit".
Module Program

    Function Main(args As String()) As Integer
        Dim server As String = "http://127.0.0.1:8081/"
        Dim specs As New List(Of String)
        Dim i As Integer = 0
        While i < args.Length
            Select Case args(i).ToLower
                Case "--server"
                    i += 1 : server = args(i)
                Case "--board"
                    i += 1 : specs.Add(args(i))
                Case Else
                    Console.Error.WriteLine($"unknown argument {args(i)}")
                    Return 2
            End Select
            i += 1
        End While
        If specs.Count = 0 Then specs.Add("name=Ctrl1,ip=127.0.0.2,port=80")

        Dim boards As New List(Of Board)
        For Each spec As String In specs
            Dim kv As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each part As String In spec.Split(","c)
                Dim p As String() = part.Split({"="c}, 2)
                If p.Length = 2 Then kv(p(0).Trim) = p(1).Trim
            Next
            Dim get_ = Function(k As String, d As String) If(kv.ContainsKey(k), kv(k), d)
            Dim b As New Board With {
                .Name = get_("name", "Ctrl1"),
                .IP = get_("ip", "127.0.0.2"),
                .Port = CInt(get_("port", "80")),
                .Device = get_("device", "smcontroller"),
                .SMType = CInt(get_("type", "0")),
                .ServerUrl = server}
            If get_("heating", "0") = "1" Then b.Heating = New HeatingInfo
            b.Setup(CInt(get_("in", "8")), CInt(get_("out", "8")), CInt(get_("motors", "0")), CInt(get_("power", "0")), CInt(get_("adc", "0")), CInt(get_("temp", "1")))
            b.Start()
            boards.Add(b)
        Next
        Console.WriteLine("ready")

        WaitForQuit()
        For Each b In boards
            b.Stop()
        Next
        Return 0
    End Function

End Module
