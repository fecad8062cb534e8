Imports System.Net.Sockets
Imports System.Net
Imports System.Collections.Concurrent
Imports CommonTools

Module modUDPServer
    ''' <summary>
    ''' Shared socket: created by startUDPserver and cleared by stopUDPserver, while the receive
    ''' loop compares its own listener against it to tell whether the server is still the one it was
    ''' started for.
    ''' </summary>
    Private Property udpClient As UdpClient

    ''' <summary>
    ''' Maps an IP address in text form to its short hostname; only successful lookups are stored.
    ''' </summary>
    Private ReadOnly Property HostNameCache As ConcurrentDictionary(Of String, String) = New ConcurrentDictionary(Of String, String)

    Friend Sub startUDPserver()
        Try
            ' An existing client is reused, so UDPPort is bound only once until stopUDPserver
            ' clears it.
            If udpClient Is Nothing Then
                udpClient = New UdpClient(UDPPort)
            End If
            ' Asynchrones Empfangen starten
            StartListeningAsync(udpClient)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Friend Sub stopUDPserver()
        Try
            ' Closing the socket ends the pending ReceiveAsync with an exception, and clearing the
            ' field makes the listener no longer match udpClient, so the loop does not restart.
            udpClient.Close()
            udpClient = Nothing
            ' Entferne alle Elemente aus der Liste
            SpeechRecognizer.Clear()
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub
    Friend Function GetClientHostname(ipAddress As IPAddress) As String
        Dim hostname As String = "Unbekannt"

        Try
            ' Passing Nothing as the out argument only tests for presence; the value is read
            ' through the indexer on the next line.
            If HostNameCache.TryGetValue(ipAddress.ToString(), Nothing) Then
                hostname = HostNameCache(ipAddress.ToString())
            Else
                ' A failed lookup leaves hostname at its default and caches nothing, so the lookup
                ' is retried on the sender's next packet, and all unresolved senders share the
                ' same name.
                Try
                    Dim hostEntry As IPHostEntry = Dns.GetHostEntry(ipAddress)
                    ' Only the first label is kept, e.g. "pc01.home.lan" becomes "pc01"; a name
                    ' without dots is kept whole.
                    hostname = Split(hostEntry.HostName, ".").First
                    HostNameCache.TryAdd(ipAddress.ToString(), hostname)
                Catch
                    ' Konnte Hostname nicht ermitteln
                End Try
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
        Return hostname
    End Function


    Private Async Sub StartListeningAsync(_listener As UdpClient)
        ' Reset on every invocation, including the recursive restart, so it records whether a
        ' packet arrived since this particular start.
        Dim _received As Boolean = False
        Try
            Do While True
                Dim _receiveResult As UdpReceiveResult = Await _listener.ReceiveAsync()
                _received = True
                Dim _clientHost As String = GetClientHostname(_receiveResult.RemoteEndPoint.Address)

                Dim _hostMatched As Boolean = False
                ' The first recognizer whose Host equals the sender's short name gets the buffer,
                ' so recognizers are keyed by hostname, not by IP or port.
                For Each _currentRecognizer In SpeechRecognizer
                    If _currentRecognizer.Host = _clientHost Then
                        _currentRecognizer.AddAudioData(_receiveResult.Buffer)
                        _hostMatched = True
                        Exit For
                    End If
                Next

                If Not _hostMatched Then
                    Dim _newRecognizer As clsSpeechRecognizer = New clsSpeechRecognizer(_clientHost, True)
                    AddHandler _newRecognizer.HandleTranscription, AddressOf SpeechRecognizer_HandleTranscription
                    AddHandler _newRecognizer.HandleWakeWordDetect, AddressOf SpeechRecognizer_HandleWakeWordDetect
                    AddHandler _newRecognizer.HandleMicDataReceiveInfo, AddressOf SpeechRecognizer_HandleMicDataReceiveInfo
                    AddHandler _newRecognizer.HandleRunTranscription, AddressOf SpeechRecognizer_HandleRunTranscription
                    AddHandler _newRecognizer.HandleMicStatusChanged, AddressOf SpeechRecognizer_HandleMicStatusChanged
                    AddHandler _newRecognizer.HandleStopSpeaker, AddressOf SpeechRecognizer_HandleStopSpeaker
                    ' The speaker is looked up only once, when the recognizer is created.
                    _newRecognizer.SpeakerHost = getSpeaker4Microphone(_clientHost)
                    SpeechRecognizer.Add(_newRecognizer)
                    ' Invoke runs the device list refresh on the thread that owns the form.
                    frmSpeechMain.Invoke(Sub()
                                              frmSpeechMain.showDevices(SpeechRecognizer)
                                          End Sub)
                End If
            Loop
        Catch _exception As Exception
            storeException(_exception)
            ' Weiter empfangen, solange der Server nicht gestoppt wurde und seit dem (Neu-)Start ein
            ' Paket ankam, damit ein dauerhafter Fehler keine Endlosschleife macht
            If _received AndAlso Not TypeOf _exception Is ObjectDisposedException AndAlso _listener Is udpClient Then
                ' Example: a packet arrives and a receive then fails, so the loop restarts; if the
                ' restarted loop fails before any packet, _received is False and listening ends.
                StartListeningAsync(_listener)
            End If
        End Try
    End Sub

End Module
