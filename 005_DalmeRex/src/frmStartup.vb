' Startup splash form that fades itself in, reads the license and product version, and loads the
' form-fade step and speed settings from the registry, bounding them with setLimit to 1 and 20. It
' awaits MainInit only when SystemBoot is set, then hooks the session-ending events. Any exception
' is passed to storeException.
Option Explicit On
Option Strict On
Option Infer On

Imports Microsoft.Win32

Friend Class frmStartup

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Call setAppSourcePath()
    End Sub
    Private Async Sub StartupForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            Dim Transp As Integer

            ' Eleven steps move Opacity from 0.0 to 1.0 in 0.1 increments with 50 ms between them,
            ' about 550 ms in all, and awaiting keeps the UI thread responsive.
            For Transp = 0 To 10
                Me.Opacity = Transp * 0.1
                Await System.Threading.Tasks.Task.Delay(50)
            Next


            License = getLicense()

            LabVersion.Text = "Version: " & Application.ProductVersion

            FormFade.Steps = readRegistryValue(Of Integer)("System", "FormFadeSteps", 15)
            FormFade.Speed = readRegistryValue(Of Integer)("System", "FormFadeSpeed", 15)

            setLimit(FormFade.Speed, 1, 20)
            setLimit(FormFade.Steps, 1, 20)

            Me.Show()
            Me.Refresh()

            If SystemBoot = True Then

                Await MainInit()

            End If

            ' These handlers are added only after MainInit finishes, so if it throws they are
            ' never registered.
            AddHandler SystemEvents.SessionEnding, AddressOf clsShutDown.OnShuttingdown
            AddHandler SystemEvents.SessionEnded, AddressOf clsShutDown.OnShutdown

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

End Class
