Imports System.Globalization
Imports System.Threading

''' <summary>
''' One long-lived STA thread for every UI test: it runs a message loop on a hidden form, the test
''' bodies run on it one after another (RunUi), and the program's awaits continue on it through a
''' context of its own, so WaitFor's message pumping runs them. (Mono's WinForms context posts to the
''' thread that first made a control; a fresh thread per test would never see its continuations.)
''' </summary>
Friend Module TestUi

    Private ReadOnly s_Lock As New Object
    Private s_Form As Form
    Private s_Thread As Thread
    Private s_Context As UiContext

    Friend Sub EnsureStarted()
        SyncLock s_Lock
            If s_Thread IsNot Nothing Then Return
            Using ready As New ManualResetEventSlim
                Dim startError As Exception = Nothing
                Dim t As New Thread(Sub()
                                        Try
                                            ' no control shall put Mono's own context in place of ours
                                            WindowsFormsSynchronizationContext.AutoInstall = False
                                            Try
                                                Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
                                            Catch
                                            End Try
                                            ' an exception left in a posted callback must not end the loop or open a dialog
                                            AddHandler Application.ThreadException, Sub(s, e) Console.Error.WriteLine("UI thread: " & e.Exception.ToString)
                                            s_Form = New Form With {.ShowInTaskbar = False}
                                            Dim h As IntPtr = s_Form.Handle
                                            s_Context = New UiContext(s_Form)
                                            SynchronizationContext.SetSynchronizationContext(s_Context)
                                            ' The program's modules make forms, timers and drawing objects when first
                                            ' touched (modGlobals its ten main screens): here, not on an xunit thread.
                                            For Each m In GetType(Global.DalmeRex.modGlobals).Assembly.GetTypes.Where(Function(x) x.IsDefined(GetType(CompilerServices.StandardModuleAttribute), False))
                                                Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(m.TypeHandle)
                                            Next
                                            AssistantHostsOnLoopback()
                                        Catch ex As Exception
                                            startError = ex
                                            ready.Set()
                                            Return
                                        End Try
                                        ready.Set()
                                        Application.Run()
                                    End Sub)
                t.Name = "Test UI"
                t.IsBackground = True
                t.SetApartmentState(ApartmentState.STA)
                t.Start()
                ' seen once under Mono: the thread ended before it was ready, and the run waited for ever
                If Not ready.Wait(60000) OrElse startError IsNot Nothing Then Throw New Exception("the test UI thread did not start", startError)
                s_Thread = t
                AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf StopUi
            End Using
        End SyncLock
    End Sub

    ''' <summary>
    ''' At the end of the run, as xunit unloads the test domain: the UI thread disposes the forms it
    ''' has shown and ends its loop, before the unload aborts the domain's threads and hands their
    ''' objects to the finalizer.
    ''' </summary>
    Private Sub StopUi(sender As Object, e As EventArgs)
        s_Form.BeginInvoke(New MethodInvoker(Sub()
                                                 For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot s_Form).ToList
                                                     Try
                                                         f.Dispose()
                                                     Catch
                                                     End Try
                                                 Next
                                                 Application.ExitThread()
                                             End Sub))
        If Not s_Thread.Join(30000) Then Console.Error.WriteLine("the test UI thread did not end within 30 s")
    End Sub

    ''' <summary>
    ''' Points the AI providers' hosts of the tests' settings at a closed port on this machine: the
    ''' Speech screen lists the chosen provider's models when it loads, and no test calls an
    ''' internet host.
    ''' </summary>
    Public Sub AssistantHostsOnLoopback()
        ' qualified: this file is linked into DebugTool.Tests too
        Dim save As Boolean = Global.DalmeRex.modPublic.SaveSettingsEnabled
        Global.DalmeRex.modPublic.SaveSettingsEnabled = True
        For Each h In {"OpenAIServer", "GeminiServer", "ClaudeServer"}
            Global.DalmeRex.modRegistry.writeRegistryValue("System\Assistant", h, "http://127.0.0.1:9", True)
        Next
        Global.DalmeRex.modRegistry.writeRegistryValue("System\Assistant", "OllamaServer", "127.0.0.1", True)
        Global.DalmeRex.modPublic.SaveSettingsEnabled = save
    End Sub

    ''' <summary>
    ''' Runs body on the shared UI thread and waits for it; an exception of the body is thrown here.
    ''' </summary>
    Public Sub RunUi(body As Action)
        EnsureStarted()
        Dim err As Exception = Nothing
        Dim done As New ManualResetEventSlim
        Dim run As New MethodInvoker(Sub()
                                            Dim culture = Thread.CurrentThread.CurrentCulture
                                            Dim uiCulture = Thread.CurrentThread.CurrentUICulture
                                            Try
                                                SynchronizationContext.SetSynchronizationContext(s_Context)
                                                body()
                                            Catch ex As Exception
                                                err = ex
                                            Finally
                                                Thread.CurrentThread.CurrentCulture = culture
                                                Thread.CurrentThread.CurrentUICulture = uiCulture
                                                done.Set()
                                            End Try
                                        End Sub)
        ' called from a body already on the UI thread, it runs at once (as Invoke did)
        If Thread.CurrentThread Is s_Thread Then run() Else s_Form.BeginInvoke(run)
        ' a dialog nobody answers or a blocking call must not hold the run for ever
        If Not done.Wait(180000) Then Throw New TimeoutException("the test body did not end on the UI thread within 180 s; shown forms: " & String.Join(", ", Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).Select(Function(f) f.Text)))
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    ''' <summary>
    ''' Pumps messages (the awaits of the program continue on them) until cond holds or the time
    ''' is up, looking every pause milliseconds. Off the UI thread it only polls.
    ''' </summary>
    Public Function WaitFor(cond As Func(Of Boolean), Optional ms As Integer = 60000, Optional pause As Integer = 10) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < ms
            If Thread.CurrentThread Is s_Thread Then
                Application.DoEvents()
                If SynchronizationContext.Current IsNot s_Context Then SynchronizationContext.SetSynchronizationContext(s_Context)
            End If
            If cond() Then Return True
            Thread.Sleep(pause)
        Loop
        Return cond()
    End Function

    ''' <summary>
    ''' Pumps messages for ms milliseconds (WinForms timers fire meanwhile).
    ''' </summary>
    Public Sub Pump(ms As Integer)
        WaitFor(Function() False, ms)
    End Sub

    ''' <summary>Every control inside c, at any depth.</summary>
    Public Function AllControls(c As Control) As List(Of Control)
        Dim l As New List(Of Control)
        For Each child As Control In c.Controls
            l.Add(child)
            l.AddRange(AllControls(child))
        Next
        Return l
    End Function

    ''' <summary>
    ''' Presses the button with this text in a shown form (the dialog; a screen an earlier test has
    ''' shown and hidden stays in OpenForms with buttons of its own).
    ''' </summary>
    Public Sub Answer(text As String)
        For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList
            Dim b = AllControls(f).OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = text)
            If b IsNot Nothing Then b.PerformClick() : Exit Sub
        Next
    End Sub

    ''' <summary>Types the file name into the shown save dialog and presses its Save button.</summary>
    Public Sub AnswerSaveDialog(file As String)
        For Each dlg As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList
            Dim all = AllControls(dlg)
            Dim name = all.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
            Dim save = all.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Save" OrElse b.Text.Replace("&", "") = "Speichern")
            If name IsNot Nothing AndAlso save IsNot Nothing Then
                name.Text = file
                save.PerformClick()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Posts the continuations to the UI thread's message loop.
    ''' </summary>
    Private Class UiContext
        Inherits SynchronizationContext

        Private ReadOnly m_Form As Form

        Public Sub New(f As Form)
            m_Form = f
        End Sub

        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
            m_Form.BeginInvoke(d, state)
        End Sub

        Public Overrides Sub Send(d As SendOrPostCallback, state As Object)
            If m_Form.InvokeRequired Then m_Form.Invoke(d, state) Else d(state)
        End Sub

        Public Overrides Function CreateCopy() As SynchronizationContext
            Return Me
        End Function
    End Class

End Module
