' The program keeps its state in modules: the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestFramework("DalmeRex.Tests.UiTestFramework", "DalmeRex.Tests")>

''' <summary>
''' Before the first test class is made, the test UI thread starts (TestUi): it switches Mono's
''' WinForms context off (a control put it on the thread that made it; on an xunit thread, xunit's
''' own awaits posted to a thread that never pumps, and the run stopped) and makes the program's
''' modules and the forms they hold, which test classes touch in their constructors, off that thread.
''' </summary>
Public Class UiTestFramework
    Inherits Xunit.Sdk.XunitTestFramework

    Public Sub New(sink As Xunit.Abstractions.IMessageSink)
        MyBase.New(sink)
    End Sub

    Protected Overrides Function CreateExecutor(assemblyName As Reflection.AssemblyName) As Xunit.Abstractions.ITestFrameworkExecutor
        EnsureStarted()
        Return MyBase.CreateExecutor(assemblyName)
    End Function
End Class
