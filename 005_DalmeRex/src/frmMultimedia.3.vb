Imports DalmeRex.MultimediaExtensions
Imports CSCore
Imports CSCore.CoreAudioAPI
Imports System.Net.NetworkInformation
Imports CSCore.Codecs.AAC
Imports System.Net.Http
Imports System.Runtime.CompilerServices

Partial Class frmMultimedia
    Inherits BaseForm

#Region "Private Enums"
    ''' <summary>
    ''' Context menu actions; each value is set explicitly, so reordering members keeps its number.
    ''' </summary>
    Private Enum eContextMenuItem
        SelectContentFiles = 0
        SelectRecursiveFiles = 1
        ClearSelection = 2
        ClearAll = 3
        ExploreHere = 4
    End Enum
#End Region
End Class
