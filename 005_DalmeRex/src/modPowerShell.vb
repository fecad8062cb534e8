' Builds the text of a sample PowerShell script that polls a device's HTTP API for its power state
' and reports each change to a local endpoint. getDefaultScript puts the system block from
' getSystemScriptFunction first, then appends the user loop. That loop relies on $Interval and
' sendDeviceState from the system block. Both functions pass any exception to storeException and
' return an empty string instead of throwing.
Imports CommonTools

Module modPowerShell
    ''' <summary>
    ''' génère un script sample de tv-power_state PS1
    ''' </summary>
    Public Function getDefaultScript() As String
        Try
            Dim sb As New System.Text.StringBuilder()
            ' The system block must come first because PowerShell runs the script top to bottom,
            ' and the loop below calls sendDeviceState and sleeps for $Interval, both of which are
            ' defined only there.
            sb.Append(getSystemScriptFunction())
            sb.AppendLine("# ===== <Benutzer-Configuration> =====")
            sb.AppendLine("$DeviceApiURL = ""http://192.168.178.65:8001/api/v2/"" # API-Aufruf des Gerätes")
            ' Starting at $null makes the first comparison in the loop count as a change, since
            ' neither $true nor $false equals $null, so the initial state is always sent once.
            sb.AppendLine("$LastState = $null") ' DO NOT REMOVE, NEEDED FOR PS1 FUNCTION
            sb.AppendLine("# ===== </Benutzer-Configuration> =====")
            sb.AppendLine()
            sb.AppendLine("# ----- <Benutzer-Funktionen> ----- ")
            sb.AppendLine("while ($true) {")
            sb.AppendLine("    try {")
            sb.AppendLine("        $Response = Invoke-RestMethod `")
            sb.AppendLine("            -Uri $DeviceApiURL `")
            sb.AppendLine("            -TimeoutSec 1")
            sb.AppendLine()
            sb.AppendLine("        $PowerState = $Response.device.PowerState")
            sb.AppendLine()
            sb.AppendLine("        # Samsung liefert z.B. ""on"" oder ""standby""")
            ' Every value other than "on", including a missing property, yields $false.
            sb.AppendLine("        $State = ($PowerState -eq ""on"")")
            sb.AppendLine()
            sb.AppendLine("    }")
            sb.AppendLine("    catch {")
            ' A failed request or a reply slower than the one-second timeout lands here and is
            ' reported as off.
            sb.AppendLine("        # TV nicht mehr erreichbar -> ausgeschaltet")
            sb.AppendLine("        $State = $false")
            sb.AppendLine("    }")
            sb.AppendLine()
            sb.AppendLine("    # Nur bei einer Änderung reagieren")
            ' Posting only on a change keeps the script from sending the same state every
            ' $Interval seconds.
            sb.AppendLine("    if ($State -ne $LastState) {")
            sb.AppendLine("        $LastState = $State")
            sb.AppendLine("        ")
            sb.AppendLine("        if ($State) {")
            sb.AppendLine("            Write-Host ""$(Get-Date -Format 'HH:mm:ss')  TV EIN""")
            sb.AppendLine("        } else {")
            sb.AppendLine("            Write-Host ""$(Get-Date -Format 'HH:mm:ss')  TV AUS""")
            sb.AppendLine("        }")
            sb.AppendLine("        ")
            sb.AppendLine("        sendDeviceState $State")
            sb.AppendLine("    }")
            sb.AppendLine()
            sb.AppendLine("    Start-Sleep -Seconds $Interval")
            sb.AppendLine("}")
            sb.AppendLine("# ----- </Benutzer-Funktionen> ----- ")
            Return sb.ToString()

        Catch ex As Exception
            storeException(ex, Nothing)
            Return ""
        End Try
    End Function

    Private Function getSystemScriptFunction() As String
        Try
            Dim strb As New System.Text.StringBuilder()
            strb.AppendLine("# ===== <System-Configuration> =====")
            ' These values go into the JSON body that sendDeviceState posts, so $ObjectName must
            ' match the sensor name on the receiving side.
            strb.AppendLine("$ObjectType = ""Digital""         # mögliche Werte: Digital, Analog")
            strb.AppendLine("$ObjectName = ""TVStatus""        # Name des Sensors in DalmeRex")
            strb.AppendLine("$Interval = 2")
            strb.AppendLine("# ===== </System-Configuration>=====")
            strb.AppendLine()
            strb.AppendLine("# ----- <System-Funktionen> ----- ")
            ' Errors while posting are only printed, so a failed send never stops the caller's
            ' endpless loop.
            strb.AppendLine("function sendDeviceState($State) {")
            strb.AppendLine("    $Body = @{")
            strb.AppendLine("        Device = ""External""")
            strb.AppendLine("        ObjectType = $ObjectType")
            strb.AppendLine("        ObjectName = $ObjectName")
            strb.AppendLine("        State = $State")
            strb.AppendLine("    } | ConvertTo-Json")
            strb.AppendLine()
            strb.AppendLine("    try {")
            strb.AppendLine("        Invoke-RestMethod `")
            ' WifiPort is inserted when the script text is generated, not when it runs, so a later
            ' port change needs a regenerated script; doubled quotes become literal quotes in the
            ' output.
            strb.AppendLine($"            -Uri ""http://localhost:{WifiPort}/api"" `")
            strb.AppendLine("            -Method Post `")
            strb.AppendLine("            -ContentType ""application/json"" `")
            strb.AppendLine("            -Body $Body `")
            strb.AppendLine("            -TimeoutSec 2")
            strb.AppendLine()
            strb.AppendLine("        Write-Host ""$(Get-Date -Format 'HH:mm:ss')  Status gesendet: $State""")
            strb.AppendLine("    }")
            strb.AppendLine("    catch {")
            strb.AppendLine("        Write-Host ""$(Get-Date -Format 'HH:mm:ss')  Fehler beim Senden: $($_.Exception.Message)""")
            strb.AppendLine("    }")
            strb.AppendLine("}")
            strb.AppendLine("# ----- </System-Funktionen> ----- ")
            strb.AppendLine()
            Return strb.ToString()

        Catch ex As Exception
            storeException(ex, Nothing)
            Return ""
        End Try
    End Function

End Module
