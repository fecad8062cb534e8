' Holds list view scroll event data, namely the scroll kind and the positions before and after,
' all set once by the constructor.
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class csListViewScrollEventArgs
    Inherits EventArgs
    Public ReadOnly Property ScrollType As ScrollType
    Public ReadOnly Property OldValue As Integer
    Public ReadOnly Property NewValue As Integer
    ''' <summary>
    ''' The new value comes before the old value, the reverse of the property order, so callers must
    ''' pass them in this order.
    ''' </summary>
    Public Sub New(scrollType As ScrollType, newValue As Integer, oldValue As Integer)
        Me.ScrollType = scrollType
        Me.NewValue = newValue
        Me.OldValue = oldValue
    End Sub
End Class
