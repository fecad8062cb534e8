Option Explicit On
Imports CommonTools
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class csGrafikEditor
    Inherits UserControl

    Private Property m_MeasureLineStart As PointF
    Private Property m_MeasureLineEnd As PointF

    ''' <summary>
    ''' Nested lists: each inner list holds its own group of tLine segments.
    ''' </summary>
    Private Property m_RaumErrorLines As List(Of List(Of tLine))


End Class
