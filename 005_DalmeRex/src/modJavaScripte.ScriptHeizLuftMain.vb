' Builds, as strings, the JavaScript for the heating tab and the ventilation tab of a web page.
' Each function reads current settings from cHeizung or cLüftung and embeds them as literals in
' variable declarations: slider attributes, on/off flags, and time programs still in string form.
' It then appends top-level calls that run at load, followed by the function definitions that
' those calls and page events use. Changes made in the page go back as command strings passed to
' readfile, built as 'setValue_…' or 'setTimeProg_…' with underscore-separated parts. Both
' functions catch any exception, hand it to storeException and return the text built up to that
' point.
Partial Module modJavaScripte


  ' **************************************************
  ' TAB Heizung
  ' **************************************************
  Friend Function writeScriptHeizMain() As String
    Dim tmp As String = ""

    Try
      ' Each SliderAttrib entry carries Name, unit text Ext, Min, Max, Dif and the current Val,
      ' read with the argument True. Single settings pass through Single2String while the others
      ' use ToString. The position in this list gives each slider its index. If anything in this
      ' expression throws, tmp keeps its initial value.
      tmp = "var SliderAttrib = new Array();" & vbNewLine &
            "SliderAttrib[0] ={Name:'HeTempIT',Ext:'°C',Min:10,Max:30,Dif:0.5,Val:" & Single2String(cHeizung.TempSollTag(True)) & "}" & vbNewLine &
        "SliderAttrib[1] ={Name:'HeTempIN',Ext:'°C',Min:10,Max:30,Dif:0.5,Val:" & Single2String(cHeizung.TempSollNacht(True)) & "}" & vbNewLine &
            "SliderAttrib[2] ={Name:'HeVorGr',Ext:'°C',Min:20,Max:50,Dif:1,Val:" & cHeizung.TempMaxHeizVorlauf(True).ToString & "}" & vbNewLine &
            "SliderAttrib[3] ={Name:'HeTempGrA',Ext:'°C',Min:0,Max:30,Dif:1,Val:" & cHeizung.TempGrenzAussen(True).ToString & "}" & vbNewLine &
            "SliderAttrib[4] ={Name:'HeBrWT',Ext:'°C',Min:30,Max:75,Dif:1,Val:" & cHeizung.TempSollBrauchWasserTag(True).ToString & "}" & vbNewLine &
            "SliderAttrib[5] ={Name:'HeBrWN',Ext:'°C',Min:30,Max:75,Dif:1,Val:" & cHeizung.TempSollBrauchWasserNacht(True).ToString & "}" & vbNewLine &
            "SliderAttrib[6] ={Name:'HeTakt',Ext:'min',Min:5,Max:150,Dif:1,Val:" & cHeizung.HeizTakt(True).ToString & "}" & vbNewLine &
        "SliderAttrib[7] ={Name:'HeTempAI',Ext:'%',Min:0,Max:50,Dif:1,Val:" & cHeizung.TempAIFaktor(True).ToString &
        "}" & vbNewLine &
        "SliderAttrib[8] ={Name:'HeSonneAI',Ext:'%',Min:0,Max:50,Dif:1,Val:" & cHeizung.SonneAIFaktor(True).ToString &
        "}" & vbNewLine &
        "SliderAttrib[9] ={Name:'HeWetterAI',Ext:'%',Min:0,Max:50,Dif:1,Val:" & cHeizung.VorhersageAIFaktor(True).ToString &
        "}" & vbNewLine &
            "SliderAttrib[10]={Name:'HeStabTemp',Ext:'°C',Min:-25,Max:0,Dif:1,Val:" & cHeizung.HeizStabGrenzTemp(True).ToString &
            "}" & vbNewLine &
            "SliderAttrib[11]={Name:'HeStabTakt',Ext:'min',Min:1,Max:100,Dif:1,Val:" & cHeizung.HeizStabTakt(True).ToString &
            "}" & vbNewLine &
            "SliderAttrib[12]={Name:'HeWasserDelta',Ext:'°C',Min:1,Max:10,Dif:1,Val:" & cHeizung.WasserDelta(True).ToString &
            "}" & vbNewLine
      ' Three heating programs, indexes 0 to 2, each get the same TcOn taken from HeizungOnOff but
      ' their own Tcl string from getHeizTimeProgsAsString(i). VB prints Booleans as True/False,
      ' so ToLower turns them into the JavaScript literals true/false. Left capitalised, they
      ' would be references to undefined identifiers.
      tmp += "var HeizProg = new Array();" & vbNewLine
      For i As Integer = 0 To 2
        tmp += "HeizProg[" & i.ToString & "]={TcOn:" & cHeizung.HeizungOnOff(True).ToString.ToLower & ",Tcl:'" &
               cHeizung.getHeizTimeProgsAsString(i) & "'}" & vbNewLine
      Next

      ' HeizGhostTcl, HeizProgWasser and HeizProgZirk are filled with time-program strings as
      ' well, and all Tcl values stay strings until Init converts them. ActivObjectTyp comes from
      ' TimeProgHeiz and is later used as an index into HeizProg, so it has to be 0, 1 or 2.
      ' Helptext is looked up at top level, before Init runs, because Init, setHeizProg and
      ' TimeProgChangeEvent all write to it.
      tmp += "var HeizGhostTcl='" & cHeizung.getGhostTimeProgsAsString & "';" & vbNewLine &
             "HeizProgWasser={TcOn:" & cHeizung.BrauchWasserOnOff(True).ToString.ToLower & ",Tcl:'" &
             cHeizung.getBrauchWasserTimeProgsAsString & "'}" & vbNewLine &
             "HeizProgZirk={TcOn:" & cHeizung.ZirkOnOff(True).ToString.ToLower & ",Tcl:'" &
             cHeizung.getZirkTimeProgsAsString & "'}" & vbNewLine &
             "var ActivObjectTyp=" & cHeizung.TimeProgHeiz(True).ToString & ";" & vbNewLine &
             "var ActivControlId=0;" & vbNewLine &
             "window.addEventListener('orientationchange', ScreenRotate);" & vbNewLine &
             "var Helptext=document.getElementById('TimeControlHelp');" & vbNewLine
      ' These calls sit before the function text, which works because JavaScript hoists function
      ' declarations within a script. Init runs first so that the Tcl strings are already arrays
      ' and ActivTcl is set before ScreenRotate and windowResize lay out and redraw the page.
      tmp += "Init();" & vbNewLine &
             "ScreenRotate();" & vbNewLine &
             "windowResize();" & vbNewLine &
             "setSliderValue();" & vbNewLine
      ' Wires mouse and touch handlers on both the left slider panel and the setup panel, and
      ' converts every time-program string into an array with TimeString2Array. It then points the
      ' page-wide ActivTcl, GhostTcl and ErrorTcl at the heating data for the program chosen by
      ' ActivObjectTyp. ErrorTcl holds the result of compareTimeProgs, so the help text appears
      ' only when the active program has on-minutes that the ghost program lacks. The button of
      ' the active program is coloured red and the other two are reset.
      tmp += "function Init()" & vbNewLine &
             "{ var DivL=document.getElementById('HeizLeft');" & vbNewLine &
             "  var DivR=document.getElementById('HeizRightSetup');" & vbNewLine &
             "  DivL.addEventListener('touchstart',SliderMouseDown,false);" & vbNewLine &
             "  DivL.addEventListener('touchend',SliderMouseUp,false);" & vbNewLine &
             "  DivR.addEventListener('touchstart',SliderMouseDown,false);" & vbNewLine &
             "  DivR.addEventListener('touchend',SliderMouseUp,false);" & vbNewLine &
             "  DivL.onmousedown=SliderMouseDown;" & vbNewLine &
             "  DivL.onmouseup=SliderMouseUp;" & vbNewLine &
             "  DivR.onmousedown=SliderMouseDown;" & vbNewLine &
             "  DivR.onmouseup=SliderMouseUp;" & vbNewLine &
             "  addSliderEvents('ControlDiv');" & vbNewLine &
             "  window.onresize=windowResize;" & vbNewLine &
             "  for(var i=0;i < HeizProg.length;i++)" & vbNewLine &
             "     {HeizProg[i].Tcl=TimeString2Array(HeizProg[i].Tcl);}" & vbNewLine &
             "  HeizGhostTcl=TimeString2Array(HeizGhostTcl);" & vbNewLine &
             "  GhostTcl=HeizGhostTcl;" & vbNewLine &
             "  HeizProgWasser.Tcl=TimeString2Array(HeizProgWasser.Tcl);" & vbNewLine &
             "  HeizProgZirk.Tcl=TimeString2Array(HeizProgZirk.Tcl);" & vbNewLine &
             "  ActivTcl=HeizProg[ActivObjectTyp].Tcl;" & vbNewLine &
             "  HeizErrorTcl=compareTimeProgs(ActivTcl,HeizGhostTcl);" & vbNewLine &
             "  ErrorTcl=HeizErrorTcl;" & vbNewLine &
             "  Helptext.innerText=(ErrorTcl.length>0 ? 'Im grün markierten Bereich wird in keinem Raum geheizt!!':'');" & vbNewLine &
             "  setOnOffImage(document.getElementById('TcOn'),HeizProg[0].TcOn);" & vbNewLine &
             "  for(var i=0;i<3;i++)" & vbNewLine &
             "     {document.getElementById('buttonHeizProg'+i).style.color=(ActivObjectTyp==i?'red':'');}" & vbNewLine &
             "}" & vbNewLine
      ' The left panel height is the body height minus 320, and each HeizRightCtrl element gets 25
      ' more. For example, a 900-pixel body gives 580 and 605. On mobile these heights are not set
      ' here. The canvas is sized 5 pixels inside TimeDiv and redrawn with the on/off flag of the
      ' active object. When getActivObjectPar returns nothing, as in the setup view, it falls back
      ' to the current heating program.
      tmp += "function windowResize()" & vbNewLine &
             "{ mainMenuResize();" & vbNewLine &
             "  var h=document.body.clientHeight-320;" & vbNewLine &
             "  if(! isMobil())" & vbNewLine &
             "    {document.getElementById('HeizLeft').style.height=h;" & vbNewLine &
             "     var ctrl=document.getElementsByClassName('HeizRightCtrl');" & vbNewLine &
             "     for(var i=0;i<ctrl.length;i++)" & vbNewLine &
             "        {ctrl[i].style.height=h+25;}" & vbNewLine &
             "    }" & vbNewLine &
             "  setSliderValue();" & vbNewLine &
             "  var tdiv=document.getElementById('TimeDiv');" & vbNewLine &
             "  var tcan=document.getElementById('TimeCanvas');" & vbNewLine &
             "  tcan.width=tdiv.clientWidth-5;" & vbNewLine &
             "  tcan.height=tdiv.clientHeight-5;" & vbNewLine &
             "  var ao=getActivObjectPar();" & vbNewLine &
             "  resizeTimeControl(ao!=null ? ao.TcOn : HeizProg[ActivObjectTyp].TcOn);" & vbNewLine &
             "}" & vbNewLine
      ' Acts only on mobile devices. At orientation angle 0 it hides the banner, switches the
      ' footer class and stretches the panels to full width with small margins. At any other angle
      ' it restores the banner, footer class, larger margins and default widths, and gives the
      ' setup panel the height of the left panel. Zoom and sliders are refreshed afterwards
      ' because the panel sizes changed.
      tmp += "function ScreenRotate()" & vbNewLine &
             "{if(! isMobil()) {return;}" & vbNewLine &
             " var banner=document.getElementById('BannerDiv');" & vbNewLine &
             " var footer=document.getElementById('FooterDiv');" & vbNewLine &
             " var heizl=document.getElementById('HeizLeft');" & vbNewLine &
             " var heizr=document.getElementById('HeizRight');" & vbNewLine &
             " var heizs=document.getElementById('HeizStatus');" & vbNewLine &
             " var heizc=document.getElementsByClassName('HeizRightCtrl');" & vbNewLine &
             " var heizsetup=document.getElementById('HeizRightSetup');" & vbNewLine &
             " var timec=document.getElementById('TimeCanvas');" & vbNewLine &
             " if(screen.orientation.angle==0)" & vbNewLine &
             "   {banner.style.display='none';" & vbNewLine &
             "    footer.className='FooterDivMobil';" & vbNewLine &
             "    heizl.style.width='100%';" & vbNewLine &
             "    heizl.style.height=413;" & vbNewLine &
             "    heizl.style.marginTop='2px';" & vbNewLine &
             "    heizl.style.paddingTop='0px';" & vbNewLine &
             "    heizs.style.marginTop='2px';" & vbNewLine &
             "    heizs.style.marginBottom='2px';" & vbNewLine &
             "    heizr.style.width='100%';" & vbNewLine &
             "    for(i=0;i<heizc.length;i++)" & vbNewLine &
             "       {heizc[i].style.width='100%';}//heizc[i].style.height='100%';}" & vbNewLine &
             "    heizsetup.style.height='100%';" & vbNewLine &
             "    heizr.style.height='100%';" & vbNewLine &
             "    timec.style.width='100%';" & vbNewLine &
             "   }" & vbNewLine &
             " else" & vbNewLine &
             "   {banner.style.display='inline';" & vbNewLine &
             "    footer.className='FooterDiv';" & vbNewLine &
             "    heizl.style.width='';" & vbNewLine &
             "    heizl.style.height=460;" & vbNewLine &
             "    heizl.style.marginTop='46px';" & vbNewLine &
             "    heizl.style.paddingTop='60px';" & vbNewLine &
             "    heizs.style.marginTop='20px';" & vbNewLine &
             "    heizs.style.marginBottom='20px';" & vbNewLine &
             "    heizr.style.width='';" & vbNewLine &
             "    for(i=0;i<heizc.length;i++)" & vbNewLine &
             "       {heizc[i].style.width='';}//heizc[i].style.height='initial';}" & vbNewLine &
             "    heizr.style.height='initial';" & vbNewLine &
             "    heizsetup.style.height=heizl.clientHeight;" & vbNewLine &
             "    timec.style.width='';" & vbNewLine &
             "   }" & vbNewLine &
             " setViewPortZoom();" & vbNewLine &
             " SliderRefresh();" & vbNewLine &
             "}" & vbNewLine
      ' Returns the minute ranges, per day, where MasterTcl is on and ClientTcl is off. Both lists
      ' are expanded to 7×1441 boolean grids, and each day is scanned minute by minute. A run
      ' starts when the condition turns true and ends one minute before it turns false; runs where
      ' end minus start is 0 are dropped, and a run still open after minute 1440 closes at 1440.
      ' Example: master on 360–1320 and client on 480–1320 on day 0 gives
      ' {StartDay:0,EndDay:0,StartTime:360,EndTime:479}. Ranges never span days.
      tmp += "function compareTimeProgs(MasterTcl,ClientTcl)" & vbNewLine &
             "{ var tpl=new Array();" & vbNewLine &
             "  var mDayTime=getDayTimeArray(MasterTcl);" & vbNewLine &
             "  var cDayTime=getDayTimeArray(ClientTcl);" & vbNewLine &
             "  for(var d=0;d<7;d++)" & vbNewLine &
             "     {var activ=false;" & vbNewLine &
             "      var st,et;" & vbNewLine &
             "      for(var m=0;m<1441;m++)" & vbNewLine &
             "         {var b=mDayTime[d][m] && !cDayTime[d][m];" & vbNewLine &
             "          if(b && !activ)" & vbNewLine &
             "            {st=m;" & vbNewLine &
             "             activ=true;}" & vbNewLine &
             "          else if(!b && activ)" & vbNewLine &
             "            {et=m-1;" & vbNewLine &
             "             if(et-st>0) {tpl[tpl.length]={StartDay:d,EndDay:d,StartTime:st,EndTime:et};}" & vbNewLine &
             "             activ=false;}" & vbNewLine &
             "         }" & vbNewLine &
             "         if(activ)" & vbNewLine &
             "           {if(1440-st>0) {tpl[tpl.length]={StartDay:d,EndDay:d,StartTime:st,EndTime:1440};}" & vbNewLine &
             "           }" & vbNewLine &
             "     }" & vbNewLine &
             "  return tpl;" & vbNewLine &
             "}" & vbNewLine
      ' Expands a time-program list into dtArray[day][minute] for 7 days and minutes 0 to 1440. A
      ' cell is true when isinLimit accepts the day against StartDay/EndDay and the minute against
      ' StartTime/EndTime of any entry. Entries only add true cells, so overlapping entries merge.
      ' Every entry costs a full 7×1441 scan.
      tmp += "function getDayTimeArray(tpl)" & vbNewLine &
             "{ var dtArray=new Array();" & vbNewLine &
             "  for(var i=0;i<7;i++)" & vbNewLine &
             "     {dtArray[i]=new Array();" & vbNewLine &
             "      for(var p=0;p<1441;p++)" & vbNewLine &
             "         {dtArray[i][p]=false;}" & vbNewLine &
             "     }" & vbNewLine &
             "  for(var i=0;i < tpl.length;i++)" & vbNewLine &
             "     {for(var d=0;d<7;d++)" & vbNewLine &
             "         {for(var m=0;m<1441;m++)" & vbNewLine &
             "             {if(isinLimit(d, tpl[i].StartDay, tpl[i].EndDay) && isinLimit(m, tpl[i].StartTime, tpl[i].EndTime))" & vbNewLine &
             "                {dtArray[d][m]=true;" & vbNewLine &
             "                }" & vbNewLine &
             "             }" & vbNewLine &
             "         }" & vbNewLine &
             "     }" & vbNewLine &
             "  return dtArray;" & vbNewLine &
             "}" & vbNewLine
      ' Switches the right-hand view. Ids 0, 1 and 2 show the time view with the heating,
      ' hot-water or circulation program, and id 3 shows the setup panel. The id is saved through
      ' setLocalPar under 'ActivHeizControlId'. Only the heating program keeps ghost and error
      ' lists; the other two set them to null. For id 3 no case matches, so the Tcl variables keep
      ' their previous values and nothing is drawn. The heating program buttons are visible only
      ' for id 0, and the submenu button matching the id gets the active class.
      tmp += "function showControlDiv(id)" & vbNewLine &
             "{ var subMenu = ['TimerHeizung','TimerBrauchwasser','TimerZirkulation','Werkzeug'];" & vbNewLine &
             "  ActivControlId=id;" & vbNewLine &
             "  setLocalPar('ActivHeizControlId',ActivControlId);" & vbNewLine &
             "  var TcOn=false;" & vbNewLine &
             "  switch(id)" & vbNewLine &
             "    {case 0:" & vbNewLine &
             "        ActivTcl=HeizProg[ActivObjectTyp].Tcl;" & vbNewLine &
             "        GhostTcl=HeizGhostTcl;" & vbNewLine &
             "        ErrorTcl=HeizErrorTcl;" & vbNewLine &
             "        TcOn=HeizProg[ActivObjectTyp].TcOn;" & vbNewLine &
             "        setOnOffImage(document.getElementById('TcOn'),TcOn);" & vbNewLine &
             "        break;" & vbNewLine &
             "     case 1:" & vbNewLine &
             "        ActivTcl=HeizProgWasser.Tcl;" & vbNewLine &
             "        GhostTcl=null;" & vbNewLine &
             "        ErrorTcl=null;" & vbNewLine &
             "        TcOn=HeizProgWasser.TcOn;" & vbNewLine &
             "        setOnOffImage(document.getElementById('TcOn'),TcOn);" & vbNewLine &
             "        break;" & vbNewLine &
             "     case 2:" & vbNewLine &
             "        ActivTcl=HeizProgZirk.Tcl;" & vbNewLine &
             "        GhostTcl=null;" & vbNewLine &
             "        ErrorTcl=null;" & vbNewLine &
             "        TcOn=HeizProgZirk.TcOn;" & vbNewLine &
             "        setOnOffImage(document.getElementById('TcOn'),TcOn);" & vbNewLine &
             "        break;" & vbNewLine &
             "    }" & vbNewLine &
             "  var d1,d2;" & vbNewLine &
             "  if(ActivControlId<3) {d1='';d2='none';} else {d2='';d1='none';}" & vbNewLine &
             "  document.getElementById('HeizRightTime').style.display=d1;" & vbNewLine &
             "  document.getElementById('HeizRightSetup').style.display=d2;" & vbNewLine &
             "  for(var i=0;i < subMenu.length;i++)" & vbNewLine &
             "    {document.getElementById('HeizProgDiv').style.display=(id==0) ? '':'none';" & vbNewLine &
             "     document.getElementById('btnSubMenu'+i).className=(id==i) ? 'RadioButtonActiv':'RadioButton';" & vbNewLine &
             "    }" & vbNewLine &
             "  if(ActivControlId<3) {DrawTimeControl(TcOn);}" & vbNewLine &
             "setSliderValue();" & vbNewLine &
             "}" & vbNewLine
      ' Selects heating program id (0 to 2) as ActivObjectTyp, recolours the program buttons,
      ' recomputes the error list against HeizGhostTcl, redraws and reports the choice. For id 2
      ' the command is 'setValue_Heizung_0_TimeProgHeiz_2'. The on/off image is taken from
      ' HeizProg[0], whose TcOn the generated declarations and switchOnOff keep equal to the other
      ' two.
      tmp += "function setHeizProg(id)" & vbNewLine &
             "{ ActivObjectTyp=id;" & vbNewLine &
             "  ActivTcl=HeizProg[ActivObjectTyp].Tcl;" & vbNewLine &
             "  for(var i=0;i<3;i++)" & vbNewLine &
             "     {document.getElementById('buttonHeizProg'+i).style.color=(id==i?'red':'');}" & vbNewLine &
             "  setOnOffImage(document.getElementById('TcOn'),HeizProg[0].TcOn)" & vbNewLine &
             "  HeizErrorTcl=compareTimeProgs(ActivTcl,HeizGhostTcl);" & vbNewLine &
             "  ErrorTcl=HeizErrorTcl;" & vbNewLine &
             "  Helptext.innerText=(ErrorTcl.length>0 ? 'Im grün markierten Bereich wird in keinem Raum geheizt!!':'');" & vbNewLine &
             "  DrawTimeControl(TimeCtrlEnabled);" & vbNewLine &
             "  readfile('setValue_Heizung_0_'+'TimeProgHeiz_'+id,0,0);" & vbNewLine &
             "}" & vbNewLine
      ' Sends a slider change as 'setValue_Heizung_0_<SliderObj>_<SliderValue>'. For example,
      ' 'HeTakt' with 30 gives 'setValue_Heizung_0_HeTakt_30'. A null SliderObj sends nothing.
      tmp += "function SliderChangeEvent(SliderObj,SliderValue)" & vbNewLine &
             "{ if(SliderObj!=null)" & vbNewLine &
             "    {var cmd='setValue_Heizung_0_' + SliderObj + '_' + SliderValue;" & vbNewLine &
             "     readfile(cmd,0,0);" & vbNewLine &
             "    }" & vbNewLine &
             "}" & vbNewLine
      ' Serialises the active program as '_start-end' pairs of week minutes, where start =
      ' StartDay·1440 + StartTime. For example, an entry from day 2 at 360 to day 2 at 1320 gives
      ' '_3240-4200', sent for heating program 1 as 'setTimeProg_Heizung_1_3240-4200'. The help
      ' text is cleared for every program, but only heating edits recompute the error list and may
      ' show it again. In the setup view getActivObjectPar yields undefined, which == null, so
      ' nothing is sent.
      tmp += "function TimeProgChangeEvent()" & vbNewLine &
             "{ var ao=getActivObjectPar();" & vbNewLine &
             "  if(ao==null) {return null;}" & vbNewLine &
             "  var tcl=ao.Tcl;" & vbNewLine &
             "  var tmp='';" & vbNewLine &
             "  for(var i=0;i < tcl.length;i++)" & vbNewLine &
             "    {var ss=tcl[i].StartDay * 1440 + tcl[i].StartTime;" & vbNewLine &
             "     var ee=tcl[i].EndDay * 1440 + tcl[i].EndTime;" & vbNewLine &
             "     tmp += '_' + ss.toString() + '-' + ee.toString();" & vbNewLine &
             "    }" & vbNewLine &
             "  var cmd;" & vbNewLine &
             "  Helptext.innerText='';" & vbNewLine &
             "  switch(ActivControlId)" & vbNewLine &
             "    {case 0: cmd='Heizung_'+ActivObjectTyp;" & vbNewLine &
             "             HeizErrorTcl=compareTimeProgs(tcl,HeizGhostTcl);" & vbNewLine &
             "             ErrorTcl=HeizErrorTcl;" & vbNewLine &
             "             if(ErrorTcl.length>0)" & vbNewLine &
             "               {Helptext.innerText='Im grün markierten Bereich wird in keinem Raum geheizt!!';" & vbNewLine &
             "               }" & vbNewLine &
             "             break;" & vbNewLine &
             "     case 1: cmd='BrauchWasser_0';break;" & vbNewLine &
             "     case 2: cmd='Zirkulation_0';break;" & vbNewLine &
             "    }" & vbNewLine &
             "  DrawTimeControl(TimeCtrlEnabled);" & vbNewLine &
             "  readfile('setTimeProg_'+cmd+tmp,0,0);" & vbNewLine &
             "}" & vbNewLine
      ' Maps ActivControlId 0, 1 and 2 to the current heating program, the hot-water program and
      ' the circulation program. Any other id, such as the setup view 3, falls through and returns
      ' undefined.
      tmp += "function getActivObjectPar()" & vbNewLine &
             "{ switch(ActivControlId)" & vbNewLine &
             "    {case 0:return HeizProg[ActivObjectTyp];" & vbNewLine &
             "     case 1:return HeizProgWasser;" & vbNewLine &
             "     case 2:return HeizProgZirk;" & vbNewLine &
             "    }" & vbNewLine &
             "}" & vbNewLine
      ' Ignores null elements and those with class OnOffImgDisabled. The flipped value is stored
      ' on the active program. For the heating view, and for any id other than 1 or 2, it is
      ' written to all three heating programs so they stay equal. The command name follows the
      ' same mapping with 'HeizungOnOff' as default, and the Boolean concatenates as 'true' or
      ' 'false', e.g. 'setValue_Heizung_0_ZirkOnOff_false'.
      tmp += "function switchOnOff(elem,isMaster)" & vbNewLine &
             "{ if(elem==null) {return false;}" & vbNewLine &
             "  if(elem.className=='OnOffImgDisabled') {return false;}" & vbNewLine &
             "  var value=!getOnOffImage(elem);" & vbNewLine &
             "  setOnOffImage(elem,value);" & vbNewLine &
             "  if(ActivControlId==1) {HeizProgWasser.TcOn=value;}" & vbNewLine &
             "  else if(ActivControlId==2) {HeizProgZirk.TcOn=value;}" & vbNewLine &
             "  else {for(var i=0;i<HeizProg.length;i++) {HeizProg[i].TcOn=value;}}" & vbNewLine &
             "  DrawTimeControl(value);" & vbNewLine &
             "  var tmp='HeizungOnOff';" & vbNewLine &
             "  switch(ActivControlId)" & vbNewLine &
             "    {case 0:tmp='HeizungOnOff';break;" & vbNewLine &
             "     case 1:tmp='BrauchwasserOnOff';break;" & vbNewLine &
             "     case 2:tmp='ZirkOnOff';break;" & vbNewLine &
             "    }" & vbNewLine &
             "  var cmd='setValue_Heizung_0_' + tmp + '_' + value;" & vbNewLine &
             "  readfile(cmd,0,0);" & vbNewLine &
             "}" & vbNewLine
      ' These three handlers have empty bodies, so calls to them on this tab do nothing.
      tmp += "function setRaumPar(a,b,c)" & vbNewLine &
             "{" & vbNewLine &
             "}" & vbNewLine
      tmp += "function setFensterPar(a,b,c)" & vbNewLine &
             "{" & vbNewLine &
             "}" & vbNewLine
      tmp += "function setLichtPar(a,b,c)" & vbNewLine &
             "{" & vbNewLine &
             "}" & vbNewLine
    Catch ex As Exception
      ' On any exception the error goes to storeException and the script built so far is still
      ' returned, possibly cut off part way.
      storeException(ex, "")
    End Try
    Return tmp
  End Function

  ' **************************************************
  ' TAB Lüftung
  ' **************************************************
  Friend Function writeScriptLuftMain() As String
    Dim tmp As String = ""
    Try
      ' Slider entries use the same fields as on the heating tab. The last two take Min and Max
      ' from cLüftung values rather than fixed numbers, so their ranges follow those settings.
      ' LuFeOff has no unit text.
      tmp = "var SliderAttrib = new Array();" & vbNewLine &
            "SliderAttrib[0] = {Name:'LuLeT',Ext:'%',Min:0,Max:100,Dif:1,Val:" & cLüftung.LeistungTag(True).ToString &
            "}" & vbNewLine &
            "SliderAttrib[1] = {Name:'LuLeN',Ext:'%',Min:0,Max:100,Dif:1,Val:" & cLüftung.LeistungNacht(True).ToString &
            "}" & vbNewLine &
            "SliderAttrib[2] = {Name:'LuTempAb',Ext:'°C',Min:-20,Max:60,Dif:1,Val:" &
            Single2String(cLüftung.TempAbLuft(True)) & "}" & vbNewLine &
            "SliderAttrib[3] = {Name:'LuTempZu',Ext:'°C',Min:-20,Max:60,Dif:1,Val:" &
            Single2String(cLüftung.TempZuLuft(True)) & "}" & vbNewLine &
            "SliderAttrib[4] = {Name:'LuFeOff',Ext:'',Min:" & cLüftung.LuftFensterAusMin.ToString & ",Max:" &
            cLüftung.LuftFensterAusMax.ToString & ",Dif:1,Val:" & cLüftung.FensterAus(True).ToString & "}" & vbNewLine &
            "SliderAttrib[5] = {Name:'StossLuftTime',Ext:'min',Min:" & cLüftung.StossLuftTimeMin.ToString & ",Max:" &
            cLüftung.StossLuftTimeMax.ToString & ",Dif:1,Val:" & cLüftung.StossLuftTime(True).ToString & "}" & vbNewLine
      ' The ventilation tab has a single time program, so ActivObjectTyp and ActivControlId are
      ' fixed at 0. Its OnOff flag is lowercased so it becomes a true/false literal, as on the
      ' heating tab.
      tmp += "var TimeProgLuft = {TcOn:" & cLüftung.OnOff(True).ToString.ToLower & ",Tcl:'" &
             cLüftung.getTimeProgsAsString & "'}" & vbNewLine &
             "var ActivObjectTyp=0;" & vbNewLine &
             "var ActivControlId=0;" & vbNewLine &
             "window.addEventListener('orientationchange', ScreenRotate);" & vbNewLine
      ' Here windowResize runs before ScreenRotate, unlike on the heating tab, and Init already
      ' calls setSliderValue itself.
      tmp += "Init();" & vbNewLine &
             "windowResize();" & vbNewLine &
             "ScreenRotate();" & vbNewLine
      ' Only the LuftLeft panel gets slider mouse and touch handlers. The Tcl string becomes an
      ' array before ActivTcl points at it and DrawTimeControl draws it. The StossLuftOnOff state
      ' is written straight into the generated call as a lowercase literal rather than kept in a
      ' variable.
      tmp += "function Init()" & vbNewLine &
             "{ var Div=document.getElementById('LuftLeft')" & vbNewLine &
             "  Div.addEventListener('touchstart',SliderMouseDown,false);" & vbNewLine &
             "  Div.addEventListener('touchend',SliderMouseUp,false);" & vbNewLine &
             "  Div.onmousedown=SliderMouseDown;" & vbNewLine &
             "  Div.onmouseup=SliderMouseUp;" & vbNewLine &
             "  window.onresize=windowResize;" & vbNewLine &
             "  addSliderEvents('ControlDiv');" & vbNewLine &
             "  setSliderValue();" & vbNewLine &
             "  TimeProgLuft.Tcl=TimeString2Array(TimeProgLuft.Tcl);" & vbNewLine &
             "  ActivTcl=TimeProgLuft.Tcl;" & vbNewLine &
             "  setOnOffImage(document.getElementById('TcOn'),TimeProgLuft.TcOn)" & vbNewLine &
             "  setOnOffImage(document.getElementById('StossLuftOnOff')," & cLüftung.StossLuftOnOff(True).ToString.ToLower &
             ")" & vbNewLine &
             "  DrawTimeControl(TimeProgLuft.TcOn);" & vbNewLine &
             "}" & vbNewLine
      ' Uses the same sizing as the heating tab with different offsets: body height minus 350 for
      ' LuftLeft and 60 more for LuftRightCtrl, so a 900-pixel body gives 550 and 610. The time
      ' control always redraws with TimeProgLuft.TcOn.
      tmp += "function windowResize()" & vbNewLine &
             "{ mainMenuResize();" & vbNewLine &
             "  var h=document.body.clientHeight-350;" & vbNewLine &
             "  if(! isMobil())" & vbNewLine &
             "    {document.getElementById('LuftLeft').style.height=h;" & vbNewLine &
             "     document.getElementById('LuftRightCtrl').style.height=h+60;" & vbNewLine &
             "    }" & vbNewLine &
             "  setSliderValue();" & vbNewLine &
             "  var tdiv=document.getElementById('TimeDiv');" & vbNewLine &
             "  var tcan=document.getElementById('TimeCanvas');" & vbNewLine &
             "  tcan.width=tdiv.clientWidth-5;" & vbNewLine &
             "  tcan.height=tdiv.clientHeight-5;" & vbNewLine &
             "  resizeTimeControl(TimeProgLuft.TcOn);" & vbNewLine &
             "}" & vbNewLine
      ' Same mobile-only layout switch as on the heating tab. Top padding is 5px in both
      ' orientations. At angle 0 the right control area fills its container, and other angles
      ' restore the defaults.
      tmp += "function ScreenRotate()" & vbNewLine &
             "{if(! isMobil()) {return;}" & vbNewLine &
             " var banner=document.getElementById('BannerDiv');" & vbNewLine &
             " var footer=document.getElementById('FooterDiv');" & vbNewLine &
             " var luftl=document.getElementById('LuftLeft');" & vbNewLine &
             " var luftr=document.getElementById('LuftRight');" & vbNewLine &
             " var luftc=document.getElementById('LuftRightCtrl');" & vbNewLine &
             " var timec=document.getElementById('TimeCanvas');" & vbNewLine &
             " luftl.style.paddingTop='5px';" & vbNewLine &
             " if(screen.orientation.angle==0)" & vbNewLine &
             "   {banner.style.display='none';" & vbNewLine &
             "    footer.className='FooterDivMobil';" & vbNewLine &
             "    luftl.style.width='100%';" & vbNewLine &
             "    luftl.style.height=413;" & vbNewLine &
             "    luftl.style.marginTop='2px';" & vbNewLine &
             "    luftr.style.width='100%';" & vbNewLine &
             "    luftr.style.height='100%';" & vbNewLine &
             "    luftc.style.width='100%';luftc.style.height='100%';" & vbNewLine &
             "    timec.style.width='100%';" & vbNewLine &
             "   }" & vbNewLine &
             " else" & vbNewLine &
             "   {banner.style.display='inline';" & vbNewLine &
             "    footer.className='FooterDiv';" & vbNewLine &
             "    luftl.style.width='';" & vbNewLine &
             "    luftl.style.height=460;" & vbNewLine &
             "    luftl.style.marginTop='46px';" & vbNewLine &
             "    luftr.style.width='';" & vbNewLine &
             "    luftr.style.height='initial';" & vbNewLine &
             "    luftc.style.width='';luftc.style.height='initial';" & vbNewLine &
             "    timec.style.width='';" & vbNewLine &
             "   }" & vbNewLine &
             " setViewPortZoom();" & vbNewLine &
             " SliderRefresh();" & vbNewLine &
             "}" & vbNewLine
      ' Always returns the one ventilation program, so TimeProgChangeEvent never meets the null
      ' case here.
      tmp += "function getActivObjectPar()" & vbNewLine &
             "{ return TimeProgLuft;" & vbNewLine &
             "}" & vbNewLine
      ' Same as the heating handler but with the 'setValue_Lüftung_0_' prefix.
      tmp += "function SliderChangeEvent(SliderObj,SliderValue)" & vbNewLine &
             "{ if(SliderObj!=null)" & vbNewLine &
             "    { var cmd='setValue_Lüftung_0_' + SliderObj + '_' + SliderValue;" & vbNewLine &
             "      readfile(cmd,0,0);" & vbNewLine &
             "    }" & vbNewLine &
             "}" & vbNewLine
      ' Encodes the program as '_start-end' week minutes exactly like the heating version, and
      ' always sends it as 'setTimeProg_Lüftung_0…'. No error list or help text is involved.
      tmp += "function TimeProgChangeEvent()" & vbNewLine &
             "{ var ao=getActivObjectPar();" & vbNewLine &
             "  if(ao==null) {return null;}" & vbNewLine &
             "  var tcl=ao.Tcl;" & vbNewLine &
             "  var tmp='';" & vbNewLine &
             "  for(var i=0;i < tcl.length;i++)" & vbNewLine &
             "    {var ss=tcl[i].StartDay * 1440 + tcl[i].StartTime;" & vbNewLine &
             "     var ee=tcl[i].EndDay * 1440 + tcl[i].EndTime;" & vbNewLine &
             "     tmp += '_' + ss.toString() + '-' + ee.toString();" & vbNewLine &
             "    }" & vbNewLine &
             "  readfile('setTimeProg_Lüftung_0'+tmp,0,0);" & vbNewLine &
             "}" & vbNewLine
      ' Decides by element id. 'TcOn' updates TimeProgLuft, redraws and sends LüftungOnOff, while
      ' 'StossLuftOnOff' only sends its new value without redrawing.
      tmp += "function switchOnOff(elem,isMaster)" & vbNewLine &
             "{ if(elem==null) {return false;}" & vbNewLine &
             "  if(elem.className=='OnOffImgDisabled') {return false;}" & vbNewLine &
             "  var value=!getOnOffImage(elem);" & vbNewLine &
             "  setOnOffImage(elem,value);" & vbNewLine &
             "  var cmd='';" & vbNewLine &
             "  switch(elem.id)" & vbNewLine &
             "    {case 'TcOn':" & vbNewLine &
             "        TimeProgLuft.TcOn=value;" & vbNewLine &
             "        DrawTimeControl(value);" & vbNewLine &
             "        cmd='setValue_Lüftung_0_LüftungOnOff_' + value;" & vbNewLine &
             "        break;" & vbNewLine &
             "     case 'StossLuftOnOff':" & vbNewLine &
             "        cmd='setValue_Lüftung_0_StossLuftOnOff_' + value;" & vbNewLine &
             "        break;" & vbNewLine &
             "    }" & vbNewLine &
             "  readfile(cmd,0,0);" & vbNewLine &
             "}" & vbNewLine
      tmp += "function setRaumPar(a,b,c)" & vbNewLine &
             "{" & vbNewLine &
             "}" & vbNewLine
      tmp += "function setFensterPar(a,b,c)" & vbNewLine &
             "{" & vbNewLine &
             "}" & vbNewLine
      tmp += "function setLichtPar(a,b,c)" & vbNewLine &
             "{" & vbNewLine &
             "}" & vbNewLine
    Catch ex As Exception
      ' As on the heating tab, failures are recorded and the partial script is returned.
      storeException(ex, "")
    End Try
    Return tmp
  End Function

End Module
