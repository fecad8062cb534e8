Imports System.Drawing.Drawing2D

Partial Public Class csGrafikEditor
    Inherits System.Windows.Forms.UserControl

    Private WithEvents chk_SelectRaum As CheckBox
    Private WithEvents chk_SelectGrafik As CheckBox
    Private WithEvents chk_SelectFenster As CheckBox
    Private WithEvents chk_SelectLicht As CheckBox
    Private WithEvents chk_Selection As CheckBox
    Private WithEvents chk_Public As CheckBox
    Private WithEvents Label7 As Label

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Tab is handled here because Windows Forms uses it for focus navigation before KeyDown
        ' fires.
        If keyData = Keys.Tab Then
            If m_ObjectListFromPoint IsNot Nothing Then
                ' Only the first selected entry is advanced; if no entry is selected, Tab changes
                ' nothing.
                For i As Integer = 0 To m_ObjectListFromPoint.Count - 1
                    If m_ObjectListFromPoint(i).Selected Then
                        ' Wraps from the last entry to the first, e.g. with three entries, index 2
                        ' moves to index 0.
                        Dim nextIndex As Integer = If(i = m_ObjectListFromPoint.Count - 1, 0, i + 1)
                        m_ObjectListFromPoint(nextIndex).Selected = True
                        m_ObjectListFromPoint(i).Selected = False
                        ' Repaints so the new selection becomes visible.
                        m_PicBox.Invalidate()
                        ' Without this exit, the entry just selected at i + 1 would be found on
                        ' the next pass and advanced again.
                        Exit For
                    End If
                Next
            End If
            ' Tab is always consumed, even when nothing was cycled, so it never moves focus out of
            ' this control.
            Return True
        Else
            ' All other keys keep the default command-key handling.
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

#Region "Templates"
    Private Property StringFormatCenter As StringFormat
    Private Property m_showInfoBox As Boolean
    Private Property m_TimerObjBlinkPause As Boolean
    Private Property m_TimerObjBlinkPauseCnt As Integer
    Private Property TimerObjBlink As Timer
    Private Property TimerUpDownMover As Timer
    Private Property TimerUpdateSunPosition As Timer
    Private Property TimerSaveSettings As Timer
    Private Property TimerAutoMover As Timer
    Private Property Undo As clUndo
    Private Property ClipBoardObject As List(Of tGrafikObject)
    Private Property m_lst_GrafikObjectDblClickActiv As Boolean
    Private Property m_PicBoxDrawBusy As Boolean
    Private Property m_PasteOffset As Integer
    Private Property m_ActivPoint As Integer
    Private Property m_Grid As Integer
    Private Property m_MouseDownPos As PointF
    Private Property m_MouseMovePos As PointF
    Private Property m_MouseDownPosNoZoom As PointF
    Private Property m_MouseMovePosNoZoom As PointF
    Private Property m_startMovePos As PointF

    Private Property m_SnapGrid As Integer
    Private Property m_SnapPointActiv As Boolean
    Private Property m_SnapPointToggler As Integer
    Private Property m_SnapPoints As List(Of PointF)

    Private Property m_RotationStep As Single

    Private Property m_BackColor As Color

    Private Property m_EditMode As Boolean

    Private Property m_BlinkIndex As Integer
    Private Property m_BlinkSteps As Integer
    Private Property m_BlinkSpeed As Integer
    Private Property m_RoomDarkness As Single

    Private Property m_WorkingMode As eWorkingMode

    Private Property m_Etage As Integer
    Private Property m_CopyEtage As Integer

    Private Property m_moveObjectZDir As eMoveZDir
    Private Property m_ActivObjectIndex As Integer
    Private Property m_ActivObjectTyp As eHausObjType
    Private Property m_ActivParameterID As Integer

    Private Property m_PicBoxFocus As Boolean

    Private Property m_SingleProgrammMode As Boolean

    Private Property m_CtrlInitializing As Boolean

    Private Property m_CtrlInitialized As Boolean

    Private Property m_lastObjectID As Integer

    Private Property m_SelectingBox As Rectangle
    Private Property m_SelectingBoxActiv As Boolean
    Private Property m_SelectedObjectCenter As PointF
    Private Property m_SingleObjectCenter As PointF

    Private Property m_ImageRotateMode As Boolean
    Private Property m_TextRotateMode As Boolean
    Private Property m_ObjectValueEditActiv As Boolean

    Private Property m_ShowBorderLine As Boolean
    Private Property m_ShowSonnenEinfallsWinkel As Boolean
    Private Property m_ShowControllerError As Boolean

    Private Property m_isHelpVisible As Boolean
    Private Property m_InfoBoxRect As Rectangle

    Private Property m_Zoom As Single
    Private Property m_ZoomOld As Single
    Private Property m_ZoomCenter As Point
    Private Property m_ModifierKeyPressed As Boolean

    Private Property m_MeasureActiv As Boolean

    Private Property m_PicBoxCenter As PointF

    ''' <summary>
    ''' Objects under the cursor that Tab cycles through; Nothing makes Tab do nothing.
    ''' </summary>
    Private Property m_ObjectListFromPoint As List(Of tGrafikObject)
    Private Property m_maxObjectOutSideSpace As Integer
    Private Property m_RaumErrorObjects As List(Of tRaumErrorObject)
    Private Property m_showRaumError As Boolean

    'Beleuchtung
    Private Property m_LightEffect As List(Of tLightEffect)
    Private Property m_LightEffectRect As RectangleF

    'Sonnenwerte
    Private Property m_SunAzimut As Single
    Private Property m_SunHeight As Single
    Private Property m_SunLightness As Single
    Private Property m_SunLightArrow As GraphicsPath

    'Windrose
    Private Property m_WindRose As tGrafikObject
    Private Property m_WindRoseRect As RectangleF
    Private Property m_WindRoseCenter As PointF
    Private Property m_WindRoseRotation As Single
    Private Property m_WindRoseRotationOld As Single

    'BackgroundImage ScrollBars
    Private Property m_ScrollBarX As GraphicsPath
    Private Property m_ScrollBarY As GraphicsPath
    Private Property m_ZoomBar As GraphicsPath
    Private Property m_ZoomBarText As GraphicsPath
    Private Property m_Cursor As Cursor
    Private Property m_ContextMenu As ContextMenuStrip

#End Region

#Region "Eigenschaften"

    Private WithEvents m_PicBox As PictureBox

    Private Property GrafikObjects As List(Of List(Of tGrafikObject))

#End Region

    Private Property m_BackgroundImage As List(Of clBackgroundImage)

End Class
