Partial Friend Class frmOption

    ''' <summary>
    ''' Incoming controller events, in the order they arrive: the receive list of the IO report of
    ''' the open option form (public_frmOption).
    ''' </summary>
    Friend Shared ReadOnly Property EventOrder As csListBox
        Get
            Return public_frmOption.ctrOptionIOReport.lst_SMReceive
        End Get
    End Property

End Class
