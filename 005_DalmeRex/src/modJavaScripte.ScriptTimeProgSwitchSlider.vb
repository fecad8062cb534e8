Imports CommonTools

Partial Module modJavaScripte

    '########################################################################################################
    '# TimeProg
    '########################################################################################################
    Friend Function writeScriptTimeProg() As String

        Dim script As String = ""

        Try
            ' Hit codes start at 1 so that -1 can mean no block under the pointer.
            script = "const eTop=1,eRight=2,eBottom=3,eLeft=4,eCenter=5;" & vbNewLine
            ' The left margin holds the day labels drawn at x=2, and the top margin holds the hour
            ' numbers drawn at y=10.
            script &= "const TimeCanvasLeft=18;" & vbNewLine
            script &= "const TimeCanvasTop=13;" & vbNewLine
            script &= "var TimeStep=15;" & vbNewLine
            script &= "var TimeDiv=document.getElementById('TimeDiv');" & vbNewLine
            script &= "var TimeCanvas=document.getElementById('TimeCanvas');" & vbNewLine
            script &= "var TimeCtx;" & vbNewLine
            script &= "var TimeCtxWidth;" & vbNewLine
            script &= "var TimeCtxHeight;" & vbNewLine
            script &= "var TimeCanvasWidth;" & vbNewLine
            script &= "var TimeCanvasHeigth;" & vbNewLine
            script &= "var ActivTimeProg=-1;" & vbNewLine
            script &= "var ActivTcl=null;" & vbNewLine
            script &= "var OldTcl=null;" & vbNewLine
            script &= "var TimeCtrlEnabled=true;" & vbNewLine
            ' ColFgLabel is placed inside single quotes in the script, so it must not contain a
            ' quote character.
            script &= "var TimeCtrlTxtColor='" & ColFgLabel & "';" & vbNewLine

            ' Init runs as soon as the script is parsed. TimeCanvas and TimeDiv are looked up at
            ' that moment, so the script must come after those elements. Without a canvas, no
            ' handlers are attached.
            script &= "Init();" & vbNewLine
            script &= "function Init()" & vbNewLine
            script &= "{ if(TimeCanvas!=null)" & vbNewLine
            script &= "    {TimeCtx=TimeCanvas.getContext('2d');" & vbNewLine
            script &= "     TimeCtxWidth=TimeCanvas.width;" & vbNewLine
            script &= "     TimeCtxHeight=TimeCanvas.height;" & vbNewLine
            script &= "     TimeCanvasWidth=TimeCtxWidth-TimeCanvasLeft;" & vbNewLine
            script &= "     TimeCanvasHeight=TimeCtxHeight-TimeCanvasTop;" & vbNewLine
            ' Touch events use the same handlers as the mouse. Positions go through getMousePos
            ' for both kinds of input.
            script &= "     TimeCanvas.addEventListener('touchstart',TimeCanvasMouseDown,false);" & vbNewLine
            script &= "     TimeCanvas.addEventListener('touchmove',TimeCanvasMouseMove,false);" & vbNewLine
            script &= "     TimeCanvas.addEventListener('touchend',TimeCanvasMouseUp,false);" & vbNewLine
            script &= "     TimeCanvas.onmouseup=TimeCanvasMouseUp;" & vbNewLine
            script &= "     TimeCanvas.onmousedown=TimeCanvasMouseDown;" & vbNewLine
            script &= "     TimeCanvas.onmousemove=TimeCanvasMouseMove;" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function resizeTimeControl(Enabled)" & vbNewLine
            script &= "{ TimeCtxWidth=TimeCanvas.width;" & vbNewLine
            script &= "  TimeCtxHeight=TimeCanvas.height;" & vbNewLine
            ' Unlike Init, this leaves 5 px spare on the right of the grid.
            script &= "  TimeCanvasWidth=TimeCtxWidth-TimeCanvasLeft-5;" & vbNewLine
            script &= "  TimeCanvasHeight=TimeCtxHeight-TimeCanvasTop;" & vbNewLine
            script &= "  DrawTimeControl(Enabled)" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function TimeProg(StartTime,EndTime,StartDay,EndDay)" & vbNewLine
            script &= "{ this.StartTime=StartTime;" & vbNewLine
            script &= "  this.EndTime=EndTime;" & vbNewLine
            script &= "  this.StartDay=StartDay;" & vbNewLine
            script &= "  this.EndDay=EndDay;" & vbNewLine
            script &= "}" & vbNewLine

            'OnCanvasMouseUp
            script &= "function TimeCanvasMouseUp()" & vbNewLine
            script &= "{ if(mouseButtonPressed) " & vbNewLine
            script &= "    {ActivTcl[ActivTimeProg]=setTclLimits(ActivTcl[ActivTimeProg]);" & vbNewLine
            ' After clamping, start and end are swapped if they are reversed, so stored blocks
            ' always have StartTime<=EndTime and StartDay<=EndDay.
            script &= "     if(ActivTcl[ActivTimeProg].StartTime > ActivTcl[ActivTimeProg].EndTime) " & vbNewLine
            script &= "       {tmp=ActivTcl[ActivTimeProg].StartTime;" & vbNewLine
            script &= "        ActivTcl[ActivTimeProg].StartTime=ActivTcl[ActivTimeProg].EndTime;" & vbNewLine
            script &= "        ActivTcl[ActivTimeProg].EndTime=tmp;" & vbNewLine
            script &= "       }" & vbNewLine
            script &= "     if(ActivTcl[ActivTimeProg].StartDay > ActivTcl[ActivTimeProg].EndDay) " & vbNewLine
            script &= "       {tmp=ActivTcl[ActivTimeProg].StartDay;" & vbNewLine
            script &= "        ActivTcl[ActivTimeProg].StartDay=ActivTcl[ActivTimeProg].EndDay;" & vbNewLine
            script &= "        ActivTcl[ActivTimeProg].EndDay=tmp;" & vbNewLine
            script &= "       }" & vbNewLine
            ' A change is reported only when the result differs from the press-time snapshot. A
            ' plain click on a block selects it without raising TimeProgChangeEvent.
            script &= "     if(OldTcl.StartDay!=ActivTcl[ActivTimeProg].StartDay || " & vbNewLine
            script &= "        OldTcl.StartTime!=ActivTcl[ActivTimeProg].StartTime ||" & vbNewLine
            script &= "        OldTcl.EndDay!=ActivTcl[ActivTimeProg].EndDay ||" & vbNewLine
            script &= "        OldTcl.EndTime!=ActivTcl[ActivTimeProg].EndTime)" & vbNewLine
            script &= "       {TimeProgChangeEvent();}" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "  mouseButtonPressed=false;" & vbNewLine
            script &= "  mouseMoveMode=-1;" & vbNewLine
            script &= "}" & vbNewLine

            'OnCanvasMouseDown
            script &= "function TimeCanvasMouseDown(e)" & vbNewLine
            script &= "{ mouseDownPos=getMousePos(TimeCanvas,e);" & vbNewLine
            ' Converts CSS pixels to canvas pixels when the canvas is shown scaled. For example, a
            ' canvas 900 wide shown at 450 px gives z=2. The same factor is used for y, so the
            ' canvas must keep its aspect ratio when scaled.
            script &= "  var z=TimeCanvas.width/TimeCanvas.clientWidth;" & vbNewLine
            script &= "  mouseDownPos.x=mouseDownPos.x*z;" & vbNewLine
            script &= "  mouseDownPos.y=mouseDownPos.y*z;" & vbNewLine
            ' Prevents the default action so a touch on the canvas does not scroll or select while
            ' a block is dragged.
            script &= "  e.preventDefault();" & vbNewLine
            ' The selection is cleared before hit-testing. isTpRectVisible with click=true sets
            ' ActivTimeProg again only when a block is hit.
            script &= "  ActivTimeProg=-1;" & vbNewLine
            script &= "  var ao=getActivObjectPar();" & vbNewLine
            script &= "  if(ActivTcl!=null && ao.TcOn)" & vbNewLine
            script &= "    {mouseMoveMode=isTpRectVisible(mouseDownPos.x,mouseDownPos.y,true);" & vbNewLine
            script &= "     if(mouseMoveMode > -1)  " & vbNewLine
            script &= "       {mouseButtonPressed=true;" & vbNewLine
            ' OldTcl is a snapshot taken at press time. Every move computes from it plus the total
            ' drag distance, so rounding does not pile up across move events.
            script &= "        OldTcl=new TimeProg(ActivTcl[ActivTimeProg].StartTime," & vbNewLine
            script &= "                            ActivTcl[ActivTimeProg].EndTime," & vbNewLine
            script &= "                            ActivTcl[ActivTimeProg].StartDay," & vbNewLine
            script &= "                            ActivTcl[ActivTimeProg].EndDay);" & vbNewLine
            script &= "       }" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "  DrawTimeControl(TimeCtrlEnabled);" & vbNewLine
            script &= "}" & vbNewLine

            'OnCanvasMouseMove
            script &= "function TimeCanvasMouseMove(e)" & vbNewLine
            script &= "{ mouseMovePos=getMousePos(TimeCanvas,e);" & vbNewLine
            script &= "  var z=TimeCanvas.width/TimeCanvas.clientWidth;" & vbNewLine
            script &= "  mouseMovePos.x=mouseMovePos.x*z;" & vbNewLine
            script &= "  mouseMovePos.y=mouseMovePos.y*z;" & vbNewLine
            script &= "  if(isMobil()){e.preventDefault();}" & vbNewLine
            script &= "  if(mouseButtonPressed)" & vbNewLine
            script &= "    {var dx=mouseMovePos.x-mouseDownPos.x;" & vbNewLine
            script &= "     var dy=mouseMovePos.y-mouseDownPos.y;" & vbNewLine
            script &= "     switch(mouseMoveMode)" & vbNewLine
            script &= "        {case eLeft:" & vbNewLine
            ' Pixels become minutes at 1440 per canvas width. At a width of 720, a 30 px drag is
            ' 60 minutes, and the result then snaps to TimeStep.
            script &= "           var d=getStepTime(OldTcl.StartTime+Math.round(dx*1440/TimeCanvasWidth));" & vbNewLine
            ' A new start is accepted only while it stays before EndTime, so dragging an edge
            ' never gives zero or negative width.
            script &= "           if(d<ActivTcl[ActivTimeProg].EndTime)" & vbNewLine
            script &= "             {ActivTcl[ActivTimeProg].StartTime=d;}" & vbNewLine
            script &= "           break;" & vbNewLine
            script &= "         case eRight:" & vbNewLine
            script &= "           var d=getStepTime(OldTcl.EndTime+Math.round(dx*1440/TimeCanvasWidth));" & vbNewLine
            script &= "           if(d>ActivTcl[ActivTimeProg].StartTime)" & vbNewLine
            script &= "             {ActivTcl[ActivTimeProg].EndTime=d;}" & vbNewLine
            script &= "           break;" & vbNewLine
            script &= "         case eTop:" & vbNewLine
            script &= "           var d=OldTcl.StartDay+Math.round(dy*7/TimeCanvasHeight);" & vbNewLine
            ' Days allow equality, because a block whose start and end are the same day is one
            ' valid row.
            script &= "           if(d<=ActivTcl[ActivTimeProg].EndDay)" & vbNewLine
            script &= "             {ActivTcl[ActivTimeProg].StartDay=d;}" & vbNewLine
            script &= "           break;" & vbNewLine
            script &= "         case eBottom:" & vbNewLine
            script &= "           var d=OldTcl.EndDay+Math.round(dy*7/TimeCanvasHeight);" & vbNewLine
            script &= "           if(d>=ActivTcl[ActivTimeProg].StartDay)" & vbNewLine
            script &= "             {ActivTcl[ActivTimeProg].EndDay=d;}" & vbNewLine
            script &= "           break;" & vbNewLine
            ' The centre drag shifts all four values by the same offset, so the order is kept.
            ' Clamping in setTclLimits can still shrink the block at the grid border.
            script &= "         case eCenter: " & vbNewLine
            script &= "           ActivTcl[ActivTimeProg].StartTime=getStepTime(OldTcl.StartTime+Math.round(dx*1440/TimeCanvasWidth));" & vbNewLine
            script &= "           ActivTcl[ActivTimeProg].EndTime=getStepTime(OldTcl.EndTime+Math.round(dx*1440/TimeCanvasWidth));" & vbNewLine
            script &= "           ActivTcl[ActivTimeProg].StartDay=OldTcl.StartDay+Math.round(dy*7/TimeCanvasHeight);" & vbNewLine
            script &= "           ActivTcl[ActivTimeProg].EndDay=OldTcl.EndDay+Math.round(dy*7/TimeCanvasHeight);" & vbNewLine
            script &= "           break;" & vbNewLine
            script &= "         default:" & vbNewLine
            script &= "           return false;" & vbNewLine
            script &= "        }" & vbNewLine
            script &= "     ActivTcl[ActivTimeProg]=setTclLimits(ActivTcl[ActivTimeProg]);" & vbNewLine
            script &= "     if(ActivTcl[ActivTimeProg] != OldTcl) DrawTimeControl(true);" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "  else" & vbNewLine
            script &= "    {var cur;" & vbNewLine
            script &= "     var ao=getActivObjectPar();" & vbNewLine
            script &= "     if(ActivTcl!=null && ao.TcOn)" & vbNewLine
            ' Without a pressed button, the pointer only changes the cursor to show which edge or
            ' body a drag would act on. Passing false keeps the selection unchanged.
            script &= "       {switch(isTpRectVisible(mouseMovePos.x,mouseMovePos.y,false))" & vbNewLine
            script &= "           {case eTop:    cur='n-resize';break;" & vbNewLine
            script &= "            case eRight:  cur='e-resize';break;" & vbNewLine
            script &= "            case eBottom: cur='n-resize';break;" & vbNewLine
            script &= "            case eLeft:   cur='e-resize';break;" & vbNewLine
            script &= "            case eCenter: cur='move'    ;break;" & vbNewLine
            script &= "            case -1:      cur='default' ;break;" & vbNewLine
            script &= "           }" & vbNewLine
            script &= "       }" & vbNewLine
            script &= "     TimeCanvas.style.cursor=cur;" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "}" & vbNewLine

            'isTpRectVisible
            script &= "function isTpRectVisible(x,y,click)" & vbNewLine
            script &= "{ if(ActivTcl==null){return false;}" & vbNewLine
            script &= "  var xScale=TimeCanvasWidth/1440;" & vbNewLine
            script &= "  var yScale=TimeCanvasHeight/7;" & vbNewLine
            script &= "  var bo=10;" & vbNewLine
            script &= "  var atp=-1;" & vbNewLine
            script &= "  var cur=-1;" & vbNewLine
            script &= "  for(var i=0;i < ActivTcl.length;i++)" & vbNewLine
            script &= "     {var rx=Math.round(TimeCanvasLeft + ActivTcl[i].StartTime * xScale);" & vbNewLine
            script &= "      var ry=Math.round(TimeCanvasTop + ActivTcl[i].StartDay * yScale);" & vbNewLine
            script &= "      var rw=Math.round((ActivTcl[i].EndTime-ActivTcl[i].StartTime) * xScale)-2;" & vbNewLine
            script &= "      var rh=Math.round((ActivTcl[i].EndDay-ActivTcl[i].StartDay+1) * yScale)-4;" & vbNewLine

            ' Hit areas are tested top, right, bottom, left, then centre, so a 20 px band around
            ' each edge wins over the body. Blocks later in ActivTcl overwrite earlier hits, which
            ' matches the drawing order where later blocks are painted on top.
            script &= "      if(isRectVisible(rx,ry-bo,rw,2*bo,x,y))    {atp=i;cur=eTop;}" & vbNewLine
            script &= "      else if(isRectVisible(rx+rw-bo,ry,2*bo,rh,x,y)) {atp=i;cur=eRight;}" & vbNewLine
            script &= "      else if(isRectVisible(rx,ry+rh-bo,rw,2*bo,x,y)) {atp=i;cur=eBottom;}" & vbNewLine
            script &= "      else if(isRectVisible(rx-bo,ry,2*bo,rh,x,y))    {atp=i;cur=eLeft}" & vbNewLine
            script &= "      else if(isRectVisible(rx,ry,rw,rh,x,y))         {atp=i;cur=eCenter;}" & vbNewLine
            script &= "     }" & vbNewLine
            script &= "  if(click) {ActivTimeProg=atp;}" & vbNewLine
            script &= "  return cur;" & vbNewLine
            script &= "}" & vbNewLine

            'isRectVisible
            script &= "function isRectVisible(left,top,width,height,x,y)" & vbNewLine
            ' Hit-testing builds a path on TimeCtx and so replaces whatever path is current. It
            ' must not run between building a path and filling or stroking it.
            script &= "{ TimeCtx.beginPath();" & vbNewLine
            script &= "  TimeCtx.rect(left,top,width,height);" & vbNewLine
            script &= "  TimeCtx.closePath();" & vbNewLine
            script &= "  return TimeCtx.isPointInPath(x,y);" & vbNewLine
            script &= "}" & vbNewLine

            'DrawTimeControl
            script &= "function DrawTimeControl(Enabled)" & vbNewLine
            script &= "{ var BoderCol='rgba(128,128,128,0.6)';" & vbNewLine
            script &= "  TimeCtrlEnabled=Enabled;" & vbNewLine
            script &= "  var BgCol=(Enabled) ? '#00a':'#555';" & vbNewLine
            script &= "  var BgColToDay=(Enabled) ? '#33a':'#666';" & vbNewLine
            script &= "  var FgCol=(Enabled) ? 'rgba(255,0,0,0.7)':'rgba(150,150,150,0.7)';" & vbNewLine
            ' getDay() counts from Sunday=0. Adding 6 modulo 7 makes Monday row 0 and Sunday row
            ' 6, matching the day label order.
            script &= "  var ToDay=((new Date()).getDay() + 6) % 7;" & vbNewLine
            ' The row height is rounded down to whole pixels. For a height of 143, 143%7=3, so
            ' each row is 140/7=20.
            script &= "  var DayHight=(TimeCanvasHeight-TimeCanvasHeight%7)/7;" & vbNewLine
            script &= "  var day=['Mo','Di','Mi','Do','Fr','Sa','So']" & vbNewLine
            script &= "  TimeCtx.clearRect(0,0,TimeCtxWidth,TimeCtxHeight);" & vbNewLine
            script &= "  TimeCtx.lineWidth=1;" & vbNewLine
            script &= "  TimeCtx.strokeStyle=BoderCol;" & vbNewLine
            script &= "  TimeCtx.font='10px Arial';" & vbNewLine
            script &= "  for(var i=0;i < 7;i++)" & vbNewLine
            script &= "    {TimeCtx.beginPath();" & vbNewLine
            ' The -0.5 puts 1 px borders on pixel centres so they are drawn sharp.
            script &= "     TimeCtx.rect(TimeCanvasLeft,TimeCanvasTop+i*DayHight-0.5,TimeCanvasWidth,DayHight);" & vbNewLine
            script &= "     TimeCtx.fillStyle=(i==ToDay) ? BgColToDay : BgCol;" & vbNewLine
            script &= "     TimeCtx.fill();" & vbNewLine
            script &= "     TimeCtx.stroke();" & vbNewLine
            script &= "     TimeCtx.fillStyle=TimeCtrlTxtColor;" & vbNewLine
            script &= "     TimeCtx.fillText(day[i],2,TimeCanvasTop+(i+0.55)*DayHight);" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "  var HourWidth=TimeCanvasWidth/24;" & vbNewLine
            script &= "  for(var i=1;i < 24;i++)" & vbNewLine
            script &= "     {TimeCtx.beginPath();" & vbNewLine
            script &= "      var x=parseInt(TimeCanvasLeft+i*HourWidth);" & vbNewLine
            script &= "      TimeCtx.moveTo(x,TimeCanvasTop);" & vbNewLine
            script &= "      TimeCtx.lineTo(x,TimeCanvasTop+TimeCanvasHeight);" & vbNewLine
            script &= "      TimeCtx.stroke();" & vbNewLine
            script &= "     }" & vbNewLine
            script &= "  TimeCtx.fillStyle=TimeCtrlTxtColor;" & vbNewLine
            ' The hour label spacing is 5 px narrower than the grid, so the final label 24 still
            ' fits inside the canvas.
            script &= "  var Hdif=(TimeCanvasWidth-5)/24;" & vbNewLine
            script &= "  for(var i=0;i<25;i++)" & vbNewLine
            script &= "     {TimeCtx.fillText(i,TimeCanvasLeft+i*Hdif-3,10);}" & vbNewLine
            'Draw activ TimeProg 
            script &= "  var op=getActivObjectPar();" & vbNewLine
            ' The day grid is already drawn when no active object exists, so an empty grid remains
            ' visible.
            script &= "  if(op==null) {return false;}" & vbNewLine
            script &= "  var tcl=op.Tcl;" & vbNewLine
            script &= "  var xScale=TimeCanvasWidth/1440;" & vbNewLine
            script &= "  var yScale=TimeCanvasHeight/7;" & vbNewLine
            script &= "  var LineOffset;" & vbNewLine
            'Draw ghost TimeProg 
            script &= "  if(GhostTcl!=null)" & vbNewLine
            script &= "    {DrawTimeControlItem(GhostTcl,'rgba(20,20,20,0.5)','rgb(80,80,80)',true);}" & vbNewLine
            script &= "  DrawTimeControlItem(tcl,FgCol,'white',false);" & vbNewLine
            'Draw error TimeProg
            script &= "  if(ErrorTcl!=null)" & vbNewLine
            script &= "    {DrawTimeControlItem(ErrorTcl,'rgba(0,255,0,0.5)','rgb(0,255,0)',true);}" & vbNewLine
            'Draw actual time
            script &= "  TimeCtx.lineWidth=4;" & vbNewLine
            script &= "  TimeCtx.strokeStyle='rgb(255,215,0)';" & vbNewLine
            script &= "  TimeCtx.beginPath();" & vbNewLine
            script &= "  var d=new Date()" & vbNewLine
            script &= "  var h=d.getHours();" & vbNewLine
            script &= "  var m=d.getMinutes();" & vbNewLine
            ' Hours as a fraction, for example 13:30 gives 13.5, then scaled by the hour width.
            script &= "  var t=h+m/60;" & vbNewLine
            script &= "  var x=parseInt(TimeCanvasLeft+t*HourWidth);" & vbNewLine
            script &= "  var y=TimeCanvasTop+ToDay*DayHight-0.5;" & vbNewLine
            script &= "  TimeCtx.moveTo(x,y);" & vbNewLine
            script &= "  TimeCtx.lineTo(x,y+DayHight+0.5);" & vbNewLine
            script &= "  TimeCtx.stroke();" & vbNewLine
            script &= "}" & vbNewLine

            'DrawTimeControlItem
            script &= "function DrawTimeControlItem(tcl,FillCol,BorderCol,isGhost)" & vbNewLine
            script &= "{ var xScale=TimeCanvasWidth/1440;" & vbNewLine
            script &= "  var yScale=TimeCanvasHeight/7;" & vbNewLine
            script &= "  for(var i=0;i < tcl.length;i++)" & vbNewLine
            script &= "    {TimeCtx.beginPath();" & vbNewLine
            script &= "     TimeCtx.strokeStyle=BorderCol;" & vbNewLine
            ' Only the selected block of the non-ghost list gets the 2 px border.
            script &= "     if(i==ActivTimeProg && !isGhost)" & vbNewLine
            script &= "       {TimeCtx.lineWidth=2;}" & vbNewLine
            script &= "     else" & vbNewLine
            script &= "       {TimeCtx.lineWidth=1;}" & vbNewLine
            ' Half the line width aligns the stroke with the pixel grid. The -2 and -4 on width
            ' and height leave a visible gap between neighbouring blocks. At xScale 0.5, a 60
            ' minute block is 30-2=28 px wide.
            script &= "     var LineOffset=TimeCtx.lineWidth/2;" & vbNewLine
            script &= "     var x=Math.round(TimeCanvasLeft + tcl[i].StartTime * xScale) + LineOffset;" & vbNewLine
            script &= "     var y=Math.round(TimeCanvasTop + tcl[i].StartDay * yScale) + LineOffset;" & vbNewLine
            script &= "     var w=Math.round((tcl[i].EndTime-tcl[i].StartTime) * xScale)-2;" & vbNewLine
            script &= "     var h=Math.round((tcl[i].EndDay-tcl[i].StartDay+1) * yScale)-4;" & vbNewLine
            script &= "     TimeCtx.rect(x,y,w,h);" & vbNewLine
            script &= "     TimeCtx.fillStyle=FillCol;" & vbNewLine
            script &= "     TimeCtx.fill();" & vbNewLine
            script &= "     TimeCtx.stroke();" & vbNewLine
            script &= "     if(!isGhost)" & vbNewLine
            script &= "       {DrawTimeControlItemTime(tcl[i].StartTime,x,y,h);" & vbNewLine
            script &= "        DrawTimeControlItemTime(tcl[i].EndTime,x+w,y,h);" & vbNewLine
            script &= "       }" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "}" & vbNewLine

            'DrawTimeControlItemTime
            script &= "function DrawTimeControlItemTime(txt,x,y,h)" & vbNewLine
            script &= "{ txt=getTimeString(txt); " & vbNewLine
            script &= "  var w=TimeCtx.measureText(txt).width;" & vbNewLine
            script &= "  x=x-w/2;" & vbNewLine
            script &= "  y=y+h/2;" & vbNewLine
            ' Centres the label on the edge, then keeps it inside the right canvas edge and right
            ' of the day labels.
            script &= "  if(x > TimeCtxWidth-w) {x=TimeCtxWidth-w;}" & vbNewLine
            script &= "  if(x < TimeCanvasLeft+2) {x=TimeCanvasLeft+2;}" & vbNewLine
            script &= "  TimeCtx.fillStyle='rgba(0,0,0,0.5)';" & vbNewLine
            script &= "  TimeCtx.fillRect(x-2,y-6,w+4,13);" & vbNewLine
            script &= "  TimeCtx.fillStyle='white';" & vbNewLine
            script &= "  TimeCtx.fillText(txt,x,y+4);" & vbNewLine
            script &= "}" & vbNewLine

            'getTimeString(t As Integer) As String
            script &= "function getTimeString(t)" & vbNewLine
            ' Minutes to HH:MM with zero padding. For example, 75 gives '01:15' and 1440 gives
            ' '24:00'.
            script &= "{ var h=(Math.floor(t/60)).toString();" & vbNewLine
            script &= "  var m=(t%60).toString();" & vbNewLine
            script &= "  if(h.length==1) {h='0'+h;}" & vbNewLine
            script &= "  if(m.length==1) {m='0'+m;}" & vbNewLine
            script &= "  var nt=h+':'+m;" & vbNewLine
            script &= "  return nt;" & vbNewLine
            script &= "}" & vbNewLine

            'function setTclLimits
            script &= "function setTclLimits(tcl)" & vbNewLine
            script &= "{ var st=tcl.StartTime;" & vbNewLine
            script &= "  var et=tcl.EndTime;" & vbNewLine
            script &= "  var sd=tcl.StartDay;" & vbNewLine
            script &= "  var ed=tcl.EndDay;" & vbNewLine
            script &= "  var tmp;" & vbNewLine
            ' Times are clamped to 0..1440 minutes and days to 0..6. A new TimeProg is returned and
            ' the argument is left unchanged.
            script &= "  if(st < 0){st=0;}" & vbNewLine
            script &= "  if(st > 1440){st=1440;}" & vbNewLine
            script &= "  if(et < 0){et=0;}" & vbNewLine
            script &= "  if(et > 1440){et=1440;}" & vbNewLine
            script &= "  if(sd < 0){sd=0;}" & vbNewLine
            script &= "  if(sd > 6){sd=6;}" & vbNewLine
            script &= "  if(ed < 0){ed=0;}" & vbNewLine
            script &= "  if(ed > 6){ed=6;}" & vbNewLine
            script &= "  return new TimeProg(st,et,sd,ed);" & vbNewLine
            script &= "}" & vbNewLine

            'TimeString2Array(TimeList As String) As Array
            script &= "function TimeString2Array(TimeList)" & vbNewLine
            ' A null list returns undefined, not an empty array.
            script &= "{ if(TimeList==null) {return;}" & vbNewLine
            script &= "  var tArray = new Array();" & vbNewLine
            ' The format is 'StartTime;EndTime;StartDay;EndDay|' per block, for example
            ' '480;960;1;2|'. The trailing '|' leaves an empty last piece, which is skipped.
            script &= "  var tp=TimeList.split('|');" & vbNewLine
            script &= "  for(var i=0;i < tp.length;i++)" & vbNewLine
            script &= "     {if(tp[i]!='')" & vbNewLine
            script &= "        {var t=tp[i].split(';');" & vbNewLine
            script &= "         var st=parseInt(t[0]);" & vbNewLine
            script &= "         var et=parseInt(t[1]);" & vbNewLine
            script &= "         var sd=parseInt(t[2]);" & vbNewLine
            script &= "         var ed=parseInt(t[3]);" & vbNewLine
            script &= "         tArray[tArray.length]=new TimeProg(st,et,sd,ed);" & vbNewLine
            script &= "        }" & vbNewLine
            script &= "     }" & vbNewLine
            script &= "  return tArray;" & vbNewLine
            script &= "}" & vbNewLine

            'TimeArray2String(tcl As Array) As String
            script &= "function TimeArray2String(tcl)" & vbNewLine
            script &= "{ var tmp='';" & vbNewLine
            ' An undefined list gives an empty string, which TimeString2Array reads back as an
            ' empty array.
            script &= "  if(typeof(tcl)=='undefined') {return '';}" & vbNewLine
            script &= "  for(var i=0;i < tcl.length;i++)" & vbNewLine
            script &= "    {var sd=tcl[i].StartDay,st=tcl[i].StartTime;" & vbNewLine
            script &= "     var ed=tcl[i].EndDay,et=tcl[i].EndTime;" & vbNewLine
            script &= "     tmp +=st.toString()+';'+et.toString()+';'+sd.toString()+';'+ed.toString()+'|';" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "  return tmp;" & vbNewLine
            script &= "}" & vbNewLine

            'setTimeStep
            script &= "function setTimeStep(t)" & vbNewLine
            ' TimeStep is a number of minutes and must be positive. Zero or a non-number makes
            ' getStepTime return NaN.
            script &= "{ TimeStep=parseInt(t.value);" & vbNewLine
            script &= "}" & vbNewLine

            'getStepTime
            script &= "function getStepTime(t)" & vbNewLine
            ' Rounds to the nearest multiple of TimeStep. With TimeStep 15, 52 becomes 45 and 53
            ' becomes 60.
            script &= "{ var xt=Math.round(t/TimeStep)*TimeStep;" & vbNewLine
            script &= "  return xt;" & vbNewLine
            script &= "}" & vbNewLine

            'TimeProgAdd
            script &= "function TimeProgAdd()" & vbNewLine
            ' New block from 480 to 960 minutes (08:00 to 16:00) on rows 1 to 2. It becomes the
            ' selection at once.
            script &= "{ ActivTcl[ActivTcl.length]=new TimeProg(480,960,1,2);" & vbNewLine
            script &= "  ActivTimeProg=ActivTcl.length-1;" & vbNewLine
            script &= "  DrawTimeControl(TimeCtrlEnabled);" & vbNewLine
            script &= "  TimeProgChangeEvent();" & vbNewLine
            script &= "}" & vbNewLine

            'TimeProgDel
            script &= "function TimeProgDel()" & vbNewLine
            script &= "{ if(ActivTimeProg > -1)" & vbNewLine
            ' Removes the selected block and clears the selection, so a second call without a new
            ' click does nothing.
            script &= "    {ActivTcl.splice(ActivTimeProg,1);" & vbNewLine
            script &= "     ActivTimeProg=-1;" & vbNewLine
            script &= "     DrawTimeControl(TimeCtrlEnabled);  " & vbNewLine
            script &= "     TimeProgChangeEvent();" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "}"

        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return script

    End Function

    '########################################################################################################
    '# SwitchOnOff
    '########################################################################################################
    Friend Function writeScriptSwitchOnOff() As String

        Dim script As String = ""

        Try

            script = "function setOnOffBtn(name,value)" & vbNewLine
            script &= "{ var elem=document.getElementById(name);" & vbNewLine
            script &= "  if(elem==null) {return false;}" & vbNewLine
            script &= "  setOnOffImage(elem,value);" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function getOnOffImage(elem)" & vbNewLine
            ' The switch state is kept only in the image file name. 'OnOff2.png' means on.
            script &= "{ if(elem.src.endsWith('OnOff2.png')) {return true;}" & vbNewLine
            script &= "  return false;" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function setOnOffImage(elem,value)" & vbNewLine
            ' replace changes the source only when the other state's name is present, so setting
            ' the current state again leaves it unchanged.
            script &= "{ if(value) " & vbNewLine
            script &= "    {elem.src=elem.src.replace('OnOff1.png','OnOff2.png');}" & vbNewLine
            script &= "  else " & vbNewLine
            script &= "    {elem.src=elem.src.replace('OnOff2.png','OnOff1.png');}" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function setOnOffEnabled(name,value)" & vbNewLine
            script &= "{ var elem=document.getElementById(name);" & vbNewLine
            script &= "  elem.className=value ? 'OnOffImg' : 'OnOffImgDisabled';" & vbNewLine
            script &= "}" & vbNewLine

        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return script

    End Function

    '########################################################################################################
    '# Slider
    '########################################################################################################
    Friend Function writeScriptSlider() As String

        Dim script As String = ""

        Try

            script = "var SliderMoving=false;" & vbNewLine
            script &= "var SliderMouseDownX;" & vbNewLine
            script &= "var isSliderBoolean;" & vbNewLine
            script &= "var SliderObj;" & vbNewLine
            script &= "var SliderValue;" & vbNewLine
            script &= "var SliderDivLeft;" & vbNewLine
            script &= "var defaultSliderDivWidth=175;" & vbNewLine
            script &= "var defaultSliderWidth=50;" & vbNewLine

            script &= "function addSliderEvents(className)" & vbNewLine
            script &= "{var cDiv=document.getElementsByClassName(className)" & vbNewLine
            script &= " if(isMobil())" & vbNewLine
            script &= "   {for(var i=0;i < cDiv.length;i++)" & vbNewLine
            script &= "       {cDiv[i].addEventListener('touchstart',SliderMouseDown,false);" & vbNewLine
            script &= "        cDiv[i].addEventListener('touchmove',SliderMouseMove,false);" & vbNewLine
            script &= "        cDiv[i].addEventListener('touchend',SliderMouseUp,false);" & vbNewLine
            script &= "       }" & vbNewLine
            script &= "   }" & vbNewLine
            script &= " else" & vbNewLine
            script &= "   {for(var i=0;i < cDiv.length;i++)" & vbNewLine
            script &= "       {cDiv[i].onmousedown=SliderMouseDown;}" & vbNewLine
            script &= "   }" & vbNewLine
            ' Release is taken on the whole document, so letting go outside the slider still ends
            ' the drag.
            script &= "   document.onmouseup=SliderMouseUp;" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function SliderRefresh()" & vbNewLine
            script &= "{ var sObj=document.getElementsByClassName('Slider');" & vbNewLine
            script &= "  for(i=0;i<sObj.length;i++)" & vbNewLine
            script &= "     {var sid=getSliderAttribId(sObj[i].id);" & vbNewLine
            ' Places every slider again from its stored value, for example after the tracks have
            ' been laid out.
            script &= "      setSliderPos(sObj[i].id,SliderAttrib[sid].Val);" & vbNewLine
            script &= "     }" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function SliderMouseUp()" & vbNewLine
            script &= "{ if(SliderObj==null) {return false;}" & vbNewLine
            script &= "  var sid=getSliderAttribId(SliderObj.id);" & vbNewLine
            script &= "  if(isSliderBoolean)" & vbNewLine
            ' Boolean sliders snap to Max or Min on release, based on which side of the halfway
            ' value they are on.
            script &= "    {if(SliderValue > (SliderAttrib[sid].Max-SliderAttrib[sid].Min)/2)" & vbNewLine
            script &= "       {SliderValue=SliderAttrib[sid].Max;}" & vbNewLine
            script &= "     else" & vbNewLine
            script &= "       {SliderValue=SliderAttrib[sid].Min;}" & vbNewLine
            script &= "     setSliderPos(SliderObj.id,SliderValue);" & vbNewLine
            script &= "    }" & vbNewLine
            ' SliderChangeEvent runs before SliderAttrib is updated, so during the event
            ' SliderAttrib still holds the previous value.
            script &= "  SliderChangeEvent(SliderObj.id,SliderValue);" & vbNewLine
            script &= "  setSliderAttribValue(SliderObj.id,SliderValue);" & vbNewLine
            script &= "  SliderMoving=false;" & vbNewLine
            script &= "  SliderObj=null;" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function setSliderAttribValue(name,value)" & vbNewLine
            script &= "{ for(var i=0;i<SliderAttrib.length;i++)" & vbNewLine
            script &= "     {if(SliderAttrib[i].Name==name) {SliderAttrib[i].Val=value;break;}" & vbNewLine
            script &= "     }" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function SliderMouseDown(e)" & vbNewLine
            script &= "{ SliderObj=e.target;" & vbNewLine
            ' On touch devices, a touch on the track is redirected to its first child, the handle.
            script &= "  if(SliderObj.className=='SliderDiv' && isMobil()) {SliderObj=SliderObj.childNodes[0];}" & vbNewLine
            script &= "  if(SliderObj.className!='Slider') {SliderObj=null;return false;}" & vbNewLine
            ' Disabled sliders are recognised by the class of the parent track, which
            ' setSliderEnabled switches.
            script &= "  if(SliderObj.parentNode.className=='SliderDivDisabled') {SliderObj=null;return false;}" & vbNewLine
            script &= "  SliderMoving = true;" & vbNewLine
            script &= "  var elem=document.getElementById(SliderObj.id);" & vbNewLine
            script &= "  isSliderBoolean=(elem.title=='Bool')" & vbNewLine
            ' A release without a move reports the handle's own stored value.
            script &= "  SliderValue=SliderAttrib[getSliderAttribId(SliderObj.id)].Val;" & vbNewLine
            ' The drag starts from the handle's current CSS left. An empty style gives NaN, which
            ' is reset to 0 below.
            script &= "  SliderDivLeft=parseInt(SliderObj.style.left);" & vbNewLine
            script &= "  if(isMobil())" & vbNewLine
            script &= "    {e.preventDefault();" & vbNewLine
            script &= "     SliderMouseDownX=e.targetTouches[0].clientX;" & vbNewLine
            ' Adding the same listener function again does not stack in the DOM, so repeated
            ' presses register it only once.
            script &= "     document.addEventListener('touchmove',SliderMouseMove,false);" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "  else" & vbNewLine
            script &= "    {SliderMouseDownX=e.clientX;" & vbNewLine
            script &= "     document.onmousemove=SliderMouseMove;" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "  if(!SliderDivLeft) {SliderDivLeft=0;}" & vbNewLine
            script &= "  return false;" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function SliderMouseMove(e)" & vbNewLine
            script &= "{ if(SliderObj==null) {return false;};" & vbNewLine
            script &= "  if(SliderObj.className!='Slider') {SliderObj=null;return false;}" & vbNewLine
            script &= "  if(SliderObj.parentNode.className=='SliderDivDisabled') {SliderObj=null;return false;}" & vbNewLine
            script &= "  if(isMobil())" & vbNewLine
            script &= "    {if(e.changedTouches.length>0)" & vbNewLine
            script &= "       {e.preventDefault();" & vbNewLine
            script &= "        calcSliderValue(SliderDivLeft + e.targetTouches[0].clientX - SliderMouseDownX);" & vbNewLine
            script &= "       }" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "  else" & vbNewLine
            script &= "    {if(SliderMoving)" & vbNewLine
            script &= "       {calcSliderValue(SliderDivLeft + e.clientX - SliderMouseDownX);}" & vbNewLine
            script &= "    }" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function getSliderDivLeft(element)" & vbNewLine
            script &= "{ var elem=element,tagname='',x=0;" & vbNewLine
            ' Adds offsetLeft up the offsetParent chain and stops at BODY, which gives the page x
            ' of the element.
            script &= "  while((typeof(elem)=='object')&&(typeof(elem.tagName)!='undefined'))" & vbNewLine
            script &= "     {x+=elem.offsetLeft;" & vbNewLine
            script &= "      tagname=elem.tagName.toUpperCase();" & vbNewLine
            script &= "      if(tagname=='BODY') {elem=0;}" & vbNewLine
            script &= "      if(typeof(elem)=='object')" & vbNewLine
            script &= "        {if(typeof(elem.offsetParent)=='object') {elem=elem.offsetParent;}}" & vbNewLine
            script &= "     }" & vbNewLine
            script &= "  return x;" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function getSliderAttribId(name)" & vbNewLine
            script &= "{ for(var i=0;i < SliderAttrib.length;i++)" & vbNewLine
            script &= "    {if(SliderAttrib[i].Name==name) {return i;}}" & vbNewLine
            ' When no entry has that name, 0 is returned, so an unknown id reads and writes the
            ' first SliderAttrib entry.
            script &= "  return 0;" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function calcSliderValue(pos)" & vbNewLine
            script &= "{ if(SliderObj==null) {return false;}" & vbNewLine
            script &= "  var sid=getSliderAttribId(SliderObj.id);" & vbNewLine
            script &= "  var sDivWidth = SliderObj.parentNode.clientWidth; " & vbNewLine
            script &= "  var sWidth = SliderObj.clientWidth; " & vbNewLine
            ' The usable travel is the track width minus the handle width minus 12 px. With the
            ' default sizes, 175-50-12 gives 113 px.
            script &= "  var sRange = sDivWidth - sWidth -12;" & vbNewLine
            script &= "  if(pos > sRange) {pos=sRange;}" & vbNewLine
            script &= "  if(pos < 0) {pos=0;}" & vbNewLine
            script &= "  SliderObj.style.left = pos + 'px';" & vbNewLine
            ' The value is snapped down to a multiple of Dif. With Min 0, Max 100, Dif 5 and pos
            ' 56: 56/113*100 is 49.6, /5 is 9.9, truncated to 9, *5 gives 45.
            script &= "  SliderValue = SliderAttrib[sid].Min + parseInt(pos / sRange * (SliderAttrib[sid].Max-SliderAttrib[sid].Min) / SliderAttrib[sid].Dif) * SliderAttrib[sid].Dif;" & vbNewLine
            script &= "  if(isSliderBoolean)" & vbNewLine
            script &= "    {if(SliderValue > (SliderAttrib[sid].Max-SliderAttrib[sid].Min)/2)" & vbNewLine
            script &= "       {SliderValue=SliderAttrib[sid].Max;}" & vbNewLine
            script &= "     else" & vbNewLine
            script &= "       {SliderValue=SliderAttrib[sid].Min;}" & vbNewLine
            script &= "    }" & vbNewLine
            ' One decimal place is shown when the step is below 1, otherwise none.
            script &= "  var dec=(SliderAttrib[sid].Dif<1?1:0);" & vbNewLine
            ' This slider shows its value as a time via sec2Time instead of number and unit.
            script &= "  if(SliderObj.id=='AudioPlayerSlider')" & vbNewLine
            script &= "    {SliderObj.innerHTML=sec2Time(SliderValue);}" & vbNewLine
            script &= "  else" & vbNewLine
            script &= "    {SliderObj.innerHTML=SliderValue.toFixed(dec) + SliderAttrib[sid].Ext;}" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function setSliderPos(name,value)" & vbNewLine
            script &= "{ var obj=document.getElementById(name);" & vbNewLine
            script &= "  if(obj==null) {return false;}" & vbNewLine
            script &= "  var sid=getSliderAttribId(obj.id);" & vbNewLine
            script &= "  var sDivWidth = obj.parentNode.clientWidth; " & vbNewLine
            ' Hidden elements report clientWidth 0, so the default sizes stand in for positioning
            ' before the slider is shown.
            script &= "  if(sDivWidth==0) {sDivWidth=defaultSliderDivWidth;}" & vbNewLine
            script &= "  var sWidth = obj.clientWidth; " & vbNewLine
            script &= "  if(sWidth==0) {sWidth=defaultSliderWidth;}" & vbNewLine
            script &= "  var sRange = sDivWidth - sWidth -12;" & vbNewLine
            ' The inverse of calcSliderValue. Value 45 of 0..100 over 113 px gives 50 px. Max must
            ' differ from Min.
            script &= "  var objX = parseInt((value-SliderAttrib[sid].Min) * sRange / (SliderAttrib[sid].Max-SliderAttrib[sid].Min));" & vbNewLine
            script &= "  obj.style.left = objX + 'px';" & vbNewLine
            script &= "  var dec=(SliderAttrib[sid].Dif<1?1:0);" & vbNewLine
            script &= "  obj.innerHTML = value.toFixed(dec) + SliderAttrib[sid].Ext;" & vbNewLine
            script &= "  SliderAttrib[sid].Val=value;" & vbNewLine
            script &= "  return false;" & vbNewLine
            script &= "}" & vbNewLine

            script &= "function setSliderEnabled(name,value)" & vbNewLine
            script &= "{ var elem=document.getElementById(name).parentNode;" & vbNewLine
            script &= "  elem.className=value ? 'SliderDiv' : 'SliderDivDisabled';" & vbNewLine
            script &= "}" & vbNewLine

        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return script

    End Function

End Module
