' Runs status reads and single HTTP commands against controller devices, and hosts the local HTTP
' listener that accepts their incoming requests. readSMControllerAsync picks a read path by device
' type, and the two Async Subs each send one GET command through sendGetCmdAsync. RetryAsync
' repeats a boolean task with a pause between failures. mainRequestLoopAsync accepts requests
' until its token is cancelled and hands each one to a WifiRequestWorker on the thread pool.
' Errors go to modTools.storeException instead of being thrown, and the loop creates the
' module-level WifiListener and releases it on exit.
Imports System.Net
Imports System.Security.Cryptography
Imports CommonTools
Imports Newtonsoft.Json
Imports DalmeRex.modTools

Partial Public Module modWifiServer

    ''' <summary>
    ''' reads the SM Controller description from the SMController's description and gets the current SM result back
    ''' </summary>
    Public Async Function readSMControllerAsync(ByVal smCtrl As modPublic.clSMController, ByVal setServerPort As Boolean) As Task(Of Boolean)
        Dim Rslt As Boolean = False
        Try
            ' An inactive controller counts as success and nothing is sent to it.
            If smCtrl.Activ = False Then
                Return True
            End If
            Dim tmpType As eESPType = smCtrl.SMType

            Select Case tmpType
                Case eESPType.Shelly_PlusI4, eESPType.Shelly_Plus1PM, eESPType.Shelly_Plus2PM, eESPType.Shelly_Pro3EM
                    Rslt = Await getSMControllerStatusAsync(smCtrl)
                    ' VB's Or does not short-circuit, so the script start always runs, and the
                    ' result is True if either call succeeded.
                    Rslt = Rslt Or Await clsShelly.ShellyStartScript(smCtrl.Name, "DalmeRex")
                Case eESPType.GoogleChromeCast
                    Rslt = Await getSMControllerStatusAsync(smCtrl)
                Case eESPType.External
                    ' External devices are not polled; a device object built from the controller
                    ' is posted instead.
                    Dim tmpDevice As modPublic.clSMControllerDevice = createExternalDevice(smCtrl)
                    Rslt = Await DalmeRexPostResponse(smCtrl, tmpDevice)
                Case Else
                    ' Only this fallback branch can push the server address and port before the
                    ' status read.
                    If setServerPort = True Then
                        Await setSMServerAndPortAsync(smCtrl)
                    End If
                    Rslt = Await getSMControllerStatusAsync(smCtrl)
            End Select

            ' Logged for every branch that finished, but skipped when an exception jumps to Catch.
            EventOutgoingData(smCtrl.Name, "getStatus()")
        Catch ex As Exception
            modTools.storeException(ex, String.Format("From: modWifiServer.readSMController({0})", smCtrl.Name))
        End Try
        Return Rslt
    End Function

    ''' <summary>
    ''' async sets the sendIO Interval in the SM controller via Http Request
    ''' </summary>
    ''' <param name="smCtrl">smController whose device should receive the request</param>
    ''' <param name="Interval">the Interval in milliseconds</param>
    Public Async Sub setAutoSendIOAsync(ByVal smCtrl As modPublic.clSMController, ByVal Interval As Integer)
        ' As an Async Sub it cannot be awaited, so callers never see completion or failure; errors
        ' only reach storeException.
        Try
            Await sendGetCmdAsync(smCtrl, String.Format("/?AutoSendIntervall={0}", Interval))
        Catch ex As Exception
            modTools.storeException(ex, String.Format("From: modWifiServer.setAutoSendIO({0})", smCtrl.Name))
        End Try
    End Sub

    ''' <summary>
    ''' async sets the controller back to wifi defaults
    ''' </summary>
    ''' <param name="smCtrl">smController whose device should be set to control 2 default</param>
    Public Async Sub setController2DefaultAsync(ByVal smCtrl As modPublic.clSMController)
        Try
            Await sendGetCmdAsync(smCtrl, "/?setCtrl2Default=true")
        Catch ex As Exception
            modTools.storeException(ex, String.Format("From: modWifiServer.setController2Default({0})", smCtrl.Name))
        End Try
    End Sub

    ''' <summary>
    ''' async retry frame
    ''' </summary>
    Public Async Function RetryAsync(func As Func(Of Task(Of Boolean))) As Task(Of Boolean)
        Dim Rslt As Boolean = False
        Try
            Dim retryCountMax As Integer = modWifiServer.HttpRetryCountMax
            Dim retryCount As Integer = 0
            ' With HttpRetryCountMax = 2, func runs up to three times (counts 0, 1 and 2), and a
            ' failed try is followed by the delay even on the last pass.
            While retryCount <= retryCountMax

                Rslt = Await func()
                If Rslt = True Then
                    Exit While
                Else
                    Await Task.Delay(modWifiServer.HttpRetryCountDelay)
                End If
                retryCount += 1
            End While
        Catch ex As Exception
            ' An exception ends the retries early and returns False, because Rslt can only be
            ' False while the loop continues.
            modTools.storeException(ex)
        End Try
        Return Rslt
    End Function

    ''' <summary>
    ''' interface to the HTTP wifiServer with HttpListener's GetContext as Interface
    ''' </summary>
    Private Async Function mainRequestLoopAsync(token As System.Threading.CancellationToken) As Task
        Try
            ' HttpListener needs the prefix to end with "/".
            Dim cpnstr As String = String.Format("{0}://{1}:{2}/",
                                                 CommonTools.modGlobal.WifiProtocol,
                                                 CommonTools.modGlobal.Prefix,
                                                 CommonTools.modGlobal.WifiPort)
            WifiListener = New HttpListener
            WifiListener.Prefixes.Add(cpnstr)
            WifiListener.Start()
        Catch ex As Exception
            modTools.storeException(ex)
            ' If the listener cannot start, no requests are ever accepted.
            Exit Function
        End Try
        Try
            ' A delay of -1 never ends by itself; it completes only when the token is cancelled,
            ' which wakes WhenAny even though GetContextAsync is still pending.
            Dim cancelWaitTask As Task = Task.Delay(-1, token)
            Do While Not token.IsCancellationRequested
                Dim contextTask As Task(Of HttpListenerContext) = WifiListener.GetContextAsync()
                Dim completedTask As Task = Await Task.WhenAny(contextTask, cancelWaitTask)
                ' Otherwise cancellation won, and the pending context task is left to fail when
                ' Finally stops the listener.
                If completedTask Is contextTask Then
                    Dim workerThread As WifiRequestWorker
                    Dim wifiReqCtx As HttpListenerContext = Nothing
                    Try
                        wifiReqCtx = Await contextTask
                    Catch ex As Exception
                        ' A failure caused by shutdown ends the loop quietly; any other failure is
                        ' logged and the loop waits for the next request.
                        If token.IsCancellationRequested = True Then
                            Exit Do
                        End If
                        modTools.storeException(ex, "From: modWifiServer.mainRequestLoopAsync() - GetContext")
                        Continue Do
                    End Try
                    workerThread = New WifiRequestWorker(wifiReqCtx)
                    ' The task is not awaited, so accepting goes on while the worker handles this
                    ' request.
                    Task.Run(Function() workerThread.referenceState())
                Else
                    Exit Do
                End If
            Loop

        Catch ex As OperationCanceledException
        Catch ex As Exception
            modTools.storeException(ex, "From: modWifiServer.mainRequestLoopAsync()")
        Finally
            ' Stop and Close are guarded one by one, so a failure in one does not skip the other
            ' or the reset to Nothing.
            Try
                If WifiListener IsNot Nothing Then
                    Try
                        WifiListener.Stop()
                    Catch
                    End Try
                    Try
                        WifiListener.Close()
                    Catch
                    End Try
                    WifiListener = Nothing
                End If
            Catch
            End Try
        End Try
    End Function

End Module
