Imports System.Reflection
Imports System.Threading
Imports DalmeRex

''' <summary>
''' The rules of the shared input controls, driven through their own mouse handling.
''' </summary>
Public Class ControlsTests

    ''' <summary>
    ''' Calls the control's protected On&lt;name&gt; (virtual, so an override runs), as a real mouse
    ''' event would.
    ''' </summary>
    Private Shared Sub Mouse(ctrl As Control, name As String, x As Integer, y As Integer, Optional button As MouseButtons = MouseButtons.Left)
        Dim m = GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        m.Invoke(ctrl, New Object() {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub

    Private Shared Function Host(ctrl As Control) As Form
        Dim f As New Form With {.Width = 700, .Height = 500, .ShowInTaskbar = False}
        f.Controls.Add(ctrl)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' A click on csOnOff_Button flips Value, raising Change and then Click (whose handlers read
    ' the new Value); a disabled button ignores the click.
    <Fact>
    Public Sub OnOffButton_ClickFlipsValueAndRaisesChange()
        RunUi(Sub()
                  Dim btn As New csOnOff_Button With {.Size = New Size(200, 40), .TextLabel = "Test"}
                  Using f = Host(btn)
                      Dim events As New List(Of String)
                      AddHandler btn.Change, Sub(s, e) events.Add("Change:" & btn.Value)
                      AddHandler btn.Click, Sub(s, e) events.Add("Click:" & btn.Value)

                      Mouse(btn.PicBox, "OnMouseDown", 10, 10)
                      Assert.True(btn.Value)
                      Assert.Equal(New String() {"Change:True", "Click:True"}, events.ToArray())

                      Mouse(btn.PicBox, "OnMouseDown", 10, 10)
                      Assert.False(btn.Value)
                      Assert.Equal(4, events.Count)

                      ' setting Value from code raises Change but no Click
                      events.Clear()
                      btn.Value = True
                      Assert.Equal(New String() {"Change:True"}, events.ToArray())
                      btn.Value = True
                      Assert.Single(events)

                      events.Clear()
                      btn.Enabled = False
                      Mouse(btn.PicBox, "OnMouseDown", 10, 10)
                      Assert.True(btn.Value)
                      Assert.Empty(events)
                  End Using
              End Sub)
    End Sub

    ' In tri-state mode each click steps TriVal Zero -> One -> Two -> Zero; Value is "ein" (One).
    <Fact>
    Public Sub OnOffButton_TriStateCyclesThroughItsThirdValue()
        RunUi(Sub()
                  Dim btn As New csOnOff_Button With {.Size = New Size(40, 40), .TriStateMode = True, .TriVal = 0}
                  Using f = Host(btn)
                      Dim changes As Integer = 0
                      AddHandler btn.Change, Sub(s, e) changes += 1

                      Dim seen As New List(Of csOnOff_Button.triState)
                      For i As Integer = 1 To 4
                          Mouse(btn.PicBox, "OnMouseDown", 5, 5)
                          seen.Add(btn.TriVal)
                      Next
                      Assert.Equal(New csOnOff_Button.triState() {csOnOff_Button.triState.One, csOnOff_Button.triState.Two, csOnOff_Button.triState.Zero, csOnOff_Button.triState.One}, seen.ToArray())
                      Assert.Equal(4, changes)
                      Assert.True(btn.Value)

                      ' the macro action stores TriVal as Integer: 2 = umschalten
                      btn.TriVal = CType(2, csOnOff_Button.triState)
                      Assert.False(btn.Value)
                      Assert.Equal(2, CInt(btn.TriVal))
                  End Using
              End Sub)
    End Sub

    ' csTimeControl writes its program in the registry form and answers getDayTime for now;
    ' DayTimeChanged reports each change of that answer.
    <Fact>
    Public Sub TimeControl_ProgramsAsStringAndDayTime()
        RunUi(Sub()
                  Dim tc As New csTimeControl
                  Dim dayTimes As New List(Of Boolean)
                  AddHandler tc.DayTimeChanged, Sub(s, dt) dayTimes.Add(dt)

                  Dim src As New List(Of clTimeProgItemTimes) From {New clTimeProgItemTimes(480, 960, 1, 2), New clTimeProgItemTimes(0, 1440, 5, 6)}
                  tc.TimeProgs = src
                  Assert.Equal("480;960;1;2|0;1440;5;6|", tc.getTimeProgsAsString())
                  ' the control works on a copy: the caller's list changes only when read back
                  src(0).StartTime = 0
                  Assert.Equal(480, tc.TimeProgs(0).StartTime)
                  Assert.Equal(tc.getTimeProgsAsString(), TimeProgsListToString(TimeProgListFromString(tc.getTimeProgsAsString())))

                  Dim today As Integer = getWeekDay() ' a holiday flag set by another test counts as its own day
                  tc.TimeProgs = New List(Of clTimeProgItemTimes)
                  Assert.False(tc.getDayTime())
                  dayTimes.Clear()
                  tc.TimeProgs = New List(Of clTimeProgItemTimes) From {New clTimeProgItemTimes(0, 1440, 0, 6)}
                  Assert.True(tc.getDayTime())
                  Assert.Equal(New Boolean() {True}, dayTimes.ToArray())

                  ' all day, but only on the other days of the week
                  Dim others As New List(Of clTimeProgItemTimes)
                  If today > 0 Then others.Add(New clTimeProgItemTimes(0, 1440, 0, today - 1))
                  If today < 6 Then others.Add(New clTimeProgItemTimes(0, 1440, today + 1, 6))
                  tc.TimeProgs = others
                  Assert.False(tc.getDayTime())
                  Assert.Equal(New Boolean() {True, False}, dayTimes.ToArray())

                  ' today, but not in this minute
                  Dim minute As Integer = Now.Hour * 60 + Now.Minute
                  Dim notNow As New clTimeProgItemTimes(If(minute < 720, 1000, 0), If(minute < 720, 1440, 400), today, today)
                  tc.TimeProgs = New List(Of clTimeProgItemTimes) From {notNow}
                  Assert.False(tc.getDayTime())

                  tc.TimeProgs = Nothing
                  Assert.Equal("", tc.getTimeProgsAsString())
                  Assert.False(tc.getDayTime())
              End Sub)
    End Sub

    ' Dragging a block's body moves it by whole raster steps (15 min) and raises SettingsChanged;
    ' the new times are in getTimeProgsAsString.
    <Fact>
    Public Sub TimeControl_DragMovesBlockOnTheRaster()
        RunUi(Sub()
                  Dim tc As New csTimeControl With {.Size = New Size(478, 325)}
                  Using f = Host(tc)
                      tc.TimeProgs = New List(Of clTimeProgItemTimes) From {New clTimeProgItemTimes(480, 960, 1, 2)}
                      Dim settings As Integer = 0
                      AddHandler tc.SettingsChanged, Sub(s) settings += 1

                      Dim pb As PictureBox = tc.PicBox
                      Dim xScale As Single = (pb.Width - 22 - 5) / 1440.0F
                      Dim yScale As Single = (pb.Height - 15 - 2) / 7.0F
                      Dim x0 As Integer = CInt(22 + 720 * xScale)
                      Dim y0 As Integer = CInt(15 + 2 * yScale - 2)
                      Mouse(pb, "OnMouseDown", x0, y0)
                      Mouse(pb, "OnMouseMove", CInt(x0 + 62 * xScale), y0)
                      Mouse(pb, "OnMouseUp", CInt(x0 + 62 * xScale), y0)

                      Assert.Equal("540;1020;1;2|", tc.getTimeProgsAsString())
                      Assert.Equal(1, settings)

                      ' a plain click only selects
                      Mouse(pb, "OnMouseDown", x0 + 5, y0)
                      Mouse(pb, "OnMouseUp", x0 + 5, y0)
                      Assert.Equal(1, settings)
                  End Using
              End Sub)
    End Sub

    ' csUpDown_Button keeps its value within Min..Max, also when stepped by its balls.
    <Fact>
    Public Sub UpDownButton_KeepsItsLimits()
        RunUi(Sub()
                  Dim ud As New csUpDown_Button With {.Size = New Size(222, 60), .Min = 0, .Max = 10, .Dif = 1}
                  Using f = Host(ud)
                      ud.Value = 15
                      Assert.Equal(10.0F, ud.Value)
                      ud.Value = -5
                      Assert.Equal(0.0F, ud.Value)
                      ud.Value = 7
                      Assert.Equal(7.0F, ud.Value)

                      ' up ball: the second square from the right; three presses from 9 stop at 10
                      ud.Value = 9
                      Dim upX As Integer = ud.Width - 2 * ud.Height + ud.Height \ 2
                      For i As Integer = 1 To 3
                          Mouse(ud.PicBox, "OnMouseDown", upX, ud.Height \ 2)
                          Mouse(ud.PicBox, "OnMouseUp", upX, ud.Height \ 2)
                      Next
                      Assert.Equal(10.0F, ud.Value)
                  End Using
              End Sub)
    End Sub

    ' A value typed into csUpDown_Button's text area with a decimal point is taken as shown,
    ' also under a German culture.
    <Fact>
    Public Sub UpDownButton_DirectInputTakesTheDecimalPoint()
        RunUi(Sub()
                  Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                  Dim ud As New csUpDown_Button With {.Size = New Size(222, 60), .Min = 0, .Max = 200, .Dif = 0.5F}
                  Using f = Host(ud)
                      Mouse(ud.PicBox, "OnMouseDown", 20, 30)
                      ud.txtDummy.Text = "12.5"
                      GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ud.txtDummy, New Object() {New KeyEventArgs(Keys.Enter)})
                      Assert.Equal(12.5F, ud.Value)
                  End Using
              End Sub)
    End Sub

    ' csSliderButton keeps its value within Min..Max and on its step.
    <Fact>
    Public Sub SliderButton_KeepsItsLimits()
        RunUi(Sub()
                  Dim sb As New csSliderButton With {.Size = New Size(250, 70), .Min = 0, .Max = 100, .Dif = 1}
                  Using f = Host(sb)
                      sb.Value = 150
                      Assert.Equal(100.0F, sb.Value)
                      sb.Value = -3
                      Assert.Equal(0.0F, sb.Value)
                      sb.Max = 50
                      sb.Value = 80
                      Assert.Equal(50.0F, sb.Value)
                      sb.Dif = 5
                      sb.Value = 23
                      Assert.Equal(20.0F, sb.Value)
                  End Using
              End Sub)
    End Sub

    ' csCmdButton raises Click on the press and, with ClickRepeat, again after ClickRepeatDelay1
    ' and then every ClickRepeatDelay2 while held; releasing stops it. Without ClickRepeat a press
    ' is one click.
    <Fact>
    Public Sub CmdButton_RepeatsItsClickWhileHeld()
        RunUi(Sub()
                  Dim btn As New csCmdButton With {.Size = New Size(65, 57), .ClickRepeat = True, .ClickRepeatDelay1 = 200, .ClickRepeatDelay2 = 40}
                  Using f = Host(btn)
                      Dim clicks As Integer = 0
                      AddHandler btn.Click, Sub(s, e) clicks += 1

                      Mouse(btn, "OnMouseDown", 10, 10)
                      Assert.Equal(1, clicks)
                      Pump(100)
                      Assert.Equal(1, clicks)       ' still in the first delay
                      Pump(500)
                      Dim held As Integer = clicks
                      Assert.True(held >= 4, $"only {held} clicks while held")
                      Mouse(btn, "OnMouseUp", 10, 10)
                      Pump(300)
                      Assert.Equal(held, clicks)

                      clicks = 0
                      btn.ClickRepeat = False
                      Mouse(btn, "OnMouseDown", 10, 10)
                      Pump(500)
                      Mouse(btn, "OnMouseUp", 10, 10)
                      Assert.Equal(1, clicks)
                  End Using
              End Sub)
    End Sub

    ' Selecting a csRadioButton from code clears its peer and raises Change once.
    <Fact>
    Public Sub RadioButton_ValueSelectsOneAndRaisesChangeOnce()
        RunUi(Sub()
                  SystemBoot = False
                  Dim rb1 As New csRadioButton With {.Size = New Size(40, 40)}
                  Dim rb2 As New csRadioButton With {.Size = New Size(40, 40), .Left = 50, .Value = True}
                  Using f = Host(rb1)
                      f.Controls.Add(rb2)
                      Dim changes As Integer = 0
                      AddHandler rb1.Change, Sub(s, e) changes += 1
                      rb1.Value = True
                      Assert.False(rb2.Value)
                      Assert.Equal(1, changes)
                  End Using
              End Sub)
    End Sub

    ' csColorPicker enables Set when only the brightness slider moved and sends the slider's value.
    <Fact>
    Public Sub ColorPicker_SendsTheNewBrightness()
        RunUi(Sub()
                  Dim cp As New csColorPicker With {.Size = New Size(400, 150)}
                  Using f = Host(cp)
                      cp.LED = New clLED With {.Animation = 1, .Duration = 20, .Color = Color.Red}
                      cp.Brightness = 0
                      Dim sent As Integer = -1
                      AddHandler cp.Changed, Sub(s, led, b) sent = b
                      Dim area = cp.sldBrightness.Controls.OfType(Of PictureBox).First
                      Mouse(area, "OnMouseDown", area.Width - 1, 5)
                      Mouse(area, "OnMouseUp", area.Width - 1, 5)
                      Assert.True(cp.btnSet.Enabled)
                      cp.btnSet.PerformClick()
                      Assert.True(sent > 0)
                      Assert.Equal(CInt(cp.sldBrightness.Value), sent)
                  End Using
              End Sub)
    End Sub

End Class
