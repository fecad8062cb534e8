' Generic list bounded by a capacity: Add and AddRange ignore input while Pause is set, otherwise
' append, drop the oldest front items beyond capacity, and raise Changed.
Imports System.Collections.Generic

Public Class csList(Of T)
    Inherits List(Of T)

    Private Property myCapacity As Integer = 20
    Public Property Pause As Boolean
    Public Event Changed()

    Public Sub New(ByVal newCapacity As Integer)
        myCapacity = newCapacity
    End Sub

    ''' <summary>
    ''' These methods hide the List versions, so Changed fires only when called through a
    ''' csList-typed reference.
    ''' </summary>
    Public Overloads Sub Add(ByVal Item As T)
        If Pause Then Return
        MyBase.Add(Item)
        While Me.Count > myCapacity
            RemoveAt(0)
        End While

        RaiseEvent Changed()
    End Sub

    Public Overloads Sub AddRange(ByVal collection As IEnumerable(Of T))
        If Pause Then Return
        MyBase.AddRange(collection)
        While Me.Count > myCapacity
            RemoveAt(0)
        End While
        RaiseEvent Changed()
    End Sub

    Public Overloads Sub Clear()
        MyBase.Clear()
        RaiseEvent Changed()
    End Sub

    Public Overloads Sub Remove(ByVal item As T)
        MyBase.Remove(item)
        RaiseEvent Changed()
    End Sub
End Class
