' Builds the control's initial state: drawing pens, brushes and fonts, per-kind port limits,
' selection indexes, and the combo boxes the user picks port settings from. The constructor runs
' the designer setup, then InitCtrl, then repaints PicBox. InitCtrl places two mode combos over
' PicBox, builds the graphic objects and the list of output port modes, and fills the value lists.
' The createXPortGraphics methods rebuild the shapes for each port kind from PicBox's current
' size. Every setup step catches its exceptions and passes them to storeException instead of
' throwing.
Imports System.ComponentModel
Imports System.Runtime.ConstrainedExecution
Imports DalmeRex.modPublic

Partial Public Class csDalmeRex
	Inherits System.Windows.Forms.UserControl

	Private WithEvents cbo_Threshold As System.Windows.Forms.ComboBox
	Private WithEvents Lab_HostHeader As System.Windows.Forms.Label
	Private WithEvents LabAngelTime As System.Windows.Forms.Label
	Private WithEvents LabDelayOff As System.Windows.Forms.Label
	Private WithEvents LabDelayOn As System.Windows.Forms.Label
	Private WithEvents LabDriveTime As System.Windows.Forms.Label
	Private WithEvents Label4 As System.Windows.Forms.Label
	Private WithEvents Label5 As System.Windows.Forms.Label
	Private WithEvents Label6 As System.Windows.Forms.Label
	Private WithEvents LabVersion As System.Windows.Forms.Label
	Private WithEvents LabVersion2 As System.Windows.Forms.Label
	Private WithEvents LabWifiSignal As System.Windows.Forms.Label
	Private WithEvents LabWifiSignal2 As System.Windows.Forms.Label

	Public WithEvents SMController As clSMController
	Private WhiteBorder As Pen = New Pen(Brushes.White, 2)
	Private WhitePen As Pen = New Pen(Brushes.White, 1)
	Private BlackBorder As Pen = New Pen(Brushes.Black, 1)
	Private LimeBorder As Pen = New Pen(Brushes.Lime, 2)
	Private GreenBorder As Pen = New Pen(Brushes.LimeGreen, 2)
	Private RedBrush As New SolidBrush(Color.Red)
	Private GrayBrush As New SolidBrush(Color.DimGray)
	Private ErrorBrush As New SolidBrush(Color.OrangeRed)
	Private lightGrayBrush As New SolidBrush(Color.LightGray)
	Private Property Font7 As Font = New Font("Arial", 7)
	Private Property Font8 As Font = New Font("Arial", 8)
	Private Property Font10 As Font = New Font("Arial", 10)

	Private Property m_GraphikInPort As List(Of clInPortGraphics) = New List(Of clInPortGraphics)
	Private Property m_GraphikOutPort As List(Of clOutPortGraphics) = New List(Of clOutPortGraphics)
	Private Property m_GraphikADCPort As List(Of clADCPortGraphics) = New List(Of clADCPortGraphics)
	Private Property m_GraphikPowerPort As List(Of clPowerPortGraphics) = New List(Of clPowerPortGraphics)


	''' <summary>
	''' There are six entries, matching the motor IDs 0 to 5 that InitCtrl creates port modes for.
	''' </summary>
	Private m_MotorColor() As Color = New Color() {Color.Red, Color.Lime, Color.Cyan, Color.Orange, Color.Violet, Color.Brown}



	Private ReadOnly Property m_MaxInPort As Integer = 13
	Private ReadOnly Property m_MaxOutPort As Integer = 13
	Private ReadOnly Property m_MaxPowerPort As Integer = 6
	Private ReadOnly Property m_MaxADCPort As Integer = 4
	Private ReadOnly Property m_MaxTempPort As Integer = 8

	''' <summary>
	''' -1 is an index no list element has, so no port counts as selected until one of these is set.
	''' </summary>
	Private Property m_CurOutPort As Integer = -1
	Private Property m_CurInPort As Integer = -1
	Private Property m_CurADCPort As Integer = -1
	Private Property m_CurPowerPort As Integer = -1
	Private Property m_TempInterval As Integer = 1
	Private Property m_PortModeTypes As List(Of clPortModeTyp)
	Private Property m_ShowMapping As Boolean = True
	Private Property m_DrawBusy As Boolean = False
	Private Property m_NeoPixel As Boolean = False
	Private Property m_IOports As Boolean = False

	Private WithEvents cbo_OutPortMode As csComboBox
	Private WithEvents cbo_InPortMode As csComboBox

	''' <summary>
	''' InitCtrl reads PicBox sizes and fills designer-created combos, so it must run after
	''' InitializeComponent.
	''' </summary>
	Public Sub New()


		' Dieser Aufruf ist für den Designer erforderlich.
		InitializeComponent()

		' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
		InitCtrl()

		PicBox.Invalidate()


	End Sub

	''' <summary>
	''' An exception at any step skips all remaining setup, because the whole body shares one Try.
	''' </summary>
	Private Sub InitCtrl()
		Try

			csColorPicker1.Visible = False

			' Left is PicBox.Width - 10 - 125, so for a width of 600 the output combo spans x 465
			' to 590 at y 167. The input combo sits 90 px above the bottom edge and is anchored to
			' the bottom.
			createPortCombo(cbo_OutPortMode, 167, PicBox.Width - 10, 125, AnchorStyles.Right Or AnchorStyles.Top)
			createPortCombo(cbo_InPortMode, PicBox.Height - 90, PicBox.Width - 10, 125, AnchorStyles.Right Or AnchorStyles.Bottom)

			' ports definieren ===================================
			createGraphicObjects()

			' This gives two plain modes, then an Up and a Down entry for each of six motors, 14
			' entries in all. It must be complete before fillPortModeCombo runs.
			m_PortModeTypes = New List(Of clPortModeTyp) From {
				New clPortModeTyp With {.PortMode = eOutPortMode.EinAus},
				New clPortModeTyp With {.PortMode = eOutPortMode.Schalter}
			}

			For i As Integer = 0 To 5
				m_PortModeTypes.Add(New clPortModeTyp With {.PortMode = eOutPortMode.Motor, .MotorID = i, .MotorDir = eMotorDir.Up})
				m_PortModeTypes.Add(New clPortModeTyp With {.PortMode = eOutPortMode.Motor, .MotorID = i, .MotorDir = eMotorDir.Down})
			Next

			fillPortModeCombo()
			' =====================================================

			For i As Integer = 5 To 250
				' This adds 246 whole values from 5 to 250.
				cbo_DriveTime.Items.Add(i)
			Next

			For i As Integer = 0 To 40
				' This adds 41 entries from 0.0 to 4.0 in tenths. Format uses the current
				' culture's decimal separator.
				cbo_AngleTime.Items.Add(Format(i / 10, "0.0"))
			Next

			For i As Integer = 0 To 9
				cbo_DelayOn.Items.Add(i)
				cbo_DelayOff.Items.Add(i)
			Next

			' The delay list joins three ranges: single steps up to ClampDiameter, then 25 to 100
			' by 5, then 150 to 900 by 50.
			For i As Integer = 1 To ClampDiameter
				cbo_Delay.Items.Add(i.ToString)
			Next

			For i As Integer = 25 To 100 Step 5
				cbo_Delay.Items.Add(i.ToString)
			Next

			For i As Integer = 150 To 900 Step 50
				cbo_Delay.Items.Add(i.ToString)
			Next

			For i As Integer = 0 To ClampDiameter
				' Unlike the delay list, the threshold list starts at 0.
				cbo_Threshold.Items.Add(i.ToString)
			Next

			For i As Integer = 25 To 250 Step 5
				cbo_Threshold.Items.Add(i.ToString)
			Next

			For i As Integer = -100 To 100
				' This adds 201 entries from -10.0 to 10.0 in tenths.
				cbo_Adjust.Items.Add(Format(i / 10, "0.0"))
			Next
			For i As Integer = 1 To ClampDiameter
				cbo_TempTimer.Items.Add(i.ToString)
			Next

			For i As Integer = 25 To 100 Step 5
				cbo_TempTimer.Items.Add(i.ToString)
			Next

			For i As Integer = 150 To 900 Step 50
				cbo_TempTimer.Items.Add(i.ToString)
			Next

			cbo_InPortMode.Items_Add(eInPortMode.Kontakt.ToString, True)
			cbo_InPortMode.Items_Add(eInPortMode.Taster.ToString, True)
			cbo_InPortMode.Items_Add(eInPortMode.Zähler.ToString, True)
			cbo_InPortMode.Items_Add(eInPortMode.Bewegungsmelder.ToString, True)
			License = getLicense()

		Catch ex As Exception
			storeException(ex, Nothing)
		End Try
	End Sub

	''' <summary>
	''' cbo is ByRef so the new instance reaches the caller's field. Because that field is
	''' WithEvents, VB copies the value back after the call, which hooks up its Handles handlers.
	''' </summary>
	Private Sub createPortCombo(ByRef cbo As csComboBox, top As Integer, right As Integer, width As Integer, anchor As AnchorStyles)
		Try
			cbo = New csComboBox
			With cbo
				.Left = right - width
				.Top = top
				.Width = width
				.Anchor = anchor
				.DropDownStyle = ComboBoxStyle.DropDownList
				.FormattingEnabled = True
				' The combo is created hidden and disabled.
				.Enabled = False
				.Visible = False
				.Parent = PicBox
			End With
			Controls.Add(cbo)
			' BringToFront keeps the combo drawn above sibling controls.
			cbo.BringToFront()
		Catch ex As Exception
			storeException(ex, Nothing)
		End Try

	End Sub


#Region "Graphik creation"

	''' <summary>
	''' create Graphic Elements of InPorts
	''' </summary>
	''' <param name="inPort"></param>
	Private Sub createInPortGraphics(inPort As ESP_InPorts_)
		Try
			' Clearing first lets repeated calls rebuild the shapes instead of appending
			' duplicates.
			m_GraphikInPort.Clear()
			For i As Integer = 0 To inPort.Port.Count - 1
				Dim PlusMinus As New clInPortGraphics
				' Ports run right to left, each PortOffset further left, with clamps along the
				' bottom edge. For a width of 600, port 0's clamp starts at x 572.
				PlusMinus.Clamp.AddEllipse(New Rectangle(PicBox.Width - 28 - (i * PortOffset), PicBox.Height - PortOffset, ClampDiameter, ClampDiameter))
				PlusMinus.MapPlug.AddRectangle(New Rectangle(PicBox.Width - 21 - (i * PortOffset), PicBox.Height - 114, 6, 18))
				Me.m_GraphikInPort.Add(PlusMinus)
			Next
		Catch ex As Exception
			storeException(ex, Nothing)
		End Try
	End Sub

	''' <summary>
	'''   create Graphic Elements of OutPorts
	''' </summary>
	''' <param name="outPort"></param>
	Private Sub createOutPortGraphics(outPort As ESP_OutPorts_)
		Try
			m_GraphikOutPort.Clear()
			For i As Integer = 0 To outPort.Port.Count - 1
				Dim PlusMinus As New clOutPortGraphics
				' The plug x formula is the same as for inputs, so output plug i lines up
				' vertically with input plug i. Clamps sit at y 8 and relays fill y 70 to 163.
				PlusMinus.Clamp.AddEllipse(New Rectangle(PicBox.Width - 28 - (i * PortOffset), 8, ClampDiameter, ClampDiameter))
				PlusMinus.Relais.AddRectangle(New Rectangle(PicBox.Width - 30 - (i * PortOffset), 70, 24, 93))
				PlusMinus.MapPlug.AddRectangle(New Rectangle(PicBox.Width - 21 - (i * PortOffset), 194, 6, 18))
				Me.m_GraphikOutPort.Add(PlusMinus)
			Next
		Catch ex As Exception
			storeException(ex, Nothing)
		End Try
	End Sub

	''' <summary>
	'''   create Graphic Elements of ADCPorts
	''' </summary>
	''' <param name="adcPort"></param>
	Private Sub createADCPortGraphics(adcPort As ESP_ADCPorts_)
		Try
			m_GraphikADCPort.Clear()
			For i As Integer = 0 To adcPort.Port.Count - 1
				Dim PlusMinus As New clADCPortGraphics
				' ADC clamps run left to right from x 65 along the bottom edge.
				PlusMinus.Clamp.AddEllipse(New Rectangle(65 + (i * PortOffset), PicBox.Height - PortOffset, ClampDiameter, ClampDiameter))
				Me.m_GraphikADCPort.Add(PlusMinus)
			Next
		Catch ex As Exception
			storeException(ex, Nothing)
		End Try
	End Sub


#End Region

End Class
