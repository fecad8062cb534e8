Namespace My

    Partial Friend Class MyApplication
        ' A second start hands its command line (e.g. "Aktor:LichtFlur=Ein", "Liste:Aktor", "stop") to the running program.
        Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            For Each arg As String In e.CommandLine
                Call modCmdLine.CommandLineEvent(arg)
            Next
        End Sub
    End Class
End Namespace
