''' <summary>
''' Holds one stream's address, label, state, player flags, volume, position and duration, plus a
''' MediaInfo_ that stays Nothing until assigned.
''' </summary>
Public Class Stream_
    Public Property Url As String = ""
    Public Property LabelName As String = ""
    Public Property State As eStreamState
    'Player
    Public Property Playing As Boolean = False
    Public Property StartRadio As Boolean = False
    Public Property Volume As Integer
    Public Property Position As Double
    Public Property Duration As Double
    Public Property MediaInfo As MediaInfo_

End Class
