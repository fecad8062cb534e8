' Builds, as one string, the JavaScript for the webcam page. Server-side Licht, Fenster and camera
' data are written into JavaScript arrays, followed by functions that lay out the checked cameras,
' redraw their images with overlays every 50 ms, and turn clicks, drags and double-clicks on
' overlays into setValue_ commands sent through readfile. The generated functions share page-level
' state: FullWebCam, curFenster, curLicht, mouseButtonPressed and DrawTimer. The calls to Init,
' windowResize and ScreenRotate come before the function declarations, and work only because
' JavaScript hoists function declarations within the same script.
Partial Module modJavaScripte

#Region "write JavaScript"

#Region "WebCam"
  ''' <summary>
  ''' Returns the complete script text. If an exception is raised while building it, the exception
  ''' is stored and whatever text had been built so far is returned.
  ''' </summary>
  Friend Function writeScriptWebCam() As String
    Dim Script As String = ""
    Try
      ' The global variables declared here are shared by all the generated handlers. FullWebCam is
      ' -1 unless exactly one camera is checked. curFenster and curLicht are -1 unless a press
      ' landed on an overlay. WebCamShowName is turned into a lowercase true or false literal so
      ' that showObjName is a JavaScript boolean.
      Script = "var SliderAttrib = new Array();
SliderAttrib[0] = {Name:'Licht',Ext:'%',Min:0,Max:100,Dif:1,Val:0}
SliderAttrib[1] = {Name:'Fenster',Ext:'%',Min:0,Max:100,Dif:1,Val:0}
var ActivControl=eLicht;
var FullWebCam=-1;
var curFenster=-1;
var curLicht=-1;
var DrawTimer=null;
var minOpacity=0.25;
var maxOpacity=0.75;
var showObjName=" & WebCamShowName.ToString.ToLower & ";
var LichtPar = new Array();
"
      ' The JavaScript index of each LichtPar entry equals its server-side index. The
      ' setValue_Licht_ commands built later rely on this to address the same light.
      For l1 As Int32 = 0 To LichtPar.Count - 1
        Dim Etage As Int32 = 0
        ' When the room name is not found, the id is negative and Etage stays 0. Such a light is
        ' then counted under floor 0 by SliderChangeEvent.
        Dim id As Int32 = getRaumID4Name(LichtPar(l1).Room)
        If id >= 0 Then
          Etage = RaumPar(id).Etage
        End If
        ' Names and rooms are written escaped between single quotes. Boolean ToString gives True
        ' or False, which is lowercased here to JavaScript literals.
        Script &= "LichtPar[" & l1.ToString & "] = {" &
                  "Name:'" & jsStringContent(LichtPar(l1).Name) & "'," &
                  "OnOff:" & LichtPar(l1).OnOff.ToString.ToLower & "," &
                  "Etage:" & Etage.ToString & "," &
                  "Raum:'" & jsStringContent(LichtPar(l1).Room) & "'}" & vbCrLf
      Next

      ' FensterPar is written in the same order as the server list, so the ids returned by
      ' getFensterID match server indexes in the setValue_Fenster_ commands.
      Script &= "var FensterPar = new Array();" & vbCrLf
      For f1 As Int32 = 0 To FensterPar.Count - 1
        Dim Etage As Int32 = 0
        Dim id As Int32 = getRaumID4Name(FensterPar(f1).Room)
        If id >= 0 Then
          Etage = RaumPar(id).Etage
        End If
        ' CurPo and CurWi are written as bare numbers taken from the server values, and Closed as
        ' a lowercase boolean literal.
        Script &= "FensterPar[" & f1.ToString & "] = {" &
                  "Name:'" & jsStringContent(FensterPar(f1).Name) & "'," &
                  "CurPo:" & FensterPar(f1).CurPos.ToString & "," &
                  "CurWi:" & FensterPar(f1).CurAngle.ToString & "," &
                  "Closed:" & FensterPar(f1).Closed.ToString.ToLower & "," &
                  "Etage:" & Etage.ToString & "," &
                  "Raum:'" & jsStringContent(FensterPar(f1).Room) & "'}" & vbCrLf
      Next

      ' Each camera entry receives its own Fenster and Licht overlay arrays. Its Image, Div,
      ' Canvas, Ctx and CheckBox are attached later by Init, using the same index i.
      Script &= "var WebCam = new Array();" & vbCrLf
      For I1 As Int32 = 0 To WebCam.Count - 1
        ' The camera index I1 must match the suffix of the page elements WebCamImageDiv_,
        ' WebCamCanvas_ and chkWebCam_ that Init looks up.
        Script &= "WebCam[" & I1.ToString & "]={Name:'" & jsStringContent(WebCam(I1).Name) & "'}" & vbCrLf &
                  "WebCam[" & I1.ToString & "].Fenster=new Array();" & vbCrLf &
                  "WebCam[" & I1.ToString & "].Licht=new Array();" & vbCrLf
        For F1 As Int32 = 0 To WebCam(I1).Fenster.Count - 1
          Dim WFN As String = "WebCam[" & I1.ToString & "].Fenster[" & F1.ToString & "]"
          ' Overlays start with Opacity at maxOpacity and Focused false. Because of this, every
          ' overlay is fully visible at first and then fades to minOpacity through
          ' degreaseObjOpacity. Pos is inserted unquoted and is read as a number between 0 and
          ' 100.
          Script &= WFN & "={Name:'" & jsStringContent(WebCam(I1).Fenster(F1).Name) & "',Focused:false,Opacity:maxOpacity}" & vbCrLf &
                    WFN & ".Pos=" & WebCam(I1).Fenster(F1).Pos & ";" & vbCrLf &
                    WFN & ".Point=new Array();" & vbCrLf
          ' Drawing and hit testing read Point[0] through Point[3]. Point[0] to Point[1] is
          ' treated as the top edge, and Point[3] and Point[2] as the points below them, so each
          ' path is expected to supply its points in that order.
          With WebCam(I1).Fenster(F1)
            For l2 As Int32 = 0 To .Path.PointCount - 1
              ' CInt rounds each coordinate to the nearest integer, so a value of 12.6 is written
              ' as 13.
              Dim ptX As Int32 = CInt(.Path.PathPoints(l2).X)
              Dim ptY As Int32 = CInt(.Path.PathPoints(l2).Y)
              ' The xorig and yorig fields keep the unscaled coordinates. windowResize always
              ' scales from these, so repeated resizes do not compound the scaling.
              Script &= WFN & ".Point[" & l2.ToString & "]={x:" & ptX.ToString & ",y:" & ptY.ToString & ",xorig:" & ptX.ToString & ",yorig:" & ptY.ToString & "}" & vbCrLf
            Next
          End With
        Next
        ' Licht overlays are written like Fenster overlays but without Pos. Their DiVal only
        ' appears once a drag sets it in WebCamMouseMove.
        For l1 As Int32 = 0 To WebCam(I1).Licht.Count - 1
          Dim WFN As String = "WebCam[" & I1.ToString & "].Licht[" & l1.ToString & "]"
          ' Licht overlays are drawn as an ellipse spanning Point[0] and Point[2]. Their value bar
          ' runs horizontally from Point[0].x to Point[1].x.
          Script &= WFN & "={Name:'" & jsStringContent(WebCam(I1).Licht(l1).Name) & "',Focused:false,Opacity:maxOpacity}" & vbCrLf &
                    WFN & ".Point=new Array();" & vbCrLf
          With WebCam(I1).Licht(l1)
            For l2 As Int32 = 0 To .Path.PointCount - 1
              Dim ptX As Int32 = CInt(.Path.PathPoints(l2).X)
              Dim ptY As Int32 = CInt(.Path.PathPoints(l2).Y)
              Script &= WFN & ".Point[" & l2.ToString & "]={x:" & ptX.ToString & ",y:" & ptY.ToString & ",xorig:" & ptX.ToString & ",yorig:" & ptY.ToString & "}" & vbCrLf
            Next
          End With
        Next
      Next
      ' These three calls run as soon as the script loads. Init must come first, because
      ' windowResize and switchWebCam use the Canvas, Image and CheckBox references that Init
      ' attaches.
      Script &= "Init();" & vbCrLf &
                "windowResize();" & vbCrLf &
                "ScreenRotate();" & vbCrLf

      ' Init sets each light slider to 100 or 0 from OnOff. It then creates each camera image,
      ' which is the demo picture in demo mode and otherwise the getWebCam_ URL with the camera
      ' index. It caches the DOM elements and canvas context, wires the mouse handlers, and makes
      ' windowResize the resize handler.
      Script &= "function Init()" & vbCrLf &
                "{ addSliderEvents('ControlDiv');" & vbCrLf &
                "  for(var l=0;l < LichtPar.length;l++)" & vbCrLf &
                "     {setSliderPos('Licht_'+l,(LichtPar[l].OnOff==true) ? 100 : 0);}" & vbCrLf &
                "  for(var i=0;i<WebCam.length;i++)" & vbCrLf &
                "     {WebCam[i].Image=new Image();" & vbCrLf &
                "      if(isDemo)" & vbCrLf &
                "        {WebCam[i].Image.src='DemoCam.jpg';}" & vbCrLf &
                "      else" & vbCrLf &
                "        {WebCam[i].Image.src='getWebCam_'+i;}" & vbCrLf &
                "      WebCam[i].Div=document.getElementById('WebCamImageDiv_'+i);" & vbCrLf &
                "      WebCam[i].Canvas=document.getElementById('WebCamCanvas_'+i);" & vbCrLf &
                "      WebCam[i].Ctx=WebCam[i].Canvas.getContext('2d');" & vbCrLf &
                "      WebCam[i].Ctx.font='12px Arial';" & vbCrLf &
                "      WebCam[i].CheckBox=document.getElementById('chkWebCam_'+i);" & vbCrLf &
                "      WebCam[i].Canvas.onmouseup=WebCamMouseUp;" & vbCrLf &
                "      WebCam[i].Canvas.onmousedown=WebCamMouseDown;" & vbCrLf &
                "      WebCam[i].Canvas.onmousemove=WebCamMouseMove;" & vbCrLf &
                "      WebCam[i].Canvas.ondblclick=WebCamDblClick;" & vbCrLf &
                "     }" & vbCrLf &
                "  window.onresize=windowResize;" & vbCrLf &
                "  switchWebCam();" & vbCrLf &
                "}" & vbCrLf

      ' On non-mobile screens, the side panels get the body height minus 250, and each control
      ' panel gets half of that minus 12. Overlay points are scaled by the canvas width over the
      ' image width, using 720 before the image has loaded. For example, a 360-pixel canvas with a
      ' 720-pixel image gives a zoom of 0.5, so an xorig of 100 becomes an x of 50.
      Script &= "function windowResize()" & vbCrLf &
                "{ mainMenuResize();" & vbCrLf &
                "  if(! isMobil())" & vbCrLf &
                "    {var h=document.body.clientHeight-250;" & vbCrLf &
                "     var h2=h/2-12;" & vbCrLf &
                "     document.getElementById('WebCamLeft').style.height=h;" & vbCrLf &
                "     document.getElementById('WebCamRight').style.height=h;" & vbCrLf &
                "     document.getElementById('WebCamCtrl1').style.height=h2;" & vbCrLf &
                "     document.getElementById('WebCamCtrl2').style.height=h2;" & vbCrLf &
                "    }" & vbCrLf &
                "  for(var i=0;i<WebCam.length;i++)" & vbCrLf &
                "     {var w=WebCam[i].Canvas.clientWidth;" & vbCrLf &
                "      var z=w/720;" & vbCrLf &
                "      if(WebCam[i].Image.width>0)" & vbCrLf &
                "        {z=w/WebCam[i].Image.width;}" & vbCrLf &
                "      for(var f=0;f<WebCam[i].Fenster.length;f++)" & vbCrLf &
                "         {for(var p=0;p<WebCam[i].Fenster[f].Point.length;p++)" & vbCrLf &
                "             {var pt=WebCam[i].Fenster[f].Point[p];" & vbCrLf &
                "              pt.x=pt.xorig*z;" & vbCrLf &
                "              pt.y=pt.yorig*z;" & vbCrLf &
                "             }" & vbCrLf &
                "         }" & vbCrLf &
                "      for(var l=0;l<WebCam[i].Licht.length;l++)" & vbCrLf &
                "         {for(var p=0;p<WebCam[i].Licht[l].Point.length;p++)" & vbCrLf &
                "             {var pt=WebCam[i].Licht[l].Point[p];" & vbCrLf &
                "              pt.x=pt.xorig*z;" & vbCrLf &
                "              pt.y=pt.yorig*z;" & vbCrLf &
                "             }" & vbCrLf &
                "         }" & vbCrLf &
                "     }" & vbCrLf &
                "  switchWebCam();" & vbCrLf &
                "}" & vbCrLf

      ' Only mobile screens adjust the viewport zoom. Other screens return immediately.
      Script &= "function ScreenRotate()" & vbCrLf &
                "{if(! isMobil()) {return;}" & vbCrLf &
                " setViewPortZoom();" & vbCrLf &
                "}" & vbCrLf

      ' A press that began on an overlay is committed here. For a Fenster, the dragged Pos is
      ' floored into FensterPar.CurPo and sent as setValue_Fenster_id_CurPo_value. For a Licht,
      ' this happens only if a drag produced DiVal; the value is then also pushed to its slider.
      ' mouseButtonPressed is cleared in every case.
      Script &= "function WebCamMouseUp()" & vbCrLf &
                "{ if(mouseButtonPressed)" & vbCrLf &
                "    {if(curFenster>-1)" & vbCrLf &
                "       {var wf=WebCam[FullWebCam].Fenster[curFenster];" & vbCrLf &
                "        var id=getFensterID(wf.Name);" & vbCrLf &
                "        var fp=FensterPar[id];" & vbCrLf &
                "        fp.CurPo=Math.floor(wf.Pos);" & vbCrLf &
                "        var cmd='setValue_Fenster_' + id + '_' + 'CurPo' + '_' + fp.CurPo;" & vbCrLf &
                "        readfile(cmd,0,0);" & vbCrLf &
                "       }" & vbCrLf &
                "     else if(curLicht>-1 && WebCam[FullWebCam].Licht[curLicht].DiVal!=null)" & vbCrLf &
                "       {var wl=WebCam[FullWebCam].Licht[curLicht];" & vbCrLf &
                "        var id=getLichtID(wl.Name);" & vbCrLf &
                "        var lp=LichtPar[id];" & vbCrLf &
                "        lp.DiVal=Math.floor(wl.DiVal);" & vbCrLf &
                "        setSliderPos('Licht_'+id,lp.DiVal);" & vbCrLf &
                "        var cmd='setValue_Licht_' + id + '_' + 'DiVal' + '_' + lp.DiVal;" & vbCrLf &
                "        readfile(cmd,0,0);" & vbCrLf &
                "       }" & vbCrLf &
                "    }" & vbCrLf &
                "  mouseButtonPressed=false;" & vbCrLf &
                "}" & vbCrLf

      ' The canvas id suffix gives the camera index. With no single camera selected, a click
      ' checks only that camera and lets switchWebCam enlarge it. Otherwise, each overlay outline
      ' is built at full size and hit-tested against the press point. The first Fenster hit and
      ' the first Licht hit are recorded, and mouseButtonPressed is set.
      Script &= "function WebCamMouseDown(e)" & vbCrLf &
                "{ var id=parseInt(this.id.replace(/WebCamCanvas_/,''));" & vbCrLf &
                "  e.preventDefault();" & vbCrLf &
                "  if(FullWebCam==-1)" & vbCrLf &
                "    {for(var i=0;i<WebCam.length;i++)" & vbCrLf &
                "        {WebCam[i].CheckBox.checked=(i==id);" & vbCrLf &
                "         switchWebCam();" & vbCrLf &
                "        }" & vbCrLf &
                "    }" & vbCrLf &
                "  else" & vbCrLf &
                "    {mouseDownPos=getMousePos(WebCam[id].Canvas,e);" & vbCrLf &
                "     curFenster=-1;" & vbCrLf &
                "     curLicht=-1;" & vbCrLf &
                "     for(var i=0;i<WebCam[FullWebCam].Fenster.length;i++)" & vbCrLf &
                "        {createWebCamFensterPath(WebCam[FullWebCam].Ctx,WebCam[FullWebCam].Fenster[i],1);" & vbCrLf &
                "         if(WebCam[FullWebCam].Ctx.isPointInPath(mouseDownPos.x, mouseDownPos.y))" & vbCrLf &
                "           {mouseButtonPressed=true;" & vbCrLf &
                "            curFenster=i;" & vbCrLf &
                "            break;" & vbCrLf &
                "           }" & vbCrLf &
                "        }" & vbCrLf &
                "     for(var i=0;i<WebCam[FullWebCam].Licht.length;i++)" & vbCrLf &
                "        {createWebCamLichtPath(WebCam[FullWebCam].Ctx,WebCam[FullWebCam].Licht[i],1);" & vbCrLf &
                "         if(WebCam[FullWebCam].Ctx.isPointInPath(mouseDownPos.x, mouseDownPos.y))" & vbCrLf &
                "           {mouseButtonPressed=true;" & vbCrLf &
                "            curLicht=i;" & vbCrLf &
                "            break;" & vbCrLf &
                "           }" & vbCrLf &
                "        }" & vbCrLf &
                "     }" & vbCrLf &
                "}" & vbCrLf

      ' While dragging, Pos is the percentage of the distance from the top edge to Point[3]. For
      ' example, with Point[0].y at 40, Point[3].y at 240 and the mouse at 90, Pos is 100*50/200 =
      ' 25. DiVal is the percentage across from Point[0].x to Point[1].x. Both values are clamped
      ' to 0 through 100. Without a drag, hovered overlays are marked focused, restored to
      ' maxOpacity, and show a pointer cursor.
      Script &= "function WebCamMouseMove(e)" & vbCrLf &
                "{ if(FullWebCam<0) {return;}" & vbCrLf &
                "  mouseMovePos=getMousePos(WebCam[FullWebCam].Canvas,e);" & vbCrLf &
                "  if(mouseButtonPressed)" & vbCrLf &
                "    {if(curFenster>-1)" & vbCrLf &
                "       {var f=WebCam[FullWebCam].Fenster[curFenster];" & vbCrLf &
                "        f.Pos=100*(mouseMovePos.y-f.Point[0].y)/(f.Point[3].y-f.Point[0].y);" & vbCrLf &
                "        if(f.Pos<0)   {f.Pos=0;}" & vbCrLf &
                "        if(f.Pos>100) {f.Pos=100;}" & vbCrLf &
                "       }" & vbCrLf &
                "     if(curLicht>-1)" & vbCrLf &
                "       {var l=WebCam[FullWebCam].Licht[curLicht];" & vbCrLf &
                "        l.DiVal=100*(mouseMovePos.x-l.Point[0].x)/(l.Point[1].x-l.Point[0].x);" & vbCrLf &
                "        if(l.DiVal<0)   {l.DiVal=0;}" & vbCrLf &
                "        if(l.DiVal>100) {l.DiVal=100;}" & vbCrLf &
                "       }" & vbCrLf &
                "    }" & vbCrLf &
                "  else if(FullWebCam >= 0)" & vbCrLf &
                "    {var cam=WebCam[FullWebCam];" & vbCrLf &
                "     var cs='default';" & vbCrLf &
                "     for(var i=0;i<cam.Fenster.length;i++)" & vbCrLf &
                "        {var fe=cam.Fenster[i];" & vbCrLf &
                "         createWebCamFensterPath(cam.Ctx,fe,1);" & vbCrLf &
                "         fe.Focused=cam.Ctx.isPointInPath(mouseMovePos.x, mouseMovePos.y);" & vbCrLf &
                "         if(fe.Focused)" & vbCrLf &
                "           {cs='pointer';" & vbCrLf &
                "            fe.Opacity=maxOpacity;" & vbCrLf &
                "           }" & vbCrLf &
                "        }" & vbCrLf &
                "     for(var i=0;i<cam.Licht.length;i++)" & vbCrLf &
                "        {var li=cam.Licht[i];" & vbCrLf &
                "         createWebCamLichtPath(cam.Ctx,li,1);" & vbCrLf &
                "         li.Focused=cam.Ctx.isPointInPath(mouseMovePos.x, mouseMovePos.y);" & vbCrLf &
                "         if(li.Focused)" & vbCrLf &
                "           {cs='pointer';" & vbCrLf &
                "            li.Opacity=maxOpacity;" & vbCrLf &
                "           }" & vbCrLf &
                "        }" & vbCrLf &
                "     cam.Canvas.style.cursor=cs;" & vbCrLf &
                "    }" & vbCrLf &
                "}" & vbCrLf

      ' Any text selection created by the double-click is cleared first. The light from the last
      ' press on a Licht overlay is then toggled. Its slider and value are set to 100 or 0,
      ' SliderChangeEvent updates the icon and floor counts, and a LiOn command carries the new
      ' state.
      Script &= "function WebCamDblClick(e)" & vbCrLf &
                "{if(window.getSelection)" & vbCrLf &
                "   {window.getSelection().removeAllRanges();}" & vbCrLf &
                " else if(document.selection)" & vbCrLf &
                "   {document.selection.empty();}" & vbCrLf &
                " if(curLicht>=0)" & vbCrLf &
                "    {var lid=getLichtID(WebCam[FullWebCam].Licht[curLicht].Name);" & vbCrLf &
                "     var l=LichtPar[lid];" & vbCrLf &
                "     l.OnOff=!l.OnOff;" & vbCrLf &
                "     l.Value=(l.OnOff==true ? 100 : 0);" & vbCrLf &
                "     setSliderPos('Licht_'+lid,(l.OnOff==true) ? l.Value : 0);" & vbCrLf &
                "     SliderChangeEvent('Licht_'+lid,l.Value);" & vbCrLf &
                "     var cmd='setValue_Licht_' + lid + '_LiOn_' + l.OnOff;" & vbCrLf &
                "     readfile(cmd,0,0);" & vbCrLf &
                "   }" & vbCrLf &
                "}" & vbCrLf

      ' Checking only the camera with the given index and then calling switchWebCam makes that
      ' camera the single full view. An index that matches no camera unchecks all of them.
      Script &= "function setWebCamFull(id)" & vbCrLf &
                "{ for(var i=0;i<WebCam.length;i++)" & vbCrLf &
                "     {WebCam[i].CheckBox.checked=(i==id);}" & vbCrLf &
                "  switchWebCam();" & vbCrLf &
                "}" & vbCrLf

      ' Counts the checked cameras. FullWebCam keeps the last checked index only when exactly one
      ' camera is checked. One or two cameras are placed in one row; otherwise the grid is about
      ' square. For example, five cameras give yCnt = floor(sqrt(5)+0.5) = 2 and xCnt = ceil(5/2)
      ' = 3. With a divW of 960, imgW is floor(960/3)-6 = 314 and imgH is 235.5. Setting canvas
      ' width or height resets the canvas, so the context is fetched again.
      Script &= "function switchWebCam()" & vbCrLf &
                "{ if(WebCam.length==0) {return;}" & vbCrLf &
                "  var ActivCamCount=0;" & vbCrLf &
                "  for(var i=0;i<WebCam.length;i++)" & vbCrLf &
                "     {if(WebCam[i].CheckBox.checked==true)" & vbCrLf &
                "        {ActivCamCount++;" & vbCrLf &
                "         FullWebCam=i;" & vbCrLf &
                "        }" & vbCrLf &
                "     }" & vbCrLf &
                "  if(ActivCamCount!=1) {FullWebCam=-1;}" & vbCrLf &
                "  var xCnt,yCnt;" & vbCrLf &
                "  if(ActivCamCount<3)" & vbCrLf &
                "    {xCnt=ActivCamCount;yCnt=1;}" & vbCrLf &
                "  else" & vbCrLf &
                "    {yCnt=Math.floor(Math.sqrt(ActivCamCount)+0.5);" & vbCrLf &
                "     xCnt=Math.ceil(ActivCamCount/yCnt);" & vbCrLf &
                "    }" & vbCrLf &
                "  var divW=document.getElementById('WebCamRight').clientWidth-6;" & vbCrLf &
                "  var imgW=Math.floor(divW/xCnt)-6;" & vbCrLf &
                "  var imgH=imgW*0.75;" & vbCrLf &
                "  for(var i=0;i<WebCam.length;i++)" & vbCrLf &
                "     {if(WebCam[i].CheckBox.checked==true)" & vbCrLf &
                "        {WebCam[i].Div.style.display='inline';" & vbCrLf &
                "         WebCam[i].Div.style.width=(imgW)+'px';" & vbCrLf &
                "         WebCam[i].Div.style.height=(imgH)+'px';" & vbCrLf &
                "         WebCam[i].Image.style.width=(imgW)+'px';" & vbCrLf &
                "         WebCam[i].Image.style.height=(imgW)+'px';" & vbCrLf &
                "         WebCam[i].Canvas.width=imgW;" & vbCrLf &
                "         WebCam[i].Canvas.height=imgH;" & vbCrLf &
                "         WebCam[i].Ctx=WebCam[i].Canvas.getContext('2d');" & vbCrLf &
                "        }" & vbCrLf &
                "      else" & vbCrLf &
                "        {WebCam[i].Div.style.display='none';" & vbCrLf &
                "        }" & vbCrLf &
                "     }" & vbCrLf &
                "  DrawWebCamImage();" & vbCrLf &
                "}" & vbCrLf

      ' Clears and redraws each checked canvas with its image, once the image has a height, and a
      ' name and time caption. Overlays are drawn only when FullWebCam is not -1, which means
      ' exactly one camera is checked. The old timer is cleared before a new 50 ms timer is set,
      ' so calls from switchWebCam do not start parallel redraw loops.
      Script &= "function DrawWebCamImage()" & vbCrLf &
                "{ var Time=getCurTimeString();" & vbCrLf &
                "  var color;" & vbCrLf &
                "  for(var i=0;i<WebCam.length;i++)" & vbCrLf &
                "     {var cam=WebCam[i];" & vbCrLf &
                "      if(cam.CheckBox.checked==true)" & vbCrLf &
                "        {cam.Ctx.clearRect(0, 0, cam.Canvas.width, cam.Canvas.height);" & vbCrLf &
                "         if(cam.Image.height)" & vbCrLf &
                "           {cam.Ctx.drawImage(cam.Image,0,0,cam.Canvas.width, cam.Canvas.height);}" & vbCrLf &
                "         cam.Ctx.fillStyle = '#ffffff';" & vbCrLf &
                "         cam.Ctx.font='12px Arial';" & vbCrLf &
                "         cam.Ctx.lineWidth = 1;" & vbCrLf &
                "         cam.Ctx.textAlign = 'left';" & vbCrLf &
                "         cam.Ctx.fillText(cam.Name+'  ('+Time+')',10,20);" & vbCrLf &
                "         if(FullWebCam!=-1)" & vbCrLf &
                "           {for(var f=0;f<cam.Fenster.length;f++)" & vbCrLf &
                "               {var fe=cam.Fenster[f];" & vbCrLf &
                "                degreaseObjOpacity(fe);" & vbCrLf &
                "                if(fe.Name!='')" & vbCrLf &
                "                  {var fp=getFensterPar(fe.Name);" & vbCrLf &
                "                   DrawFensterPoly(cam.Ctx,true,2,fe,1,'rgba(50,50,150,'+fe.Opacity+')');" & vbCrLf &
                "                   DrawFensterPoly(cam.Ctx,true,2,fe,fe.Pos/100,'rgba(200,200,200,'+fe.Opacity/2+')');" & vbCrLf &
                "                   color=(fp.Closed ? 'rgba(0,255,0,'+fe.Opacity+')' : 'rgba(255,0,0,'+fe.Opacity+')');" & vbCrLf &
                "                   DrawFensterPoly(cam.Ctx,false,2,fe,1,color);" & vbCrLf &
                "                   DrawObjectStrings(cam.Ctx,fe,'rgba(255,255,255,'+fe.Opacity+')',Math.floor(fe.Pos)+'%');" & vbCrLf &
                "                  }" & vbCrLf &
                "               }" & vbCrLf &
                "            for(var l=0;l<WebCam[i].Licht.length;l++)" & vbCrLf &
                "               {var li=cam.Licht[l];" & vbCrLf &
                "                degreaseObjOpacity(li);" & vbCrLf &
                "                if(li.Name!='')" & vbCrLf &
                "                  {var lp=getLichtPar(li.Name);" & vbCrLf &
                "                   DrawLichtPoly(cam.Ctx,true,2,li,1,'rgba(50,50,150,'+li.Opacity+')');" & vbCrLf &
                "                   DrawLichtPolyDiVal(cam.Ctx,li,'rgba(200,200,200,'+li.Opacity/2+')');" & vbCrLf &
                "                   color='rgba('+ (lp.OnOff ? '255,255,0,' : '125,125,125,') +li.Opacity+')';" & vbCrLf &
                "                   DrawLichtPoly(cam.Ctx,false,2,li,1,color);" & vbCrLf &
                "                   DrawObjectStrings(cam.Ctx,li,'rgba(255,255,255,'+li.Opacity+')',Math.floor(li.DiVal||0)+'%');" & vbCrLf &
                "                  }" & vbCrLf &
                "               }" & vbCrLf &
                "           }" & vbCrLf &
                "        }" & vbCrLf &
                "     }" & vbCrLf &
                "  clearTimeout(DrawTimer);" & vbCrLf &
                "  DrawTimer=setTimeout(function(){DrawWebCamImage();}, 50);" & vbCrLf &
                "}" & vbCrLf

      ' An unfocused overlay loses 0.025 opacity per frame, down to minOpacity. Going from 0.75 to
      ' 0.25 takes 20 frames, which is about one second at the 50 ms redraw interval.
      Script &= "function degreaseObjOpacity(obj)" & vbCrLf &
                "{ if(!obj.Focused)" & vbCrLf &
                "    {obj.Opacity-=0.025;" & vbCrLf &
                "     if(obj.Opacity<minOpacity) {obj.Opacity=minOpacity;}" & vbCrLf &
                "    }" & vbCrLf &
                "}" & vbCrLf

      ' Builds the Fenster path scaled by pos, then either fills it with Color at line width 1, or
      ' strokes it with Color at LineWidth.
      Script &= "function DrawFensterPoly(ctx,Filled,LineWidth,Fenster,pos,Color)" & vbCrLf &
                "{ createWebCamFensterPath(ctx,Fenster,pos);" & vbCrLf &
                "  if(Filled)" & vbCrLf &
                "    {ctx.lineWidth=1;" & vbCrLf &
                "     ctx.fillStyle=Color;" & vbCrLf &
                "     ctx.fill();" & vbCrLf &
                "    }" & vbCrLf &
                "  else" & vbCrLf &
                "    {ctx.lineWidth=LineWidth;" & vbCrLf &
                "     ctx.strokeStyle=Color;" & vbCrLf &
                "     ctx.stroke();" & vbCrLf &
                "    }" & vbCrLf &
                "}" & vbCrLf

      ' Same as DrawFensterPoly, but the shape is the Licht ellipse. The pos argument is passed
      ' on, but createWebCamLichtPath ignores it.
      Script &= "function DrawLichtPoly(ctx,Filled,LineWidth,Licht,pos,Color)" & vbCrLf &
                "{ createWebCamLichtPath(ctx,Licht,pos);" & vbCrLf &
                "  if(Filled)" & vbCrLf &
                "    {ctx.lineWidth=1;" & vbCrLf &
                "     ctx.fillStyle=Color;" & vbCrLf &
                "     ctx.fill();" & vbCrLf &
                "    }" & vbCrLf &
                "  else" & vbCrLf &
                "    {ctx.lineWidth=LineWidth;" & vbCrLf &
                "     ctx.strokeStyle=Color;" & vbCrLf &
                "     ctx.stroke();" & vbCrLf &
                "    }" & vbCrLf &
                "}" & vbCrLf

      ' Draws a bar 16 pixels high, starting 4 pixels above the vertical middle of the Licht box.
      ' Its width is DiVal percent of the box width, so no bar is drawn before a drag sets DiVal.
      Script &= "function DrawLichtPolyDiVal(ctx,Licht,Color)" & vbCrLf &
                "{ var x=Licht.Point[0].x;" & vbCrLf &
                "  var y=Licht.Point[0].y;" & vbCrLf &
                "  var w=Licht.Point[1].x-Licht.Point[0].x;" & vbCrLf &
                "  var h=Licht.Point[2].y-Licht.Point[1].y;" & vbCrLf &
                "  var ym=y+h/2;" & vbCrLf &
                "  ctx.beginPath();" & vbCrLf &
                "  ctx.rect(x,ym-4,w*Licht.DiVal/100,16);" & vbCrLf &
                "  ctx.fillStyle=Color;" & vbCrLf &
                "  ctx.fill();" & vbCrLf &
                "}" & vbCrLf

      Script &= "function DrawObjectStrings(ctx,obj,color,Line2)" & vbCrLf &
                "{ ctx.fillStyle=color;" & vbCrLf &
                "  ctx.textAlign='center';" & vbCrLf &
                "  var cx=(obj.Point[0].x+obj.Point[1].x+obj.Point[2].x+obj.Point[3].x)/4;" & vbCrLf &
                "  var cy=(obj.Point[0].y+obj.Point[1].y+obj.Point[2].y+obj.Point[3].y)/4;" & vbCrLf &
                "  var yOffset=(showObjName ? 8:0);" & vbCrLf &
                "  if(Line2=='')" & vbCrLf &
                "    {if(showObjName) {ctx.fillText(obj.Name,cx,cy);}}" & vbCrLf &
                "  else" & vbCrLf &
                "    {if(showObjName) {ctx.fillText(obj.Name,cx,cy-yOffset);}" & vbCrLf &
                "     ctx.fillText(Line2,cx,cy+yOffset);" & vbCrLf &
                "    }" & vbCrLf &
                "}" & vbCrLf

      ' Keeps the top edge fixed and moves the lower two corners toward Point[2] and Point[3] by
      ' the fraction pos. For example, a pos of 0.5 puts the lower edge halfway down, which gives
      ' the partly filled window shade.
      Script &= "function createWebCamFensterPath(ctx,Fenster,pos)" & vbCrLf &
                "{ ctx.beginPath();" & vbCrLf &
                "  ctx.moveTo(Fenster.Point[0].x,Fenster.Point[0].y);" & vbCrLf &
                "  ctx.lineTo(Fenster.Point[1].x,Fenster.Point[1].y);" & vbCrLf &
                "  ctx.lineTo(Fenster.Point[1].x+(Fenster.Point[2].x-Fenster.Point[1].x)*pos,Fenster.Point[1].y+(Fenster.Point[2].y-Fenster.Point[1].y)*pos);" & vbCrLf &
                "  ctx.lineTo(Fenster.Point[0].x+(Fenster.Point[3].x-Fenster.Point[0].x)*pos,Fenster.Point[0].y+(Fenster.Point[3].y-Fenster.Point[0].y)*pos);" & vbCrLf &
                "  ctx.closePath();" & vbCrLf &
                "}" & vbCrLf

      ' Builds an ellipse centred between Point[0] and Point[2], with radii equal to half their
      ' horizontal and vertical distance. The x, y, w and h values and pos are not used for the
      ' shape.
      Script &= "function createWebCamLichtPath(ctx,Licht,pos)" & vbCrLf &
                "{ var x=Licht.Point[0].x;" & vbCrLf &
                "  var y=Licht.Point[0].y;" & vbCrLf &
                "  var w=Licht.Point[1].x-Licht.Point[0].x;" & vbCrLf &
                "  var h=Licht.Point[2].y-Licht.Point[1].y;" & vbCrLf &
                "  ctx.beginPath();" & vbCrLf &
                "  var cx=(Licht.Point[0].x+Licht.Point[2].x)/2;" & vbCrLf &
                "  var cy=(Licht.Point[0].y+Licht.Point[2].y)/2;" & vbCrLf &
                "  var rx=Math.abs(Licht.Point[2].x-Licht.Point[0].x)/2;" & vbCrLf &
                "  var ry=Math.abs(Licht.Point[2].y-Licht.Point[0].y)/2;" & vbCrLf &
                "  ctx.ellipse(cx,cy,rx,ry,0,0,2*Math.PI);" & vbCrLf &
                "}" & vbCrLf

      ' The id is taken from the part after the underscore, so 'Licht_3' gives 3. In boolean mode,
      ' values above 49 count as on. Otherwise, a Licht slider sends DiVal and counts any value
      ' above 0 as on, and any other slider sends CurPo. Lights that are on are then counted per
      ' floor into three buckets, and each InfoLichterCnt display is updated, with class f14g for
      ' zero and f14r otherwise.
      Script &= "function SliderChangeEvent(SliderObj,SliderValue)" & vbCrLf &
                "{ if(SliderObj!=null)" & vbCrLf &
                "    {var tmp,OnOff;" & vbCrLf &
                "     tmp=SliderObj.split('_');" & vbCrLf &
                "     var id=parseInt(tmp[1]);" & vbCrLf &
                "     var elem=document.getElementById('Img'+SliderObj);" & vbCrLf &
                "     if(isSliderBoolean)" & vbCrLf &
                "       {OnOff=(SliderValue>49);" & vbCrLf &
                "        LichtPar[id].OnOff=OnOff;" & vbCrLf &
                "        tmp='_LiOn_'+ (OnOff ? 'true' : 'false');" & vbCrLf &
                "        elem.src=(OnOff ? 'LichtOn.png' : 'LichtOff.png');}" & vbCrLf &
                "     else" & vbCrLf &
                "       {if(ActivControl==eLicht)" & vbCrLf &
                "          {tmp='_DiVal_'+SliderValue;" & vbCrLf &
                "           LichtPar[id].OnOff=(SliderValue>0);" & vbCrLf &
                "           LichtPar[id].Value=SliderValue;" & vbCrLf &
                "           elem.src=((SliderValue>0) ? 'LichtOn.png' : 'LichtOff.png');}" & vbCrLf &
                "        else" & vbCrLf &
                "          {tmp='_CurPo_'+SliderValue;}" & vbCrLf &
                "       }" & vbCrLf &
                "     var cmd='setValue_' + SliderObj + tmp;" & vbCrLf &
                "     readfile(cmd,0,0);" & vbCrLf &
                "     var cnt=new Array();" & vbCrLf &
                "     for(var i=0;i<3;i++)" & vbCrLf &
                "        {cnt[i]=0;}" & vbCrLf &
                "     for(var i=0;i<LichtPar.length;i++)" & vbCrLf &
                "        {cnt[LichtPar[i].Etage]+=(LichtPar[i].OnOff?1:0)}" & vbCrLf &
                "     for(var i=0;i<3;i++)" & vbCrLf &
                "        {var elem=document.getElementById('InfoLichterCnt'+i);" & vbCrLf &
                "         elem.innerHTML=cnt[i];" & vbCrLf &
                "         elem.className=((cnt[i]==0)?'f14g':'f14r');}" & vbCrLf &
                "    }" & vbCrLf &
                "}" & vbCrLf

      ' Looks up the FensterPar entry whose Name matches exactly, going through getFensterID.
      Script &= "function getFensterPar(name)" & vbCrLf &
                "{ var id=getFensterID(name);" & vbCrLf &
                "  return FensterPar[id];" & vbCrLf &
                "}" & vbCrLf

      ' Writes one named field of a FensterPar entry. An unknown field name changes nothing, and
      ' an id of -1 returns false.
      Script &= "function setFensterPar(id,elemId,value)" & vbCrLf &
                "{ if(id==-1) {return false;}" & vbCrLf &
                "  switch(elemId)" & vbCrLf &
                "   {case 'CurPo':FensterPar[id].CurPo=value;break;" & vbCrLf &
                "    case 'CurWi':FensterPar[id].CurWi=value;break;" & vbCrLf &
                "    case 'Closed':FensterPar[id].Closed=value;break;" & vbCrLf &
                "   }" & vbCrLf &
                "}" & vbCrLf

      ' Returns the first index whose Name matches, so of two Fenster entries with the same name,
      ' only the first is ever addressed. Returns null when no name matches.
      Script &= "function getFensterID(name)" & vbCrLf &
                "{ for(var i=0;i<FensterPar.length;i++)" & vbCrLf &
                "     {if(FensterPar[i].Name==name)" & vbCrLf &
                "        {return i;}" & vbCrLf &
                "     }" & vbCrLf &
                "  return null;" & vbCrLf &
                "}" & vbCrLf

      ' Looks up the LichtPar entry for a name through getLichtID, with the same first-match rule.
      Script &= "function getLichtPar(name)" & vbCrLf &
                "{ var id=getLichtID(name)" & vbCrLf &
                "  return LichtPar[id];" & vbCrLf &
                "}" & vbCrLf

      ' A linear search over LichtPar by exact Name. Returns null when there is no match.
      Script &= "function getLichtID(name)" & vbCrLf &
                "{ for(var i=0;i<LichtPar.length;i++)" & vbCrLf &
                "     {if(LichtPar[i].Name==name)" & vbCrLf &
                "        {return i;}" & vbCrLf &
                "     }" & vbCrLf &
                "  return null;" & vbCrLf &
                "}" & vbCrLf

      ' Only the LiOn field is handled, and it is delegated to setLichtStatus with the LichtPar
      ' entry itself. An id of -1 returns false.
      Script &= "function setLichtPar(id,elemId,value)" & vbCrLf &
                "{ if(id==-1) {return false;}" & vbCrLf &
                "  switch(elemId)" & vbCrLf &
                "   {case 'LiOn': setLichtStatus(LichtPar[id],value);break;" & vbCrLf &
                "   }" & vbCrLf &
                "}" & vbCrLf

      Script &= "function setRaumPar(a,b,c)" & vbCrLf &
                "{" & vbCrLf &
                "}" & vbCrLf

    Catch ex As Exception
      ' The exception is recorded with an empty context string, and execution continues to return
      ' the partial script.
      storeException(ex, "")
    End Try
    Return Script
  End Function
#End Region

#End Region

End Module
