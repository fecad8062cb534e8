' The program keeps its state in modules: the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestFramework("DalmeRex.Tests.UiTestFramework", "DalmeRex.Tests")>

''' <summary>
''' Before any test: no control puts Mono's WinForms context on the thread that makes it. A test
''' class that touches the program's globals off the UI thread makes forms there; with that context
''' on an xunit thread, xunit's own awaits posted to a thread that never pumps, and the run stopped.
''' </summary>
Public Class UiTestFramework
    Inherits Xunit.Sdk.XunitTestFramework

    Public Sub New(sink As Xunit.Abstractions.IMessageSink)
        MyBase.New(sink)
        WindowsFormsSynchronizationContext.AutoInstall = False
    End Sub
End Class
