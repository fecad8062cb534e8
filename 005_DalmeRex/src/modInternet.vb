' Checks and repairs the Windows firewall and HTTP URL reservations that the program's web ports
' need, and offers network helpers for addresses, DNS, reachability, ping and DNS flushing. It
' also asks a public holiday service whether today is a holiday and asks a reverse-geocoding
' service for a place at given coordinates. The check reads the rule with netsh and the URL
' reservations through readRegistryUrlAcls. If either is missing, the user can agree to run a
' batch script with administrator rights that deletes and re-adds both. Holiday lookup first turns
' a province name into its code, then checks that code against the current year's entries.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports Newtonsoft.Json

Public Module modInternet

    ''' <summary>
    ''' Win32 call that fills lpSFlags with InetConnState bits and returns False when the system
    ''' reports no connection at all.
    ''' </summary>
    Private Declare Function InternetGetConnectedState Lib "wininet.dll" (ByRef lpSFlags As Int32, ByVal dwReserved As Int32) As Boolean

    ''' <summary>
    ''' Bit values tested with And against the flags returned by InternetGetConnectedState, so
    ''' several can be set at once.
    ''' </summary>
    Private Enum InetConnState As Int32
        Modem = 1
        Lan = 2
        Proxy = 4
        Ras = 16
        Offline = 32
    End Enum

    Public Property showFireWallWarning As Boolean = True
    Private Property FireWallUdpRule As String = "DalmeRexUdpServer"
    Private Property FireWallHttpRule As String = "DalmeRexWebServer"

    ''' <summary>
    ''' Evaluated once when the module is initialised, so later changes to the two global ports are
    ''' not seen by the firewall and URL reservation checks.
    ''' </summary>
    Private Property FireWallHttpPorts As Integer() = {CommonTools.modGlobal.WebPort, CommonTools.modGlobal.WifiPort}

    Structure sWifiRequest
        Public Property Protocol As String
        Public Property Host As String
        Public Property Query As String
    End Structure

    ''' <summary>
    ''' Returns True when both the firewall rule and the URL reservations cover every port, or once
    ''' the user has agreed to renew them; a demo licence skips all checks and returns False.
    ''' </summary>
    Friend Function checkFireWallPorts() As Boolean

        Try

            If modSecurity.License.Mode = eLicenseMode.Demo Then
                Return False
            End If

            Dim pRes As Boolean = isFireWallPortOpen(FireWallHttpRule, "tcp", FireWallHttpPorts)
            Dim uRes As Boolean = isUrlAcl(FireWallHttpPorts)

            ' Both checks always run; the dialog appears if either one fails.
            If Not (pRes And uRes) Then

                ' Moves the startup window behind so the message box is not hidden beneath it.
                frmStartup.SendToBack()

                ' When the registry switch is off, no dialog appears and the method falls through
                ' to return True without changing anything.
                showFireWallWarning = modRegistry.readRegistryValue(Of Boolean)("System", "showFireWallWarning", True)

                If showFireWallWarning Then
                    Dim Res As DialogResult = MessageBox.Show("Die aktuelle Firewall-Einstellungen verhindern Zugriffeauf den Webserver von anderen Computern. Um alle Funktionen zu nutzen muss diese Einstellung geändert werden." & vbNewLine & "Soll ich das jetzt für Sie tun? (Administrator-Rechte notwendig)", "Achtung", MessageBoxButtons.YesNo, MessageBoxIcon.Error)
                    If Res = DialogResult.Yes Then
                        ' The ports are not checked again after the script has run, so True here
                        ' only means the user agreed.
                        RenewFireWallRule()
                    Else
                        ' Only updates the in-memory flag; the registry value read above is left
                        ' as it was.
                        showFireWallWarning = False
                        Return False
                    End If
                End If
            End If

            Return True

        Catch ex As Exception
            storeException(ex, "From: modInternet.checkFireWallPorts()")
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Holds one rule block parsed from netsh output; every field except the ports stays as the
    ''' text netsh printed.
    ''' </summary>
    Private Structure sFireWallRule
        Public Property Name As String
        Public Property Aktiv As String
        Public Property Direction As String
        Public Property Protocol As String
        Public Property LocalPorts As Integer()
        Public Property Action As String
    End Structure

    ''' <summary>
    ''' Runs netsh to list inbound rules with the given name and returns True if any parsed rule
    ''' lists every requested port; Protocol is not used in the query or the match.
    ''' </summary>
    Private Function isFireWallPortOpen(RuleName As String, Protocol As String, Ports As Integer()) As Boolean

        Dim bExists As Boolean = False

        Try

            ' ProcessStartInfo ohne Konsolenfenster
            Dim psi As New ProcessStartInfo() With {
                .FileName = $"{Environment.SystemDirectory}\netsh.exe",
                .Arguments = $"advfirewall firewall show rule dir=in name={RuleName}",
                .UseShellExecute = False,
                .CreateNoWindow = True,
                .RedirectStandardOutput = True,
                .RedirectStandardError = True
            }

            Dim proc As Process = Process.Start(psi)
            Dim reader As StreamReader = proc.StandardOutput
            ' Waits for netsh to finish and then reads the redirected output line by line.
            proc.WaitForExit()

            ' Parse-Logik für netsh advfirewall-Ausgabe
            Dim rules As New List(Of sFireWallRule)()
            Dim current As New sFireWallRule()

            While Not reader.EndOfStream
                Dim line As String = reader.ReadLine()

                If String.IsNullOrEmpty(line) Then Continue While

                ' Splits at the first colon only, so a value that contains a colon is kept whole.
                Dim parts As String() = line.Split({":"c}, 2)

                If parts.Length = 2 Then
                    ' Both English and German labels are matched, so the parse works with either
                    ' language of netsh output.
                    Dim key As String = parts(0).Trim().ToLowerInvariant
                    Dim value As String = parts(1).Trim()

                    Select Case key
                        Case "rule name", "regelname"
                            current.Name = value
                        Case "enabled", "aktiviert"
                            current.Aktiv = value
                        Case "direction", "richtung"
                            current.Direction = value
                        Case "protocol", "protokoll"
                            current.Protocol = value
                        Case "localport", "lokaler port"
                            ' A port list such as "8080, 8081" becomes {8080, 8081}; text that is
                            ' not a number makes Integer.Parse throw, and the catch then returns
                            ' False.
                            current.LocalPorts = value.Split(","c).Select(Function(p) Integer.Parse(p.Trim())).ToArray()
                        Case "action", "aktion"
                            current.Action = value
                            ' The action line closes a rule block: the rule is stored and the
                            ' following keys fill a new one, so a block with no action line is
                            ' never added.
                            rules.Add(current)
                            current = New sFireWallRule()
                    End Select
                End If
            End While

            ' Prozess und Reader explizit schließen
            proc.Close()
            reader.Close()

            ' Example: ports {8080, 8081} match a rule with LocalPorts {8080, 8081, 9000}, but not
            ' one with only {8080}.
            bExists = rules.Any(Function(rule As sFireWallRule) rule.LocalPorts IsNot Nothing AndAlso
                                                            Ports.All(Function(port As Integer) rule.LocalPorts.Contains(port)))

        Catch ex As Exception
            storeException(ex, "From: modInternet.isFireWallPortOpen()")
            Return False
        End Try

        Return bExists

    End Function

    Private Function isUrlAcl(ports As Integer()) As Boolean

        Try
            Dim urlACLs As String() = readRegistryUrlAcls()
            Dim ports_defined As New List(Of Integer)

            For Each urlACL As String In urlACLs
                Dim parts As String() = urlACL.Split("/"c)
                If parts.Length > 2 Then
                    If parts(2).StartsWith("+:") AndAlso parts(3) = "" Then
                        ' Val returns a Double, which is converted when stored in the Integer
                        ' list.
                        ports_defined.Add(Val(parts(2).Replace("+:", "")))
                    End If
                End If
            Next

            For Each port As Integer In ports
                If Not ports_defined.Contains(port) Then
                    Return False
                End If
            Next

            Return True
        Catch ex As Exception
            storeException(ex, "From: modInternet.isUrlAcl()")
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Puts the delete and add commands into one script, so the user gets a single elevation
    ''' prompt; deleting first stops the add from creating a duplicate rule.
    ''' </summary>
    Friend Sub RenewFireWallRule()

        Try
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine(getDeleteFireWallRuleString)
            sb.AppendLine(getAddFireWallRuleString)

            executeAdminCmd(sb.ToString)

        Catch ex As Exception
            storeException(ex, "From: modInternet.RenewFireWallRule()")
        End Try

    End Sub

    ''' <summary>
    ''' Removes the rules and reservations, returning True only if the elevated script exits with
    ''' code 0.
    ''' </summary>
    Friend Function deleteFireWallRule() As Boolean

        Try
            Return executeAdminCmd(getDeleteFireWallRuleString)
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds one inbound TCP allow rule for all ports, for example localport=8080,8081, plus one
    ''' URL reservation per port for the current domain user.
    ''' </summary>
    Private Function getAddFireWallRuleString() As String

        Dim sb As New System.Text.StringBuilder
        ' On an exception the commands collected so far are still returned.
        Try
            Dim domainAndUserName As String = $"{Environment.UserDomainName}\{Environment.UserName}"
            Dim ports As String = String.Join(",", FireWallHttpPorts)

            sb.AppendLine($"netsh advfirewall firewall add rule name=""{FireWallHttpRule}"" dir=in action=allow protocol=TCP localport={ports}")

            If FireWallHttpPorts IsNot Nothing AndAlso FireWallHttpPorts.Length > 0 Then
                For Each port As Integer In FireWallHttpPorts
                    sb.AppendLine($"netsh http add urlacl url={CommonTools.modGlobal.WebProtocol}://{CommonTools.modGlobal.Prefix}:{port}/ user=""{domainAndUserName}""")
                Next
            End If

        Catch ex As Exception
            storeException(ex, "From: modInternet.getAddFireWallRuleString()")
        End Try

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Deletes the HTTP and UDP rules by name and, for each port, all four reservation forms (http
    ''' or https, with * or +), so whichever form was registered is removed.
    ''' </summary>
    Private Function getDeleteFireWallRuleString() As String

        Dim sb As New System.Text.StringBuilder
        Try

            sb.AppendLine($"netsh advfirewall firewall delete rule name=""{FireWallHttpRule}""")
            sb.AppendLine($"netsh advfirewall firewall delete rule name=""{FireWallUdpRule}""")

            For Each port As Integer In FireWallHttpPorts
                sb.AppendLine($"netsh http delete urlacl url=http://*:{port}/")
                sb.AppendLine($"netsh http delete urlacl url=http://+:{port}/")
                sb.AppendLine($"netsh http delete urlacl url=https://*:{port}/")
                sb.AppendLine($"netsh http delete urlacl url=https://+:{port}/")
            Next

        Catch ex As Exception
            storeException(ex, "From: modInternet.getDeleteFireWallRuleString()")
        End Try

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Writes cmd to a fixed batch file in the temp folder, runs it elevated and waits; returns
    ''' True only on exit code 0, and shows errors in a message box instead of storing them.
    ''' </summary>
    Private Function executeAdminCmd(cmd As String) As Boolean

        ' Temporäre Datei erstellen
        Dim tempPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "smscript.bat")
        Try
            ' Skriptinhalt in die temporäre Datei schreiben
            Using writer As New StreamWriter(tempPath)
                ' The commands end with a newline from AppendLine, so the appended pause runs on
                ' its own line and keeps the console window open for the user.
                writer.Write(cmd)
                writer.Write("pause")
            End Using

            ' ProcessStartInfo konfigurieren, um mit erhöhten Rechten auszuführen
            Dim startInfo As New ProcessStartInfo() With {
                .FileName = tempPath,
                .Verb = "runas", ' Startet die Datei mit Administratorrechten
                .UseShellExecute = True
            }

            ' Prozess starten und warten, bis er beendet ist
            Using proc As Process = Process.Start(startInfo)
                proc.WaitForExit()

                ' Optional: Exit-Code prüfen, um festzustellen, ob Ausführung erfolgreich war
                If proc.ExitCode <> 0 Then
                    MessageBox.Show($"Fehler beim Ausführen des Skripts: ExitCode {proc.ExitCode}")
                    Return False
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show($"Ausnahme beim Ausführen des Skripts: {ex.Message}")
            Return False
        Finally
            ' Temporäre Datei löschen, um Aufräumen zu gewährleisten
            If IO.File.Exists(tempPath) Then
                IO.File.Delete(tempPath)
            End If
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Resolves Host, or the local machine name when Host is empty, and returns its first IPv4
    ''' address; returns Nothing when there is none or when resolution fails.
    ''' </summary>
    Public Function getIPAddress(Optional Host As String = "") As IPAddress

        Try

            If Host = "" Then
                Host = Dns.GetHostName()
            End If

            ' Get the first IPv4 address
            Return Dns.GetHostAddresses(Host) _
                .FirstOrDefault(Function(addr As IPAddress) addr.AddressFamily = AddressFamily.InterNetwork)

        Catch
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Same lookup as getIPAddress but keeps every IPv4 address; failures are stored and give an
    ''' empty list, never Nothing.
    ''' </summary>
    Public Function getIPAddresses(Optional Host As String = "") As List(Of IPAddress)

        Dim IpAdds As New List(Of IPAddress)

        Try
            If Host = "" Then
                Host = Dns.GetHostName()
            End If

            ' Get all IP addresses for the host
            Dim hostAddresses As IPAddress() = Dns.GetHostAddresses(Host)
            If hostAddresses IsNot Nothing Then
                For Each item As IPAddress In hostAddresses
                    If item.AddressFamily = AddressFamily.InterNetwork Then
                        IpAdds.Add(item)
                    End If
                Next
            End If

        Catch ex As Exception
            storeException(ex, "From: modInternet.getIPAddresses()")
        End Try

        Return IpAdds

    End Function

    ''' <summary>
    ''' Returns the DNS suffix of the first Ethernet interface that is up and has one, with a dot in
    ''' front (suffix "lan" gives ".lan"), or an empty string when no interface qualifies.
    ''' </summary>
    Public Function getDnsSuffix() As String

        Try
            For Each ni As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                ' Tun, Loopback, etc. could cause issues so we only bother with Ethernet devices
                ' You could also filter here for only wireless devices, just change
                ' NetworkInterfaceType.Ethernet to NetworkInterfaceType.Wireless80211 below.
                If ni.NetworkInterfaceType = NetworkInterfaceType.Ethernet AndAlso ni.OperationalStatus = OperationalStatus.Up Then
                    Dim ipProperties As IPInterfaceProperties = ni.GetIPProperties()
                    If ipProperties.DnsSuffix <> "" Then
                        Return "." & ipProperties.DnsSuffix
                    End If
                End If
            Next
        Catch ex As Exception
            storeException(ex, "From: modInternet.getDnsSuffix()")
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Reports True when the connection flags contain Lan, Modem, Proxy or Ras; a failed call or an
    ''' exception gives False.
    ''' </summary>
    Public Function isInternetAvailable() As Boolean

        Try

            isInternetAvailable = False

            Dim Flags As Int32

            If InternetGetConnectedState(Flags, 0) Then
                ' Lan is tested first, so flags 34 (Lan plus Offline) still give True; Offline
                ' only decides the result when none of the other four bits is set.
                If ((Flags And InetConnState.Lan) <> 0) Then
                    isInternetAvailable = True
                ElseIf ((Flags And InetConnState.Modem) <> 0) Then
                    isInternetAvailable = True
                ElseIf ((Flags And InetConnState.Proxy) <> 0) Then
                    isInternetAvailable = True
                ElseIf ((Flags And InetConnState.Ras) <> 0) Then
                    isInternetAvailable = True
                ElseIf ((Flags And InetConnState.Offline) <> 0) Then
                    isInternetAvailable = False
                Else
                    isInternetAvailable = False
                End If
            End If
        Catch
        End Try

        Return isInternetAvailable

    End Function

    ''' <summary>
    ''' Runs ipconfig /flushdns without a window and returns True only when it exits with code 0.
    ''' </summary>
    Public Function flushDnsCache() As Boolean

        Try
            Dim Proc As New Process()
            Proc.StartInfo = New ProcessStartInfo("ipconfig", "/flushdns") With {
            .RedirectStandardOutput = False,
            .UseShellExecute = False,
            .CreateNoWindow = True
            }
            Proc.Start()
            Proc.WaitForExit()

            ' Optional: Überprüfung des Exit-Codes, falls erforderlich
            Dim exitCode As Integer = Proc.ExitCode
            Proc.Close()

            If exitCode = 0 Then
                Return True
            End If

        Catch ex As Exception
            storeException(ex, "From: modInternet.flushDnsCache()")
        End Try

        Return False

    End Function

    ' OpenHolidayAPI: Open Source API for up-to-date worldwide school and public holiday data in easy to digest JSON format.
    ' https://www.openholidaysapi.org/en/
    Public Enum eHolidayType
        PublicHolidays
        SchoolHolidays
    End Enum

    ''' <summary>
    ''' A language and text pair used for the localised names the holiday service returns;
    ''' Newtonsoft matches the JSON keys to these lowercase property names.
    ''' </summary>
    Public Class clName
        Property language As String
        Property text As String
    End Class

    Public Class clSubdivision
        Property code As String
        Property shortName As String
    End Class

    ''' <summary>
    ''' Shape of one holiday entry; the dates stay as yyyy-MM-dd strings and are parsed later by
    ''' getDateFromString.
    ''' </summary>
    Public Class clHoliday
        Property id As String
        Property startDate As String
        Property endDate As String
        Property type As String
        Property name As clName()
        Property nationwide As Boolean
        Property subdivisions As clSubdivision()
    End Class

#Disable Warning IDE1006 ' Annahmestil
    Public Class clCountries
        Property isoCode As String
        Property name As clName()
        Property officialLanguages As String()
    End Class

    Public Class clChild
        Property code As String
        Property isoCode As String
        Property shortName As String
        Property category As clName()
        Property name As clName()
        Property officialLanguages As String()
    End Class

    ''' <summary>
    ''' Shape of one subdivision entry; getProvinceIsoCode uses only name and isoCode.
    ''' </summary>
    Public Class clSubdivisions
        Property code As String
        Property isoCode As String
        Property shortName As String
        Property category As clName()
        Property name As clName()
        Property officialLanguages As String()
        Property children As clChild()
    End Class
#Enable Warning IDE1006 ' Annahmestil

    ''' <summary>
    ''' Declared without a type, so it is an Object; the same value is sent as both the country code
    ''' and the language code in the holiday queries.
    ''' </summary>
    Private Property Country = "DE"

    ''' <summary>
    ''' Base addresses of the holiday and the reverse-geocoding service; registry System\HolidayHost
    ''' and System\GeoCodingHost.
    ''' </summary>
    Friend ReadOnly Property HolidayHost As String
        Get
            ' The registry is read on every access; a trailing slash is trimmed so that appending
            ' "/Subdivisions" or "/reverse" does not create a double slash.
            Return readRegistryValue("System", "HolidayHost", "https://openholidaysapi.org").TrimEnd("/"c)
        End Get
    End Property
    Friend ReadOnly Property GeoCodingHost As String
        Get
            Return readRegistryValue("System", "GeoCodingHost", "https://nominatim.openstreetmap.org").TrimEnd("/"c)
        End Get
    End Property

    ''' <summary>
    ''' Parses yyyy-MM-dd into an OLE Automation date, a day count with no fraction for date-only
    ''' input; text that does not match gives 0.
    ''' </summary>
    Private Function getDateFromString(strDate As String) As Double
        Try
            ' Definieren Sie das Format für "yyyy-MM-dd"
            Dim dateFormat As String = "yyyy-MM-dd"
            Dim culture As CultureInfo = CultureInfo.InvariantCulture ' Verwende InvariantCulture, um regionale Einstellungen zu vermeiden

            ' Parse das Datum
            Dim parsedDate As DateTime = DateTime.ParseExact(strDate, dateFormat, culture)

            Return parsedDate.ToOADate
        Catch ex As Exception
            storeException(ex)
        End Try
        Return 0
    End Function

    Private Function isNowInDate(startDate As String, endDate As String) As Boolean
        Try
            Dim myStartDate As Double = getDateFromString(startDate)
            Dim myEndDate As Double = getDateFromString(endDate)
            ' Math.Floor drops the time of day, so the end date counts as a full day: with start
            ' 45000 and end 45002, a value of 45002.6 floors to 45002 and is inside the range.
            Dim today As Double = (Now).ToOADate
            today = Math.Floor(today)
            ' If either date fails to parse it becomes 0, so a bad start date makes the range open
            ' from the earliest day, and a bad end date makes it always False.
            If today >= myStartDate AndAlso today <= myEndDate Then
                Return True
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

    Friend Function isHoliday() As Boolean
        ' Each value is ANDed with its on/off switch and the three results are ORed, so one
        ' active, switched-on source is enough.
        Return (Feiertag And FeiertagOnOff) Or (Ferien And FerienOnOff) Or (Urlaub And UrlaubOnOff)
    End Function

    ''' <summary>
    ''' Returns the round trip in milliseconds, or -1 when the reply is not Success or the ping
    ''' throws.
    ''' </summary>
    Public Async Function getPingTimeAsync(IP As String, Optional Timeout As Integer = 1000) As Task(Of Long)
        Try
            Using pinger As New Ping
                Dim response As PingReply = Await pinger.SendPingAsync(IP, Timeout)

                If response.Status = IPStatus.Success Then
                    Return response.RoundtripTime
                End If
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
        Return -1

    End Function

    ''' <summary>
    ''' Asks the holiday service for the country's subdivisions and returns the isoCode of the first
    ''' one whose localised name equals Province, ignoring case; returns an empty string when
    ''' nothing matches or the request fails.
    ''' </summary>
    Private Async Function getProvinceIsoCode(Province As String) As Task(Of String)

        Try
            ' Erstellen Sie eine neue Instanz von HttpClient
            Using client As New HttpClient()

                ' Die URL, von der Sie die Daten abrufen möchten
                Dim url As String = $"{HolidayHost}/Subdivisions/" +
                                        $"?countryIsoCode={Country}" +
                                        $"&languageIsoCode={Country}"
                ' Senden Sie einen GET-Request und erhalten Sie die Antwort
                Dim response As String = Await client.GetStringAsync(url)

                ' Die Daten als String erhalten
                Dim jsonData As String = response.ToString
                If jsonData IsNot Nothing Then
                    ' Newtonsoft maps the JSON array onto clSubdivisions, ignoring fields not
                    ' declared there.
                    Dim provinces As List(Of clSubdivisions) =
                        JsonConvert.DeserializeObject(Of List(Of clSubdivisions))(jsonData)
                    For Each subdivision As clSubdivisions In provinces
                        For Each name As clName In subdivision.name

                            If name.text.ToLower = Province.ToLower Then
                                Return subdivision.isoCode
                            End If
                        Next
                    Next
                End If

            End Using

        Catch ex As Exception
            storeException(ex)
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Returns True when one of this year's holidays of the given type covers today and is either
    ''' nationwide or lists the province code found by getProvinceIsoCode.
    ''' </summary>
    Friend Async Function isHoliday(Province As String, HolidayType As eHolidayType) As Task(Of Boolean)

        Try
            Dim ProvinceCode = Await getProvinceIsoCode(Province)

            ' Erstellen Sie eine neue Instanz von HttpClient
            Using client As New HttpClient()

                ' Die URL, von der Sie die Daten abrufen möchten
                Dim url As String = $"{HolidayHost}/{HolidayType}/" +
                                        $"?countryIsoCode={Country}" +
                                        $"&languageIsoCode={Country}" +
                                        $"&subdivisionCode={ProvinceCode}" +
                                        $"&validFrom={Year(Now)}-01-01" +
                                        $"&validTo={Year(Now)}-12-31"
                ' Senden Sie einen GET-Request und erhalten Sie die Antwort
                Dim response As String = Await client.GetStringAsync(url)

                ' Die Daten als String erhalten
                Dim jsonData As String = response.ToString
                If jsonData IsNot Nothing Then
                    Dim holidays As List(Of clHoliday) = JsonConvert.DeserializeObject(Of List(Of clHoliday))(jsonData)
                    For Each holidayDate As clHoliday In holidays

                        ' Prüfen, ob der Feiertag jetzt aktuell ist
                        If isNowInDate(holidayDate.startDate, holidayDate.endDate) Then

                            If holidayDate.nationwide Then
                                Return True
                            Else
                                If holidayDate.subdivisions IsNot Nothing Then
                                    For Each city As clSubdivision In holidayDate.subdivisions
                                        ' If the province was not found, ProvinceCode is empty, so
                                        ' only nationwide entries can give True.
                                        If city.code = ProvinceCode Then
                                            Return True
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next

                End If


            End Using

        Catch ex As Exception
            storeException(ex)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Address part of a reverse-geocoding reply; the JsonProperty attribute maps the hyphenated
    ''' JSON key, which is not a valid identifier, onto StateCode.
    ''' </summary>
    Public Class clGeoAddress
        Property road As String
        Property suburb As String
        Property village As String
        Property town As String
        Property county As String
        Property state As String
        <Newtonsoft.Json.JsonProperty("ISO3166-2-lvl4")>
        Property StateCode As String
        Property postcode As String
        Property country As String
        Property country_code As String
    End Class

    Public Class clGeoLocation
        Property place_id As Integer
        Property licence As String
        Property osm_type As String
        Property osm_id As Long
        Property lat As String
        Property lon As String
        Property category As String
        Property type As String
        Property place_rank As Integer
        Property importance As Double
        Property addresstype As String
        Property name As String
        Property display_name As String
        Property address As clGeoAddress
        Property boundingbox As String()
        ''' <summary>
        ''' Brackets are needed because Error is a Visual Basic keyword.
        ''' </summary>
        Property [error] As String
    End Class

    ''' <summary>
    ''' Reverse-geocodes a position into a clGeoLocation, or returns Nothing when both coordinates
    ''' are exactly 0 or the request fails.
    ''' </summary>
    Public Async Function GetCityFromCoordinatesAsync(lat As Double, lon As Double) As Task(Of clGeoLocation)

        Try
            If lat = 0.0 And lon = 0.0 Then
                Return Nothing
            End If

            Dim zoomLevel As Integer = 18
            ' InvariantCulture writes decimals with a point, so 52.5 becomes "52.5" and not "52,5"
            ' under a German locale; zoom 18 asks for the most detailed address level the query
            ' allows.
            Dim url As String = String.Format(CultureInfo.InvariantCulture, "{3}/reverse?format=jsonv2&lat={0}&lon={1}&zoom={2}", lat, lon, zoomLevel, GeoCodingHost)

            Using client As New HttpClient()
                ' A fixed User-Agent header goes with each request, since a new HttpClient is
                ' created for every call.
                client.DefaultRequestHeaders.Add("User-Agent", "PhotoLibraryApp/1.0")
                Dim response As String = Await client.GetStringAsync(url)
                Return JsonConvert.DeserializeObject(Of clGeoLocation)(response)
            End Using

        Catch ex As Exception
            storeException(ex)
        End Try

        Return Nothing

    End Function

End Module
