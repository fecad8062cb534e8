Imports System.Windows.Forms

Public Class BaseForm : Inherits Form
    ''' <summary>
    ''' This class inherits the Form and adjusts its window styles
    ''' </summary>

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' Start from the base styles and only OR bits in, so the Form's own settings are kept.
            Dim cp As CreateParams = MyBase.CreateParams
            If (Not ShowInTaskbar) Then
                ' WS_EX_TOOLWINDOW, which keeps the window off the taskbar.
                cp.ExStyle = cp.ExStyle Or &H80
            End If
            cp.ClassStyle = cp.ClassStyle Or &H200 'CS_NOCLOSE
            Return cp
        End Get
    End Property

End Class
