' Stand-in for X10Receifer.exe, the receiver program that DalmeRex's modX10.startX10Receifer starts
' from DalmeRex's exe folder. The real one reads a USB X10 RF receiver through its Windows COM
' control (the event _DIX10ControlEvents_X10CommandEventHandler of 004 Interop.X10Lib); there is no
' such device here. This one raises that event for the keys it is given and posts each one, as the
' real program does, to DalmeRex's device server:
'   POST {WifiProtocol}://127.0.0.1:{WifiPort}/  {"Device":"X10Receifer","KeyName":…,"KeyState":1|2|3,"Sequenz":n}
' It runs until modX10.stopX10Receifer stops it.
'
' usage: X10Receifer.exe [--port=N] [--host=127.0.0.x] [--exit] [key …]   (more keys: one or more per stdin line)
'   key = Command[:KeyState[:Sequenz]]
'   Command   the command the receiver reports (as DalmeRex's key table names it, e.g. MTTV, VolumeUp, One),
'             or an EX10Command member or number (X10CMD_MTTV, 158), posted without its X10CMD_ prefix
'   KeyState  an EX10Key member (X10KEY_ON, X10KEY_OFF, X10KEY_REPEAT; ON, OFF, REPEAT; 1, 2, 3);
'             without it the key is pressed and released (ON, then OFF)
'   Sequenz   the receiver's sequence number; without it a running count per key press
'   --exit    end after the given keys and stdin instead of waiting to be stopped
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports X10

Module Program

    Private m_Host As String = "127.0.0.1"
    Private m_Port As Integer = CommonTools.modGlobal.WifiPort
    Private m_Sequenz As Integer = 0

    ''' <summary>
    ''' The event of the receiver's COM control; the input below raises it for every key.
    ''' </summary>
    Private Event X10Command As _DIX10ControlEvents_X10CommandEventHandler

    Function Main(args As String()) As Integer
        Dim waitForStop As Boolean = True
        AddHandler X10Command, AddressOf X10Control_X10Command

        Dim keys As New List(Of String)
        For Each a As String In args
            If a.StartsWith("--port=", StringComparison.OrdinalIgnoreCase) Then
                m_Port = CInt(a.Substring(7))
            ElseIf a.StartsWith("--host=", StringComparison.OrdinalIgnoreCase) Then
                m_Host = a.Substring(7)
            ElseIf a.Equals("--exit", StringComparison.OrdinalIgnoreCase) Then
                waitForStop = False
            Else
                keys.Add(a)
            End If
        Next

        For Each k As String In keys
            sendKey(k)
        Next

        ' stdin: one or more keys per line, until it ends
        Dim line As String = Console.In.ReadLine()
        Do While line IsNot Nothing
            For Each k As String In line.Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                sendKey(k)
            Next
            line = Console.In.ReadLine()
        Loop

        ' The real receiver keeps listening until modX10 stops it.
        If waitForStop Then Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

    ''' <summary>
    ''' Turns one key of the input into receiver events: the given state, or a press and release.
    ''' </summary>
    Private Sub sendKey(token As String)
        Try
            Dim parts() As String = token.Split(":"c, ","c)
            Dim command As String = parts(0)
            Dim eCommand As EX10Command = EX10Command.X10CMD_NONE
            Dim n As Integer
            If Integer.TryParse(command, n) Then
                eCommand = CType(n, EX10Command)
                command = eCommand.ToString()
            ElseIf [Enum].TryParse(command, True, eCommand) AndAlso [Enum].IsDefined(GetType(EX10Command), eCommand) Then
                command = [Enum].GetName(GetType(EX10Command), eCommand)
            End If
            If command.StartsWith("X10CMD_", StringComparison.OrdinalIgnoreCase) Then command = command.Substring(7)

            Dim states As New List(Of EX10Key)
            If parts.Length > 1 AndAlso parts(1) <> "" Then
                states.Add(parseKeyState(parts(1)))
            Else
                states.Add(EX10Key.X10KEY_ON)
                states.Add(EX10Key.X10KEY_OFF)
            End If

            Dim sequenz As Integer
            If parts.Length > 2 AndAlso parts(2) <> "" Then
                sequenz = CInt(parts(2))
            Else
                m_Sequenz += 1
                sequenz = m_Sequenz
            End If

            For Each s As EX10Key In states
                RaiseEvent X10Command(command, eCommand, 0, s, sequenz, EX10Comm.X10COMM_EVENT, Date.Now)
            Next
        Catch ex As Exception
            Console.Error.WriteLine($"X10Receifer: {token}: {ex.Message}")
        End Try
    End Sub

    Private Function parseKeyState(text As String) As EX10Key
        Dim n As Integer
        If Integer.TryParse(text, n) Then Return CType(n, EX10Key)
        If Not text.StartsWith("X10KEY_", StringComparison.OrdinalIgnoreCase) Then text = "X10KEY_" & text
        Return CType([Enum].Parse(GetType(EX10Key), text, True), EX10Key)
    End Function

    ''' <summary>
    ''' What the real program does with each event of the COM control: post it to DalmeRex.
    ''' </summary>
    Private Sub X10Control_X10Command(bszCommand As String, eCommand As EX10Command, lAddress As Integer, EKeyState As EX10Key, lSequence As Integer, eCommandType As EX10Comm, varTimestamp As Object)
        Dim json As String = "{""Device"":""X10Receifer"",""KeyName"":""" & jsonEscape(bszCommand) & """,""KeyState"":" & CInt(EKeyState).ToString() & ",""Sequenz"":" & lSequence.ToString() & "}"
        Dim url As String = $"{CommonTools.modGlobal.WifiProtocol}://{m_Host}:{m_Port}/"
        Try
            Using wc As New WebClient()
                wc.Headers(HttpRequestHeader.ContentType) = "application/json"
                wc.Encoding = Encoding.UTF8
                wc.UploadString(url, "POST", json)
            End Using
            Console.WriteLine($"{bszCommand} {EKeyState} {lSequence} -> {url}")
        Catch ex As Exception
            Console.Error.WriteLine($"X10Receifer: {url}: {ex.Message}")
        End Try
    End Sub

    Private Function jsonEscape(s As String) As String
        Dim sb As New StringBuilder()
        For Each c As Char In s
            Select Case c
                Case """"c : sb.Append("\""")
                Case "\"c : sb.Append("\\")
                Case Else
                    If AscW(c) < 32 Then sb.Append("\u" & AscW(c).ToString("x4")) Else sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

End Module
