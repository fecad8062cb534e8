' Declares the delegate signatures and enumerations of the csSchaltplanEditor user control. Each
' delegate receives a component, macro or audio object, some with an accompanying integer. The
' enums name the property view, the editor's interaction state and the box-selection rule.
Imports System.Drawing.Drawing2D
Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization
Imports Google.Protobuf.Collections
Imports Newtonsoft.Json

Partial Public Class csSchaltplanEditor
    Inherits System.Windows.Forms.UserControl
#Region "Events"
    ''' <summary>
    ''' Status requests pass only the component name and return nothing.
    ''' </summary>
    Public Delegate Sub AktorStatusRequestEventHandler(ByVal AktorName As String)
    Public Delegate Sub SensorStatusRequestEventHandler(ByVal SensorName As String)
    Public Delegate Sub ExecuteAktorEventHandler(ByVal AktorName As String, ByVal Value As Integer)
    Public Delegate Sub ExecuteAudioMessageEventHandler(ByVal AudioMsg As modPublic.clAudioMessage)
    Public Delegate Sub ExecuteMacroEventHandler(ByVal MacroName As String)
    ''' <summary>
    ''' The message text travels with an integer source identifier rather than a component name.
    ''' </summary>
    Public Delegate Sub ExecuteMessageEventHandler(ByVal Message As String, ByVal SourceID As Integer)
    Public Delegate Sub ExecuteMotorEventHandler(ByVal MotorName As String, ByVal Value As Integer)
#End Region
#Region "Enums"
    Public Enum eSchPropertyViewMode
        Component
        TextBox
        Text
    End Enum
    ''' <summary>
    ''' A variable of this type holds exactly one value, so the editor is in only one interaction
    ''' state at a time.
    ''' </summary>
    Private Enum eWorkingMode
        None
        ClipBoardPaste
        InsertComponent
        MoveComponent
        CopyObjects
        BeginWire
        DrawWire
        MoveWireSegment
        [InsertTextBox]
        MoveTextBox
        MoveTextBoxBorder
        [InsertString]
        MoveString
        ToolBarScrolling
        ZoomFrame
    End Enum
    Private Enum eSelectingBoxMode
        Touching
        Overlap
    End Enum
    ''' <summary>
    ''' Edit mode of the sheet strip; no mode other than None is set.
    ''' </summary>
    Private Enum eSheetEditMode
        None
    End Enum
#End Region
End Class
