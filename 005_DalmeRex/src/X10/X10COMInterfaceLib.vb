' Declares, in the global X10 namespace, the delegate for a COM control's X10 command event, with
' string and timestamp marshaled as BStr and VARIANT.
Option Strict Off
Option Explicit On
Imports DalmeRex
Imports System.Runtime.InteropServices
Namespace Global.X10
''' <summary>
''' The GUID and name tie this delegate to the embedded COM type.
''' </summary>
<TypeIdentifier("001000af-1def-0001-10b6-dc5ba692c858", "X10._DIX10ControlEvents_X10CommandEventHandler")> _
Public Delegate Sub _DIX10ControlEvents_X10CommandEventHandler(<MarshalAs(UnmanagedType.BStr)> ByVal bszCommand As String, ByVal eCommand As EX10Command, ByVal lAddress As Integer, ByVal EKeyState As EX10Key, ByVal lSequence As Integer, ByVal eCommandType As EX10Comm, <MarshalAs(UnmanagedType.Struct)> ByVal varTimestamp As Object)
End Namespace
