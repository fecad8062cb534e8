''' <summary>
''' Pairs a Double TC with a Single Value; the constructor sets both.
''' </summary>
Friend Structure tData
    Public TC As Double
    Public Value As Single

    Public Sub New(ByVal newTC As Double, ByVal newValue As Single)
        TC = newTC
        Value = newValue
    End Sub
End Structure
