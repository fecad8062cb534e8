' Helpers shared by the rest of the program. They save and restore ListView column widths in the
' registry, check and clamp values to a range, build unused names and temp paths, and store time
' programs as text and test them against the clock. They also find local network addresses, make
' random tokens, open and look up PowerShell scripts, interpolate sensor curves, fade the main
' forms, and size the windows. Two timers share m_TimerFadeCounter: each fade resets it to 0
' before starting its timer, and each tick sets opacity from it. setLimit clamps the fade opacity
' and the value in Increase, and isinLimit does the range tests for time programs. Most methods
' catch their own errors, pass them to storeException and return a fallback value.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography

Partial Public Module modTools
    ''' <summary>
    ''' Reads the semicolon list that writeLVHeaderWidth stores. Entries that do not parse as
    ''' integers leave their column unchanged. When the registry yields the fallback "50", only the
    ''' first column is set, to 50.
    ''' </summary>
    Public Sub readLVHeaderWidth(ByVal LV As ListView, ByVal BaseKey As String, ByVal SubKey As String)
        Try
            Dim tmpReturn As String = modRegistry.readRegistryValue(Of String)(BaseKey, SubKey, "50")

            Dim words = tmpReturn.Split(";"c)
            ' The loop stops at whichever is shorter, the stored list or the columns. For example,
            ' "80;120;60" on a two-column view sets 80 and 120 and ignores 60.
            For i = 0 To Math.Min(words.Length - 1, LV.Columns.Count - 1)
                Dim value As Integer
                If Integer.TryParse(words(i), value) Then
                    LV.Columns(i).Width = value
                End If
            Next
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Public Sub writeLVHeaderWidth(ByVal LV As ListView, ByVal BaseKey As String, ByVal SubKey As String)
        Try
            Dim delimiter As String = ";"
            ' Widths are joined in column order, for example "80;120;60", which is the format
            ' readLVHeaderWidth splits again.
            Dim sMyString As String = String.Join(delimiter, LV.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Width.ToString()))
            modRegistry.writeRegistryValue(BaseKey, SubKey, sMyString, False)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub swap(Of T)(ByRef a As T, ByRef b As T)
        Dim c As T = a
        a = b
        b = c
    End Sub

    ''' <summary>
    ''' Both bounds are inclusive, so 5 is within 5..10. Var is passed ByRef but never changed here.
    ''' If min is greater than max, every value gives False.
    ''' </summary>
    Public Function isinLimit(Of T As IComparable)(ByRef Var As T, min As T, max As T) As Boolean
        If Var.CompareTo(min) < 0 Then Return False
        If Var.CompareTo(max) > 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Clamps Var in place to min..max and returns True only when it was already in range. So False
    ''' means the value was changed: 1.2 with limits 0 and 1 becomes 1 and returns False. The min
    ''' test runs first.
    ''' </summary>
    Public Function setLimit(Of T As IComparable)(ByRef Var As T, min As T, max As T) As Boolean
        If Var.CompareTo(min) < 0 Then
            Var = min
            Return False
        End If
        If Var.CompareTo(max) > 0 Then
            Var = max
            Return False
        End If
        Return True
    End Function ' setLimit(ByRef Var, min, max) As Boolean

    Public Enum FilePathMode
        unknown
        FileOnly
        AbsolutePath
        RelativPath
    End Enum

    ''' <summary>
    ''' checks Type of filepath and validates it
    ''' </summary>
    ''' <param name="fileOrPath">path, FileName or both </param>
    ''' <returns>FilePathMode( AbsolutPath, RelativPath, FileName)</returns>
    Public Function getFilePathMode(fileOrPath As String) As FilePathMode
        Try
            If String.IsNullOrWhiteSpace(fileOrPath) Then
                ' This exception is caught by the Catch below, so empty input is logged and gives
                ' unknown rather than reaching the caller.
                Throw New ArgumentException("Eingabe darf nicht leer sein.", NameOf(fileOrPath))
            End If

            ' For "a.txt" the directory part is empty, so the result is FileOnly. "C:\x\a.txt" is
            ' rooted, so AbsolutePath; "sub\a.txt" gives RelativPath.
            Dim directoryPart As String = System.IO.Path.GetDirectoryName(fileOrPath)

            ' Nur einen Dateinamen ermöglichen
            If String.IsNullOrEmpty(directoryPart) Then
                Return FilePathMode.FileOnly
            End If

            ' absolut oder relativ erkennen
            If IO.Path.IsPathRooted(fileOrPath) Then
                Return FilePathMode.AbsolutePath
            End If

            Return FilePathMode.RelativPath
        Catch ex As Exception
            Call storeException(ex, Nothing)
            Return FilePathMode.unknown
        End Try
    End Function

    ''' <summary>
    ''' Returns BaseName followed by the smallest counter from 1 upward that matches no item text.
    ''' The result always carries a number, even when BaseName alone is free. If an exception
    ''' occurs, the counter reached so far is used.
    ''' </summary>
    Friend Function getFreeName(ByVal BaseName As String, ByVal Array As ListView.ListViewItemCollection) As String
        Dim c As Integer, n As Integer = 1
        Try
            With Array
                For c = 0 To .Count - 1
                    ' The comparison ignores case. Items are checked again from the start whenever
                    ' the candidate changes. For example, items "Macro1" and "Macro2" with
                    ' BaseName "Macro" give "Macro3".
                    If .Item(c).Text.ToLower = String.Format("{0}{1}", BaseName, n).ToLower Then
                        Do
                            n += 1
                        Loop While .Item(c).Text.ToLower = String.Format("{0}{1}", BaseName, n).ToLower
                        ' Next adds 1 to c, so -1 makes the scan restart at index 0 with the new
                        ' counter.
                        c = -1
                    End If
                Next
            End With
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
        Return String.Format("{0}{1}", BaseName, n)
    End Function

    ''' <summary>
    ''' The same search over macro names. The smallest free counter wins, so with "Macro1" and
    ''' "Macro3" the result is "Macro2": the first scan hits Macro1, and the second scan finds
    ''' nothing for Macro2.
    ''' </summary>
    Friend Function getFreeName(ByVal BaseName As String, ByVal Array As List(Of modMultimedia.clMacro)) As String
        Dim c As Integer, n As Integer = 1
        Try
            With Array
                For c = 0 To .Count - 1
                    If .Item(c).Name.ToLower = String.Format("{0}{1}", BaseName, n).ToLower Then
                        Do
                            n += 1
                        Loop While .Item(c).Name.ToLower = String.Format("{0}{1}", BaseName, n).ToLower
                        c = -1
                    End If
                Next
            End With
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
        Return String.Format("{0}{1}", BaseName, n)
    End Function

    ''' <summary>
    ''' Gibt einen nicht gesperrten Dateipfad in %TEMP% zurück.
    ''' Löscht vorhandene Datei oder benennt um.
    ''' </summary>
    Public Function getFreeFilePath(baseFileName As String) As String
        ' The path is only returned; no file is created. The plain name is tried first, and any
        ' existing file there is deleted.
        Dim tempDir As String = System.IO.Path.GetTempPath()
        Dim baseName As String = System.IO.Path.GetFileNameWithoutExtension(baseFileName)
        Dim extension As String = System.IO.Path.GetExtension(baseFileName)
        Dim fullPath As String = System.IO.Path.Combine(tempDir, baseFileName)

        ' Erster Versuch: Löschen
        Try
            If System.IO.File.Exists(fullPath) Then
                System.IO.File.Delete(fullPath)
            End If
            ' An IOException or access error while deleting falls through to the numbered names
            ' below. Any other exception reaches the caller.
            Return fullPath
        Catch ex As IO.IOException
        Catch ex As UnauthorizedAccessException
        End Try

        ' Wenn gesperrt → alternativen Namen mit Zähler verwenden
        Dim counter As Integer = 1
        While True
            ' Candidates run baseName_1.ext, baseName_2.ext and so on. The first one that does not
            ' exist is returned, and nothing is deleted.
            Dim newFileName As String = $"{baseName}_{counter}{extension}"
            fullPath = System.IO.Path.Combine(tempDir, newFileName)

            If Not System.IO.File.Exists(fullPath) Then
                Return fullPath
            End If

            counter += 1

            ' After baseName_1000 has been checked, counter reaches 1001 and the search gives up
            ' with an exception.
            If counter > 1000 Then
                Throw New InvalidOperationException("Zu viele gesperrte Dateien gefunden. Konnte keinen freien Pfad finden.")
            End If
        End While

    End Function

    ''' <summary>
    ''' TimeSpan is a count of days, added to the zero DateTime so that its time of day gives hours,
    ''' minutes and seconds. For example, 0.25 gives "06:00:00" and 1.5 gives "1:12:00:00", with
    ''' whole days in front. A negative value cannot be added to the zero date, so it ends in the
    ''' Catch and gives "00:00:00".
    ''' </summary>
    Friend Function Time2String(ByVal TimeSpan As Double) As String
        Try
            Dim t As DateTime = Nothing
            Dim tData As DateTime = t.AddDays(TimeSpan)
            If TimeSpan < 1 Then
                Return tData.ToString("HH:mm:ss")
            End If
            Return String.Format("{0}:{1}", Int(TimeSpan), tData.ToString("HH:mm:ss"))
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
        Return "00:00:00"
    End Function

    ''' <summary>
    ''' Each entry becomes "StartTime;EndTime;StartDay;EndDay|", for example "480;1020;0;4|", in the
    ''' field order that TimeProgListFromString reads. Nothing gives an empty string.
    ''' </summary>
    Friend Function TimeProgsListToString(TimeProgs As List(Of clTimeProgItemTimes)) As String
        Dim s As String = ""
        Try
            If Not IsNothing(TimeProgs) Then
                For Each t As clTimeProgItemTimes In TimeProgs
                    s &= t.StartTime & ";" & t.EndTime & ";" & t.StartDay & ";" & t.EndDay & "|"
                Next
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
        Return s
    End Function

    ''' <summary>
    ''' Parses the text written by TimeProgsListToString. Blank pieces, such as the one after the
    ''' trailing "|", add no entry.
    ''' </summary>
    Friend Function TimeProgListFromString(ByVal TimeString As String) As List(Of clTimeProgItemTimes)
        Dim Times As New List(Of clTimeProgItemTimes)
        Dim t As clTimeProgItemTimes
        Try
            Dim Arr() As String = Split(TimeString, "|")
            Dim c As Integer = Arr.Count - 1
            Dim n As Integer
            For n = 0 To c
                If Trim(Arr(n)) <> "" Then
                    ' Appending ";;;" ensures four fields even for short pieces. Val("") is 0, so
                    ' "480;1020" becomes 480, 1020, 0, 0.
                    Dim Sub_Arr() As String = Split(Arr(n) & ";;;", ";")
                    t = New clTimeProgItemTimes(CInt(Val(Sub_Arr(0))), CInt(Val(Sub_Arr(1))), CInt(Val(Sub_Arr(2))), CInt(Val(Sub_Arr(3))))
                    Times.Add(t)
                End If
            Next
        Catch ex As Exception
            ' Entries parsed before an error stay in the returned list.
            Call storeException(ex, Nothing)
        End Try
        Return Times
    End Function

    Friend Function isDayTime(ByVal TimeProgs As List(Of clTimeProgItemTimes)) As Boolean
        Dim Day As Integer = getWeekDay()
        ' Minute of the day, for example 14:30 gives 870, which matches the minute values held in
        ' StartTime and EndTime.
        Dim TimeInMinutes As Integer = Now.Hour * 60 + Now.Minute
        Return isDayTime(Day, TimeInMinutes, TimeProgs)
    End Function

    ''' <summary>
    ''' True if any entry has the day inside StartDay..EndDay and the minute inside
    ''' StartTime..EndTime, both bounds inclusive. The two ranges are tested separately, so days
    ''' 0..4 with 480..1020 mean 08:00 to 17:00 on each of those days. An entry whose start is
    ''' greater than its end never matches. An empty list gives False, and Nothing is logged and
    ''' also gives False.
    ''' </summary>
    Friend Function isDayTime(ByVal Day As Integer, ByVal Minute As Integer, ByVal TimeProgs As List(Of clTimeProgItemTimes)) As Boolean
        Try
            With TimeProgs
                Dim n As Integer
                For n = 0 To .Count - 1
                    If isinLimit(Day, .Item(n).StartDay, .Item(n).EndDay) And isinLimit(Minute, .Item(n).StartTime, .Item(n).EndTime) Then Return True
                Next
            End With
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
        Return False
    End Function

    Public Function getLocalIPv4(BaseIP As Byte()) As String
        Dim tmpIP As Byte() = Nothing
        Try
            '*** find my IP address in lan
            Dim hostName As String = Dns.GetHostName()
            Dim ipEntry As IPHostEntry = Dns.GetHostEntry(hostName)
            Dim myIps As IPAddress() = ipEntry.AddressList
            For Each myIp As IPAddress In myIps
                If myIp.AddressFamily = AddressFamily.InterNetwork Then
                    tmpIP = myIp.GetAddressBytes
                    If (tmpIP(0) = BaseIP(0)) And (tmpIP(1) = BaseIP(1)) And (tmpIP(2) = BaseIP(2)) Then
                        Return myIp.ToString
                    End If
                End If
            Next
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Gathers IPv4 gateways, only from Ethernet interfaces that are up, in interface order. A
    ''' gateway shared by two interfaces appears twice. On an error, the gateways found so far are
    ''' returned.
    ''' </summary>
    Public Function getGatewayIPs() As List(Of IPAddress)
        Dim gateways As New List(Of IPAddress)
        Try
            Dim nics = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

            For Each nic In nics
                If nic.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Ethernet Then
                    If nic.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up Then
                        For Each gateway In nic.GetIPProperties.GatewayAddresses
                            If gateway IsNot Nothing Then
                                Dim gatewayAddress As IPAddress = gateway.Address
                                If gatewayAddress IsNot Nothing Then
                                    If gatewayAddress.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                                        Dim gatewayIP As IPAddress = Net.IPAddress.Parse(gatewayAddress.ToString())
                                        gateways.Add(gatewayIP)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
        Return gateways
    End Function

    ''' <summary>
    ''' Only a drive root reported as a network drive gives True. A path without a usable root, such
    ''' as a relative one, makes DriveInfo throw, and the result is False.
    ''' </summary>
    Public Function IsNetworkPath(filePath As String) As Boolean
        Try
            Dim root As String = System.IO.Path.GetPathRoot(filePath)
            Dim drive As New IO.DriveInfo(root)

            Return drive.DriveType = IO.DriveType.Network
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function GenerateSecureToken(length As Integer) As String
        ' A Visual Basic array bound is the upper index, so length + 1 random bytes are drawn. For
        ' example, length 32 gives 33 bytes, which encode to 44 Base64 characters.
        Dim tokenBytes As Byte() = New Byte(length) {}
        Using rng As New RNGCryptoServiceProvider()
            rng.GetBytes(tokenBytes)
        End Using
        ' Swapping "+" and "/" for "-" and "_" and dropping "=" padding leaves only characters
        ' that can go into URLs and file names unescaped.
        Return Convert.ToBase64String(tokenBytes).Replace("+", "-").Replace("/", "_").Replace("=", "")
    End Function

    ''' <summary>
    ''' Returns the ISE executable in the Windows System32 PowerShell v1.0 folder if that file
    ''' exists, otherwise "".
    ''' </summary>
    Friend Function getPowerShell_ISE_Path() As String
        Try
            Dim ps_ISE_path As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "System32\WindowsPowerShell\v1.0\powershell_ise.exe")
            If File.Exists(ps_ISE_path) Then Return ps_ISE_path
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
        Return ""
    End Function

    Friend Sub EditPowerShellScriptFile(scriptPath As String)
        Try
            Dim quotedFilePath As String = ""
            ' The path is quoted so that spaces survive as one argument. A missing script leaves
            ' the arguments empty, and ISE opens without a file.
            If File.Exists(scriptPath) Then
                quotedFilePath = String.Format("""{0}""", scriptPath)
            End If

            Dim psi As ProcessStartInfo
            ' Without ISE, the shell "edit" verb opens the script in whatever editor Windows has
            ' registered for it.
            If getPowerShell_ISE_Path() = "" Then
                psi = New ProcessStartInfo() With {
                    .FileName = scriptPath,
                    .UseShellExecute = True,
                    .Verb = "edit"
                }
            Else
                psi = New ProcessStartInfo() With {
                    .FileName = "powershell_ise",
                    .WorkingDirectory = modGlobals.ApplicationScriptPath,
                    .Arguments = quotedFilePath,
                    .UseShellExecute = False,
                    .CreateNoWindow = True
                }
            End If

            ' starte ISE
            Dim ise = Process.Start(psi)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler")
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Queries WMI for processes named powershell.exe and returns the first whose command line
    ''' contains scriptPath, ignoring case. It returns Nothing when there is no match or an error
    ''' occurs. The test is a substring match on the whole command line.
    ''' </summary>
    Friend Function FindRunningScript(scriptPath As String) As Process
        Try
            Using searcher As New Management.ManagementObjectSearcher(
            "SELECT ProcessId, CommandLine FROM Win32_Process WHERE Name = 'powershell.exe'")

                For Each obj As Management.ManagementObject In searcher.Get()
                    ' CommandLine can be Nothing, for example when the process cannot be read, and
                    ' TryCast then yields Nothing, which is skipped.
                    Dim cmdLine As String = TryCast(obj("CommandLine"), String)
                    If cmdLine IsNot Nothing AndAlso cmdLine.IndexOf(scriptPath, StringComparison.OrdinalIgnoreCase) >= 0 Then
                        Dim pid As Integer = Convert.ToInt32(obj("ProcessId"))
                        Try
                            ' If the process ended after the query, the search continues with the
                            ' next match.
                            Return Process.GetProcessById(pid)
                        Catch
                            ' Prozess könnte inzwischen beendet sein
                        End Try
                    End If
                Next
            End Using
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try

        Return Nothing
    End Function


    ''' <summary>
    ''' Prüft, ob die Datei existiert (umschließende Anführungszeichen werden entfernt).
    ''' </summary>
    Friend Function isLegalScriptPath(path As String) As Boolean
        If String.IsNullOrWhiteSpace(path) Then
            Return False
        End If

        ' Surrounding quotes are removed only when both ends have one. Trim then strips every
        ' leading and trailing quote, so the string with quotes around C:\s\a.ps1 is checked as
        ' C:\s\a.ps1.
        Dim trimmedPath As String = path.Trim()

        Try
            ' Wenn vorhanden → nur die Anführungszeichen entfernen
            If trimmedPath.StartsWith("""") AndAlso trimmedPath.EndsWith("""") Then
                trimmedPath = trimmedPath.Trim(""""c)
            End If

            ' Dann Existenz prüfen
            Return File.Exists(trimmedPath)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The Static Random is created on the first call and reused, so quick calls do not share a
    ''' seed. The result lies in 0..max-1, and max 0 gives 0.
    ''' </summary>
    Public Function getRandom(ByVal max As Integer) As Integer
        Static Randomizer As New Random
        Return Randomizer.Next(0, max)
    End Function

    ''' <summary>
    ''' Maps a raw sensor value through the named curve in SensorKennLinie. An unknown name, an
    ''' empty curve or an error returns Digit unchanged. Values below the first point or at or above
    ''' the last take that point's value; values in between are interpolated linearly. The binary
    ''' search needs the points sorted by ascending Digit.
    ''' </summary>
    Friend Function getValuefromKennLinie(ByVal Name As String, ByVal Digit As Integer) As Single
        Try
            Dim Kennlinie As clSensorKennLinienListe = Nothing
            If Not SensorKennLinie.TryGetValue(Name, Kennlinie) Then
                Return Digit
            End If

            Dim Punkte As List(Of clSensorKennLinienPunkt) = Kennlinie.Items
            If Punkte.Count = 0 Then
                Return Digit
            End If

            If Digit < Punkte(0).Digit Then
                Return Punkte(0).Value
            End If

            Dim lastIndex As Integer = Punkte.Count - 1
            If Digit >= Punkte(lastIndex).Digit Then
                Return Punkte(lastIndex).Value
            End If

            ' Binärsuche
            Dim left As Integer = 0
            ' left is the start of a segment, so the last possible one ends at lastIndex. The loop
            ' finds the largest left whose Digit is not greater than the input.
            Dim right As Integer = lastIndex - 1

            While left < right
                Dim mid As Integer = (left + right) \ 2
                If Punkte(mid + 1).Digit <= Digit Then
                    left = mid + 1
                Else
                    right = mid
                End If
            End While

            Dim p1 = Punkte(left)
            Dim p2 = Punkte(left + 1)

            ' With points (0,0), (100,50) and (200,80) and Digit 150, the search ends at left 1,
            ' and the result is 50 + 50 * 30 / 100 = 65.
            Return p1.Value + (Digit - p1.Digit) * (p2.Value - p1.Value) / (p2.Digit - p1.Digit)

        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try

        Return Digit
    End Function


#Region "Formulare"
    Friend Sub Application_FadeIn()
        Try
            If Not IsNothing(public_frmMain) Then
                ' With no module form active yet, the house form is shown.
                If ActivMainForm Is Nothing Then ActivMainForm = public_frmHaus
                public_frmMain.Visible = True
                public_frmInfo.Visible = True
                ActivMainForm.Visible = True
                ApplicationBringToFront()
                ' A main form already fully opaque needs no fade, so the forms are only shown.
                If public_frmMain.Opacity = 1 Then Exit Sub
                ' Higher Speed means shorter ticks: Speed 20 gives 5 ms and Speed 1 gives 100 ms.
                m_TimerFadeIn.Interval = (20 - FormFade.Speed + 1) * 5
                m_TimerFadeCounter = 0
                m_TimerFadeIn.Start()
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub Application_FadeOut()
        Try
            If Not IsNothing(public_frmMain) Then
                ' A form already invisible by opacity needs no fade out.
                If public_frmMain.Opacity = 0 Then Exit Sub
                m_TimerFadeOut.Interval = (20 - FormFade.Speed + 1) * 5
                m_TimerFadeCounter = 0
                m_TimerFadeOut.Start()
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub m_TimerFadeIn_Tick(sender As Object, e As EventArgs) Handles m_TimerFadeIn.Tick
        Try
            ' "/" divides as floating point, so the counter climbs to 1 in Steps equal parts. With
            ' Steps 10, the ticks give 0, 0.1 up to 1.0, and the timer stops after the eleventh
            ' tick.
            Dim Value As Single = m_TimerFadeCounter / FormFade.Steps
            setLimit(Value, 0, 1)
            public_frmMain.Opacity = Value
            public_frmInfo.Opacity = Value
            ActivMainForm.Opacity = Value
            m_TimerFadeCounter += 1
            If frmStartup.Visible Then
                ' The startup form fades the opposite way and is hidden when the fade ends.
                frmStartup.Opacity = 1 - Value
            End If
            If m_TimerFadeCounter > FormFade.Steps Then
                m_TimerFadeIn.Stop()
                public_frmMain.Opacity = 1
                public_frmInfo.Opacity = 1
                ActivMainForm.Opacity = 1
                frmStartup.Hide()
            End If
            ' Called on every tick so that any screen-saver overlay is removed while the forms
            ' appear.
            setDisplayMode(eDisplayMode.NormalView)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    Private Sub m_TimerFadeOut_Tick(sender As Object, e As EventArgs) Handles m_TimerFadeOut.Tick
        Try
            ' The reverse of the fade in, going from 1 down to 0. Opacity stays at 0 after the
            ' forms are hidden, which lets the next fade in run.
            Dim Value As Single = (FormFade.Steps - m_TimerFadeCounter) / FormFade.Steps
            setLimit(Value, 0, 1)
            public_frmMain.Opacity = Value
            public_frmInfo.Opacity = Value
            ActivMainForm.Opacity = Value
            m_TimerFadeCounter += 1
            If m_TimerFadeCounter > FormFade.Steps Then
                m_TimerFadeOut.Stop()
                public_frmMain.Visible = False
                public_frmInfo.Visible = False
                ActivMainForm.Visible = False
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the user-editable settings on the house, heating, wiring-diagram and options forms on
    ''' or off. Forms that are Nothing are skipped.
    ''' </summary>
    Friend Sub setUserSetupEnabled(ByVal OnOff As Boolean)
        Try
            If Not IsNothing(public_frmHaus) Then
                With public_frmHaus
                    If isNewConfig Then
                        ' A new configuration selects the last settings button, otherwise the
                        ' first is selected. Only the last button depends on OnOff.
                        .rb_HausSettings(.rb_HausSettings.Count - 1).Value = True
                    Else
                        .rb_HausSettings(0).Value = True
                    End If
                    .rb_HausSettings(.rb_HausSettings.Count - 1).Enabled = OnOff
                End With
            End If

            If Not IsNothing(public_frmHeizung) Then
                With public_frmHeizung
                    .csUpDown_HeizTakt.Enabled = OnOff
                    .csUpDown_TempAIFaktor.Enabled = OnOff
                    .csUpDown_SonneAIFaktor.Enabled = OnOff
                    .csUpDown_VorhersageAIFaktor.Enabled = OnOff
                    .csUpDown_HeizStabGrenzTemp.Enabled = OnOff
                    .csUpDown_HeizStabTakt.Enabled = OnOff
                    .csUpDown_WasserDelta.Enabled = OnOff
                End With
            End If

            If Not IsNothing(public_frmSchaltplan) Then
                public_frmSchaltplan.csSchaltplanEditor.EditMode = OnOff
            End If

            If Not IsNothing(public_frmOption) Then
                With public_frmOption
                    ' The options form always returns to the user page, and the system page can be
                    ' chosen only when OnOff is True.
                    .rbOptionUser.Value = True
                    .rbOptionSystem.Enabled = OnOff
                    .csOnOff_GlobalSetupMode.Value = OnOff
                End With
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

#End Region

#Region "Dialogs"

    ''' <summary>
    ''' Adds Offset and clamps the result to 0..30000, so 29990 + 20 gives 30000 and 5 - 10 gives 0.
    ''' If the addition overflows, the exception comes before the assignment, and Var keeps its old
    ''' value.
    ''' </summary>
    Friend Sub Increase(ByRef Var As Integer, ByVal Offset As Integer)
        Try
            Var += Offset
            setLimit(Var, 0, 30000)
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub
#End Region

#Region "ApplicationStartup"

    Friend Sub checkApplicationFirstRun()
        Try
            Dim tmpReturn As String = modRegistry.readRegistryValue(Of String)("", "InstallPath", "")
            ' An empty InstallPath is taken as the first start on this system.
            If tmpReturn = "" Then
                ' ".." leaves the executable's file name, so Demo.reg is looked for in the
                ' executable's folder. Without that file, no question is asked.
                Dim demoFile As String = FileIO.FileSystem.CombinePath(Application.ExecutablePath, "..\Demo.reg")
                If FileIO.FileSystem.FileExists(demoFile) Then
                    Select Case MessageBox.Show("DalmeRex wird das erste mal auf diesem System gestartet, soll das Demo-Projekt geladen werden?", Application.ProductName, MessageBoxButtons.YesNoCancel)
                        Case DialogResult.Yes
                            Call modInit.setStartUpList("Lade Beispiel...", 1)
                            Call RegEditImport(demoFile)

                            ' Read again to see whether the import wrote InstallPath. If it is
                            ' still empty, the load counts as failed.
                            tmpReturn = modRegistry.readRegistryValue(Of String)("", "InstallPath", "")
                            If tmpReturn = "" Then
                                MessageBox.Show("Das Beispielprojekt konnte nicht geladen werden!", "Fehler", MessageBoxButtons.OK)
                            End If
                        Case DialogResult.No
                        ' Cancel ends the whole application at once; No continues without the
                        ' demo.
                        Case DialogResult.Cancel
                            End
                    End Select
                End If
            End If
        Catch ex As Exception
            Call storeException(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks only while ant is still None. A caller that passes the same variable for several uses
    ''' therefore asks once and reuses the answer.
    ''' </summary>
    Friend Sub queryChangeDialog(ByRef ant As DialogResult, comment As String)
        If ant = DialogResult.None Then
            ant = MessageBox.Show("Sensor/Aktor/Macro wird verwendet!" & vbCrLf & "=> " & comment & vbCrLf & "Sollen alle verwendeten Parameter in den neuen Namen umbenannt werden?", "Achtung", MessageBoxButtons.YesNoCancel)
        End If
    End Sub

#End Region

#Region "FormSize"
    ''' <summary>
    ''' The window layout: computed from the screen while AutoScreenSize is on (default), else the
    ''' sizes saved on the options page.
    ''' </summary>
    Friend Function getAppFormSize() As clAppFormSize
        Try
            If readRegistryValue(Of Boolean)("System", "AutoScreenSize", True) Then Return calc_DefaultAppFormSize()
            ' def only supplies the fallback for any size missing from the registry.
            Dim def As New clAppFormSize
            Return New clAppFormSize With {
                .TopHeight = readRegistryValue(Of Integer)("System", "ScreenSizeTop", def.TopHeight),
                .MiddleHeight = readRegistryValue(Of Integer)("System", "ScreenSizeMiddle", def.MiddleHeight),
                .BottomHeight = readRegistryValue(Of Integer)("System", "ScreenSizeBottom", def.BottomHeight),
                .Width = readRegistryValue(Of Integer)("System", "ScreenSizeWidth", def.Width)}
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return New clAppFormSize
    End Function

    ''' <summary>
    ''' Top strip and info bar keep their default heights, the module forms take the rest of the
    ''' working area.
    ''' </summary>
    Friend Function calc_DefaultAppFormSize() As clAppFormSize
        Dim ret As New clAppFormSize
        Try
            Dim wa As Rectangle = Screen.PrimaryScreen.WorkingArea
            ret.Width = wa.Width
            ' The middle height takes whatever remains. For example, a 1040-pixel working area
            ' with top 100 and bottom 40 leaves 900.
            ret.MiddleHeight = wa.Height - ret.TopHeight - ret.BottomHeight
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Applies AppFormSize to all forms.
    ''' </summary>
    Friend Sub setAppFormSize()
        setFormSize()
    End Sub
#End Region

#Region "Calendar"
    ''' <summary>
    ''' Takes the weekday chosen for holidays and shows on the options page which of holiday,
    ''' school holidays and vacation apply today.
    ''' </summary>
    Friend Sub setOptionFormFerienText()
        Try
            If public_frmOption Is Nothing Then Exit Sub
            With public_frmOption
                ' DayNames starts with Sunday; TimeProgHoliday counts from Montag = 0.
                Dim d As Integer = Array.IndexOf(Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DayNames, .cbo_TimeProgHolliday.Text)
                ' For example, Monday at index 1 gives (1 + 6) Mod 7 = 0, and Sunday at index 0
                ' gives 6. A text not found in DayNames leaves TimeProgHoliday unchanged.
                If d >= 0 Then TimeProgHoliday = (d + 6) Mod 7

                Dim lst As New List(Of String)
                ' Each entry is listed only when it applies today and its switch is on. If none is
                ' listed, the label is cleared.
                If Feiertag And FeiertagOnOff Then lst.Add("Feiertag")
                If Ferien And FerienOnOff Then lst.Add("Schulferien")
                If Urlaub And UrlaubOnOff Then lst.Add("Urlaub")
                .lab_FerienInfo.Text = If(lst.Count = 0, "", $"Heute: {String.Join(", ", lst)} (Zeitprogramm wie {.cbo_TimeProgHolliday.Text})")
            End With
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Shows the display mode through frmDummy over the whole screen: half transparent or full
    ''' screen saver, black for monitor off; the normal view hides it again.
    ''' </summary>
    Friend Sub setDisplayMode(Mode As eDisplayMode)
        Try
            ' The mode is stored before the overlay form is touched, so it is kept even if showing
            ' the form fails.
            ScreenSaver.Mode = Mode
            ' Uses public_frmDummy when it is set, otherwise the default frmDummy instance.
            Dim frm As frmDummy = If(public_frmDummy, My.Forms.frmDummy)
            Select Case Mode
                Case eDisplayMode.NormalView
                    frm.Opacity = 0
                    frm.Hide()
                Case eDisplayMode.ScreenSaverTransparent
                    frm.Opacity = 0.5
                    frm.Show()
                    frm.BringToFront()
                Case eDisplayMode.ScreenSaverFull, eDisplayMode.MonitorOff
                    frm.Opacity = 1
                    frm.Show()
                    frm.BringToFront()
            End Select
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

End Module
