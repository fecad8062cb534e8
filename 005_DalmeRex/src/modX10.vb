' Controls the external X10Receifer program and routes the X10 remote keys it reports to the open
' forms and to macros. startX10Receifer launches the executable from the application folder and
' keeps its Process; stopX10Receifer ends that process and every other process with the same name.
' X10_Event gives a key to the remote-control window when one is open. Otherwise it goes to the
' info form, the circuit editor and, for key-down presses, the macros, with each form call made on
' that form's UI thread through BeginInvoke.
Imports System.Threading.Thread
Imports System.Text.Encoding

Imports System.IO
Imports System.Runtime
Imports System.Security
Imports System.Net.Mail


Public Module modX10

    'for X10 >
    Friend Property X10Key As List(Of clX10Key) = New List(Of clX10Key)

    'X10-Receifer >
    Friend Property X10ReceiferProc As Process

    ''' <summary>
    ''' start the external X10Receifer programm
    ''' </summary>
    Friend Sub startX10Receifer()

        Try
            Dim progPath As String = Path.GetDirectoryName(Application.ExecutablePath)
            ' The receiver must sit beside the running executable; if it is absent, only the path
            ' is logged and X10ReceiferProc keeps its earlier value.
            Dim X10ReceiferPath As String = Path.Combine(progPath, "X10Receifer.exe")

            If File.Exists(X10ReceiferPath) Then
                Dim psi As New ProcessStartInfo With {.FileName = X10ReceiferPath}
                X10ReceiferProc = Process.Start(psi)
            Else
                storeException($"X10Receifer nicht gefunden! {X10ReceiferPath}")
            End If

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' stop the external X10Receifer programm
    ''' </summary>
    Friend Sub stopX10Receifer()

        Try
            ' Beende laufende Instanz falls vorhanden
            If X10ReceiferProc IsNot Nothing AndAlso Not X10ReceiferProc.HasExited Then
                ' CloseMainWindow only asks the program to close; if it has not exited by the next
                ' check, it is killed.
                X10ReceiferProc.CloseMainWindow()
                If Not X10ReceiferProc.HasExited Then X10ReceiferProc.Kill()
            End If

            ' Zusätzlich alle Prozesse mit dem Namen "X10Receifer" beenden
            Dim procs As Process() = Process.GetProcessesByName("X10Receifer")
            ' Also reaches instances that were not started through X10ReceiferProc; each kill
            ' failure is logged on its own, so the remaining processes are still tried.
            If procs IsNot Nothing Then
                For Each proc In procs
                    Try
                        proc.Kill()
                    Catch exKill As Exception
                        storeException(exKill)
                    End Try
                Next
            End If

        Catch ex As Exception
            ' Fehler werden ignoriert
        End Try
    End Sub

    ''' <summary>
    ''' X10_Event
    ''' </summary>
    ''' <param name="KeyName"></param>
    ''' <param name="KeyState"></param>
    Friend Sub X10_Event(ByVal KeyName As String, ByVal KeyState As X10KeyState, ByVal lSequenz As Integer)
        Try

            ' While the remote-control window is open, a key goes only to its key selector and
            ' none of the steps below run.
            If public_RemoteControl IsNot Nothing Then
                public_RemoteControl.BeginInvoke(
                  Sub()
                      public_RemoteControl.CsX10Controller1.selectReceivedKey(KeyName)
                  End Sub)
                Exit Sub
            End If

            '####
            Dim setting As Boolean = public_frmMultimedia.ctlMediaSettings.onoff_RemoteControl.Value
            ' The info form gets the switch state for every event, also when the switch is off;
            ' only the steps after this are skipped.
            public_frmInfo.BeginInvoke(Sub() public_frmInfo.updRemoteEvent(setting))
            If Not setting Then Exit Sub

            '####
            public_frmSchaltplan.BeginInvoke(Sub() public_frmSchaltplan.csSchaltplanEditor.RemoteAction(KeyName, KeyState))
            '####

            If KeyState = X10KeyState.X10KEY_ON Then
                ' Macros fire only on key-down and only while the master macro switch is on.
                If public_frmMultimedia.csOnOff_MasterMacro.Value Then

                    For Each keydef In X10Key
                        ' The first X10Key whose Command equals the received key name wins; every
                        ' macro is then given that entry's Name, not the raw key name.
                        If keydef.Command = KeyName Then
                            For Each rc In Macro
                                rc.RemoteChanged(keydef.Name)
                            Next
                            Exit For
                        End If
                    Next

                End If
            End If

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

End Module
