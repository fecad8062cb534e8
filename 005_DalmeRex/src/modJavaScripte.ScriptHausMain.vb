' Builds, as one string, a block of browser JavaScript for the house view page: global state,
' immediate start-up calls, and the functions that draw the floor plan on a canvas, hit-test
' clicks, fill the parameter panels and send changed values onward as command strings through
' readfile. Init runs as soon as the script executes. It turns every floor's point strings into
' point arrays and grows the shared goMin/goMax bounding box while doing so, then rescales all
' points to the canvas. It also starts loading the images and polls ImageLoader until they are all
' counted. After that, mouse-down calls isHausPathVisible, which sets the ActivObject* globals;
' the ActivRaumPar/ActivFensterPar/ActivLichtPar indexes follow, and the panels, DrawHaus and the
' command builders all read these shared globals. Weather values and the room darkness are written
' into the text as literals at generation time, so the script reflects them as of that call.
Partial Module modJavaScripte


    ''' <summary>
    ''' Concatenates the script pieces in the order they must appear and returns them. The sun and
    ''' rotation values from cWetter are turned into JavaScript number literals, and Replace swaps a
    ''' decimal comma for a point because ToString follows the current culture. For example, 12,5
    ''' becomes 12.5. SunMaxValue is divided by 100000, so 50000 yields SunLightness=0.5. The
    ''' Init(), windowResize() and ScreenRotate() calls come before the function definitions in the
    ''' text; this works because JavaScript hoists function declarations and var names.
    ''' </summary>
    Friend Function writeScriptHausMain() As String
        ' Starting from an empty string means an exception leaves the caller with only the text
        ' built up to the failing statement.
        Dim ret As String = ""

        ' The Try also covers reading cWetter and public_frmHaus.csHausEditor, whose values are
        ' embedded in the script, so a failure there ends up in the Catch like a string error
        ' would.
        Try
            'Variablen, welche die zu ladenden Bilder enthalten und immer gezeichnet werden, werden als Array und nicht
            'als List angegeben, da eine List erst geladen sein muß, wärend ein Array sofort zur Verfügung steht

            ret = "var ImagePathList=new Array();" & vbCrLf &
            "var ImageList=new Array();" & vbCrLf &
            "var LoadedImages=0;" & vbCrLf &
            "var DisableDiv;" & vbCrLf &
            "var HausDiv=document.getElementById('HausDiv');" & vbCrLf &
            "var HausCanvas=document.getElementById('HausCanvas');" & vbCrLf &
            "var HausCtx=HausCanvas.getContext('2d');" & vbCrLf &
            "var TmpCanvas=document.createElement('canvas');" & vbCrLf &
            "TmpCanvas.width=HausCanvas.width;" & vbCrLf &
            "TmpCanvas.height=HausCanvas.height;" & vbCrLf &
            "TmpCanvas.style.display='none';" & vbCrLf &
            "var TmpCtx=TmpCanvas.getContext('2d');" & vbCrLf &
            "var ActivControl=0;" & vbCrLf &
            "var ActivObjectId=-1;" & vbCrLf &
            "var ActivObjectTyp=-1;" & vbCrLf &
            "var Etage=parseInt(getLocalPar('Etage','0'));" & vbCrLf &
            "var ActivObjectName='';" & vbCrLf &
            "var ActivInfo=0;" & vbCrLf &
            "var BlinkFader=0;" & vbCrLf &
            "var BlinkFaderDir=0.3;" & vbCrLf &
            "var tBlinker;" & vbCrLf &
            "var tImageLoader;" & vbCrLf &
            "var SunAzimut=" & cWetter.SunAzimut.ToString.Replace(",", ".") & ";" & vbCrLf &
            "var SunHeight=" & cWetter.SunHeight.ToString.Replace(",", ".") & ";" & vbCrLf &
            "var SunLightness=" & (cWetter.SunMaxValue / 100000).ToString.Replace(",", ".") & ";" & vbCrLf &
            "var HausRotation=" & cWetter.HausRotation.ToString.Replace(",", ".") & ";" & vbCrLf &
            "var HausGraphicZoom=1;" & vbCrLf &
            "var gObj=GraphicObj[Etage];" & vbCrLf &
            "var goMin={x:100000,y:100000};" & vbCrLf &
            "var goMax={x:0,y:0};" & vbCrLf &
            ""

            'nach dem seitenaufbau wird zuerst die init function aufgerufen wo alle Parameter geladen werden
            ret &= "Init();" & vbCrLf &
            "windowResize();" & vbCrLf &
            "ScreenRotate();" & vbCrLf &
            ""

            ' Init first lays DisableDiv exactly over the first control div at a fixed top of
            ' 114px and z-index 100, so it can grey out a control tab. In demo mode it forces full
            ' daylight. It then walks every floor, not only the current one. Each image object
            ' adds its three ImgPath entries, plus a 'bleach_' variant of the first when
            ' ObjType>-1; DrawHaus overlays that variant on the selected image. PenWidthOrig and
            ' PointListOrig keep the unscaled values so rescalePoints can be run again on every
            ' resize without compounding the zoom. Text objects keep their 'x;y' Location as a
            ' point. Finally the bounding box is padded by 5 units on each side, so a box from
            ' (20,30) to (400,200) becomes (15,25) to (405,205).
            ret &= "function Init()" & vbCrLf &
            "{ InfoDiv=document.getElementsByClassName('HausInfoDiv');" & vbCrLf &
            "  ControlDiv=document.getElementsByClassName('HausCtrlDiv');" & vbCrLf &
            "  DisableDiv=document.getElementById('DisableDiv');" & vbCrLf &
            "  DisableDiv.style.width=ControlDiv[0].offsetWidth+'px';" & vbCrLf &
            "  DisableDiv.style.height=ControlDiv[0].offsetHeight+'px';" & vbCrLf &
            "  DisableDiv.style.left=ControlDiv[0].offsetLeft+'px';" & vbCrLf &
            "  DisableDiv.style.top='114px';" & vbCrLf &
            "  DisableDiv.style.zIndex='100';" & vbCrLf &
            "  if(isDemo) {SunLightness=1;}" & vbCrLf &
            "  for(var e=0;e < GraphicObj.length;e++)" & vbCrLf &
            "     {for(var i=0;i < GraphicObj[e].length;i++)" & vbCrLf &
            "         {if(GraphicObj[e][i].isImage)" & vbCrLf &
            "            {ImageListAdd(GraphicObj[e][i].ImgPath[0]);" & vbCrLf &
            "             ImageListAdd(GraphicObj[e][i].ImgPath[1]);" & vbCrLf &
            "             ImageListAdd(GraphicObj[e][i].ImgPath[2]);" & vbCrLf &
            "             if(GraphicObj[e][i].ObjType>-1)" & vbCrLf &
            "               {GraphicObj[e][i].BleachPath='bleach_'+GraphicObj[e][i].ImgPath[0];" & vbCrLf &
            "                ImageListAdd(GraphicObj[e][i].BleachPath);" & vbCrLf &
            "               }" & vbCrLf &
            "            }" & vbCrLf &
            "          GraphicObj[e][i].PointListOrig=PointList2Array(GraphicObj[e][i]);" & vbCrLf &
            "          GraphicObj[e][i].PenWidthOrig=GraphicObj[e][i].PenWidth;" & vbCrLf &
            "          if(GraphicObj[e][i].isText)" & vbCrLf &
            "           {var pl=GraphicObj[e][i].Location.split(';');" & vbCrLf &
            "            var x=parseInt(pl[0]);" & vbCrLf &
            "            var y=parseInt(pl[1]);" & vbCrLf &
            "            GraphicObj[e][i].LocationOrig=new point(x,y);" & vbCrLf &
            "           }" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "  var Border=5;" & vbCrLf &
            "  goMin.x-=Border;" & vbCrLf &
            "  goMin.y-=Border;" & vbCrLf &
            "  goMax.x+=Border;" & vbCrLf &
            "  goMax.y+=Border;" & vbCrLf &
            ""

            ' Time-control strings are converted to arrays for rooms, windows and lights; event
            ' logs are converted for windows and lights only. rescalePoints must come after the
            ' image/point loop above, because the zoom and offset depend on goMin/goMax having
            ' been widened by every object on every floor.
            ret &= "  for(var r=0;r < RaumPar.length;r++)" & vbCrLf &
            "     {RaumPar[r].Tcl=TimeString2Array(RaumPar[r].Tcl);" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var f=0;f < FensterPar.length;f++)" & vbCrLf &
            "     {FensterPar[f].Tcl=TimeString2Array(FensterPar[f].Tcl);" & vbCrLf &
            "      FensterPar[f].Elog=EventLog2Array(FensterPar[f].Elog);" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var l=0;l < LichtPar.length;l++)" & vbCrLf &
            "     {LichtPar[l].Tcl=TimeString2Array(LichtPar[l].Tcl);" & vbCrLf &
            "      LichtPar[l].Elog=EventLog2Array(LichtPar[l].Elog);" & vbCrLf &
            "     }" & vbCrLf &
            "  GhostTcl=TimeString2Array(GhostTcl);" & vbCrLf &
            "  rescalePoints();" & vbCrLf &
            ""

            ' ImageList[i] and ImagePathList[i] share one index, and getImgFileId relies on this
            ' pairing. A copy found by loadImageFromStorage counts as loaded at once and is used
            ' as src. Otherwise onload is attached before src is set, so the counter increases
            ' when the browser finishes loading. Only these two paths increase LoadedImages, and
            ' ImageLoader waits for it to equal the number of paths.
            ret &= "  for(var i=0;i < ImagePathList.length;i++)" & vbCrLf &
            "     {ImageList[i]=new Image();" & vbCrLf &
            "      var img=loadImageFromStorage(ImagePathList[i]);" & vbCrLf &
            "      if(img==null)" & vbCrLf &
            "         {ImageList[i].onload=function() {LoadedImages++;}" & vbCrLf &
            "          ImageList[i].src=ImagePathList[i];" & vbCrLf &
            "         }" & vbCrLf &
            "      else" & vbCrLf &
            "         {LoadedImages++;" & vbCrLf &
            "          ImageList[i].src=img;" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            ""

            ' The handle is kept in tImageLoader so ImageLoader can stop its own polling once
            ' every image is counted.
            ret &= "  tImageLoader=setInterval(function(){ImageLoader()}, 200);" & vbCrLf &
            ""

            ' Canvas mouse handlers, slider handlers, orientation and resize handlers are attached
            ' only after the images are queued. The UI is then restored from the saved floor
            ' (Etage comes from getLocalPar) and from ActivControl. Sliders are disabled by
            ' passing index 0 with false: row 0 only gives the functions a valid entry to read,
            ' and the false flag disables everything. That is why the length checks guard them.
            ' The control div whose 'Ctrl' radio is checked is shown again. The blinker restarts
            ' only when an active parameter set exists.
            ret &= "  HausCanvas.onmouseup=HausCanvasMouseUp;" & vbCrLf &
            "  HausCanvas.onmousedown=HausCanvasMouseDown;" & vbCrLf &
            "  HausCanvas.onmousemove=HausCanvasMouseMove;" & vbCrLf &
            "  HausCanvas.ondblclick=HausCanvasMouseDblClick;" & vbCrLf &
            "  addSliderEvents('HausCtrlDiv');" & vbCrLf &
            "  addSliderEvents('HausInfoDiv');" & vbCrLf &
            "  window.addEventListener('orientationchange', ScreenRotate);" & vbCrLf &
            "  window.onresize=windowResize;" & vbCrLf &
            "  DrawTimeControl(false);" & vbCrLf &
            "  setMasterSwitch();" & vbCrLf &
            "  setEtage(Etage);" & vbCrLf &
            "  showControlDiv(ActivControl);" & vbCrLf &
            "  setCtrlTabEnabled();" & vbCrLf &
            "  if(FensterPar.length>0) {setFensterSliderEnabled(0,false);}" & vbCrLf &
            "  if(LichtPar.length>0) {setLichtSliderEnabled(0,false);}" & vbCrLf &
            "  var elem=document.getElementsByName('Ctrl');" & vbCrLf &
            "  for(var i=0;i < elem.length;i++)" & vbCrLf &
            "     {if(elem[i].checked==true) {showControlDiv(i);}}" & vbCrLf &
            "  if(getActivObjectPar()!=null)" & vbCrLf &
            "    {HausObjBlinker(true);}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Fits the padded bounding box into the canvas while keeping its aspect ratio. The
            ' smaller of the two axis ratios becomes HausGraphicZoom, and the plan is centred
            ' along the other axis. Example: a canvas of 800×400 and a box from (15,25) with width
            ' 400 and height 100 give zw=2 and zh=4. The zoom is 2, goTop=(400-200)/2-25*2=50 and
            ' goLeft=-15*2=-30, so the box corner (15,25) lands at (0,100). Every object on every
            ' floor gets a fresh PointList from PointListOrig. Pen widths of non-image objects
            ' scale with the zoom; image sizes follow from their scaled corner points.
            ret &= "function rescalePoints()" & vbCrLf &
            "{ var goWidth=goMax.x-goMin.x;" & vbCrLf &
            "  var goHeight=goMax.y-goMin.y;" & vbCrLf &
            "  var zw=HausCanvas.width/goWidth;" & vbCrLf &
            "  var zh=HausCanvas.height/goHeight;" & vbCrLf &
            "  var goLeft=0;" & vbCrLf &
            "  var goTop=0;" & vbCrLf &
            "  if(zw<zh)" & vbCrLf &
            "    {HausGraphicZoom=zw;" & vbCrLf &
            "     goTop=(HausCanvas.height-goHeight*HausGraphicZoom)/2 -goMin.y*HausGraphicZoom;" & vbCrLf &
            "     goLeft=-goMin.x*HausGraphicZoom;" & vbCrLf &
            "    }" & vbCrLf &
            "  else" & vbCrLf &
            "    {HausGraphicZoom=zh;" & vbCrLf &
            "     goTop=-goMin.y*HausGraphicZoom;" & vbCrLf &
            "     goLeft=(HausCanvas.width-goWidth*HausGraphicZoom)/2 -goMin.x*HausGraphicZoom;" & vbCrLf &
            "    }" & vbCrLf &
            "  for(var e=0;e < GraphicObj.length;e++)" & vbCrLf &
            "     {for(var i=0;i < GraphicObj[e].length;i++)" & vbCrLf &
            "         {GraphicObj[e][i].PointList=scalePoints(GraphicObj[e][i].PointListOrig,HausGraphicZoom,goLeft,goTop);" & vbCrLf &
            "          if(!GraphicObj[e][i].isImage)" & vbCrLf &
            "            {GraphicObj[e][i].PenWidth=HausGraphicZoom*GraphicObj[e][i].PenWidthOrig;}" & vbCrLf &
            "          if(!GraphicObj[e][i].isText)" & vbCrLf &
            "            {" & vbCrLf &
            "             " & vbCrLf &
            "             " & vbCrLf &
            "             //GraphicObj[e][i].Font" & vbCrLf &
            "            }" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Called every 200 ms while images arrive. Each tick redraws the house with whatever
            ' images are ready and overlays a centred 'Lade Bild n von m' label on a 40% black
            ' box, so the user sees progress. Once the count reaches the number of paths, polling
            ' stops, the house is drawn one final time without the label, and every image is
            ' handed to saveImageToStorage under its path so a later page load can take it from
            ' loadImageFromStorage.
            ret &= "function ImageLoader()" & vbCrLf &
            "{ DrawHaus();" & vbCrLf &
            "  HausCtx.font = '16px Arial';" & vbCrLf &
            "  var txt='Lade Bild '+ LoadedImages + ' von ' + ImagePathList.length + ' ...';" & vbCrLf &
            "  var w=HausCtx.measureText(txt).width;" & vbCrLf &
            "  var x=(HausCanvas.width-w)/2;" & vbCrLf &
            "  var y=HausCanvas.height/2;" & vbCrLf &
            "  HausCtx.fillStyle='rgba(0,0,0,0.4)';" & vbCrLf &
            "  HausCtx.fillRect(x-10,y-20,w+20,30);" & vbCrLf &
            "  HausCtx.fillStyle='white';" & vbCrLf &
            "  HausCtx.fillText(txt,x,y);" & vbCrLf &
            "  if(LoadedImages==ImagePathList.length)" & vbCrLf &
            "    {clearInterval(tImageLoader); " & vbCrLf &
            "     DrawHaus();" & vbCrLf &
            "     for(i=0;i<ImagePathList.length;i++)" & vbCrLf &
            "        {" & vbCrLf &
            "         saveImageToStorage(ImageList[i],ImagePathList[i]);" & vbCrLf &
            "        }" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Collects each image path once, with case ignored, and stores it in lower case. For
            ' example, 'Tisch.PNG' and later 'tisch.png' produce the single entry 'tisch.png'.
            ' getImgFileId lowercases its argument to match. Empty paths, such as an unused
            ' ImgPath slot, are skipped, so they never become load requests.
            ret &= "function ImageListAdd(file)" & vbCrLf &
            "{ if(file=='') {return;}" & vbCrLf &
            "  for(var i=0;i < ImagePathList.length;i++)" & vbCrLf &
            "     {if(ImagePathList[i].toLowerCase()==file.toLowerCase()) {return;}}" & vbCrLf &
            "  ImagePathList[ImagePathList.length]=file.toLowerCase();" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Parses a 'x|y;x|y;…' string with parseInt into point objects. As a side effect it
            ' widens the global goMin/goMax box. Non-image objects add half their pen width so
            ' thick outlines are not clipped. Example: with the initial goMin.x of 100000 and a
            ' first point x=10 with PenWidth 4, pw is 2 and goMin.x becomes 8. Because the box is
            ' shared, all objects of all floors must pass through here before rescalePoints uses
            ' it.
            ret &= "function PointList2Array(obj)" & vbCrLf &
            "{ var ptArray = new Array();" & vbCrLf &
            "  var pl=obj.PointList.split(';');" & vbCrLf &
            "  for(var i=0;i < pl.length;i++)" & vbCrLf &
            "     {var pt=pl[i].split('|');" & vbCrLf &
            "      var x=parseInt(pt[0]);" & vbCrLf &
            "      var y=parseInt(pt[1]);" & vbCrLf &
            "      var pw=0;" & vbCrLf &
            "      if(!obj.isImage)" & vbCrLf &
            "        {pw=obj.PenWidth/2;}" & vbCrLf &
            "      if(goMin.x-pw > x) {goMin.x=x-pw;}" & vbCrLf &
            "      if(goMax.x+pw < x) {goMax.x=x+pw;}" & vbCrLf &
            "      if(goMin.y-pw > y) {goMin.y=y-pw;}" & vbCrLf &
            "      if(goMax.y+pw < y) {goMax.y=y+pw;}" & vbCrLf &
            "      ptArray[ptArray.length]=new point(x,y);" & vbCrLf &
            "     }" & vbCrLf &
            "  return ptArray;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Returns a new array and leaves the input untouched, which keeps PointListOrig
            ' reusable. Each point maps to x*f+l and y*f+t; for instance (15,25) with f=2, l=-30
            ' and t=50 becomes (0,100).
            ret &= "function scalePoints(PointList,f,l,t)" & vbCrLf &
            "{ var pl=new Array();" & vbCrLf &
            "  for(var i=0;i < PointList.length;i++)" & vbCrLf &
            "     {pl[i]=new point(PointList[i].x * f + l,PointList[i].y * f + t);" & vbCrLf &
            "     }" & vbCrLf &
            "  return pl;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Default handling of the double-click is suppressed. Because mousedown has already
            ' run and selected the object under the cursor, a double-click on a light toggles its
            ' LiOn switch through the same path as the on/off button (isMaster false), including
            ' the command sent by switchOnOff.
            ret &= "function HausCanvasMouseDblClick(e)" & vbCrLf &
            "{ e.preventDefault();" & vbCrLf &
            "  if(ActivLichtPar>-1)" & vbCrLf &
            "    {switchOnOff(document.getElementById('LiOn'),false);}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' A button release on the canvas only delegates to mouseReset; the selection logic
            ' lives entirely in mousedown.
            ret &= "function HausCanvasMouseUp()" & vbCrLf &
            "{ mouseReset();" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Handles a click on the plan. It stores the position, stops the blinker and clears
            ' all selection state and sliders first, so a miss leaves nothing selected.
            ' isHausPathVisible then sets ActivObjectName, Id and Typ for the topmost hit. Each of
            ' the three name lookups also sets ActivObjectTyp when it finds a match, so with equal
            ' names the last match (room, then window, then light) decides the type. Stopping the
            ' blinker before restarting it keeps a single interval running. The panel matching the
            ' type is filled. The ManRaum option is disabled and unchecked whenever no room is
            ' selected. The settings are saved. The plan and time control are redrawn only when
            ' the selected object index actually changed.
            ret &= "function HausCanvasMouseDown(e)" & vbCrLf &
            "{ mouseDownPos=getMousePos(HausCanvas,e);" & vbCrLf &
            "  e.preventDefault();" & vbCrLf &
            "  var aoiOld=ActivObjectId;" & vbCrLf &
            "  HausObjBlinker(false);" & vbCrLf &
            "  ActivObjectTyp=-1;" & vbCrLf &
            "  ActivRaumPar=-1;" & vbCrLf &
            "  ActivFensterPar=-1;" & vbCrLf &
            "  ActivLichtPar=-1;" & vbCrLf &
            "  ActivTcl=null;" & vbCrLf &
            "  if(FensterPar.length>0) {setFensterSliderEnabled(0,false);}" & vbCrLf &
            "  if(LichtPar.length>0)   {setLichtSliderEnabled(0,false);}" & vbCrLf &
            "  if(isHausPathVisible(mouseDownPos.x,mouseDownPos.y))" & vbCrLf &
            "    {HausObjBlinker(true);" & vbCrLf &
            "     ActivRaumPar=getRaumIdByName(ActivObjectName);" & vbCrLf &
            "     ActivFensterPar=getFensterIdByName(ActivObjectName);" & vbCrLf &
            "     ActivLichtPar=getLichtIdByName(ActivObjectName);" & vbCrLf &
            "     setCtrlTabEnabled(); // das wird hier UND weiter unten gebraucht!" & vbCrLf &
            "     var ao=getActivObjectPar();" & vbCrLf &
            "     if(ao!=null) {ActivTcl=getActivObjectPar().Tcl;}" & vbCrLf &
            "     switch(ActivObjectTyp)" & vbCrLf &
            "        {case 0: updRaumPar(ActivRaumPar);break;" & vbCrLf &
            "         case 1: updFensterPar(ActivFensterPar);break;" & vbCrLf &
            "         case 2: updLichtPar(ActivLichtPar);break;" & vbCrLf &
            "        }" & vbCrLf &
            "    }" & vbCrLf &
            "  setCtrlTabEnabled(); // das wird hier UND weiter oben gebraucht!" & vbCrLf &
            "  var rbRaum=document.getElementById('ManRaum');" & vbCrLf &
            "  rbRaum.disabled=(ActivRaumPar<0);" & vbCrLf &
            "  if(rbRaum.checked) {rbRaum.checked=false;}" & vbCrLf &
            "  setManButtonsEnabled();" & vbCrLf &
            "  saveSettings();" & vbCrLf &
            "  if(ActivObjectId!=aoiOld)" & vbCrLf &
            "    {DrawHaus();" & vbCrLf &
            "     var ao=getActivObjectPar();" & vbCrLf &
            "     var Enabled=(ao!=null && ActivTcl!=null && ao.TcOn);" & vbCrLf &
            "     DrawTimeControl(Enabled);" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Only records the current canvas-relative mouse position; no drawing or selection
            ' happens on move.
            ret &= "function HausCanvasMouseMove(e)" & vbCrLf &
            "{ mouseMovePos=getMousePos(HausCanvas,e)" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Re-lays out the page. The control tables get the body height minus 410 on desktop,
            ' or 'initial' on mobile. The house div height is then set again from the right
            ' column's final height minus 44, since that column depends on the tables just sized.
            ' The open panel is refreshed, and the time canvas is sized to its div width minus 5
            ' and to the first control table's height minus 120 before resizeTimeControl redraws
            ' it.
            ret &= "function windowResize()" & vbCrLf &
            "{ mainMenuResize();" & vbCrLf &
            "  var h=document.body.clientHeight-300;" & vbCrLf &
            "  HausDiv.style.height=h;" & vbCrLf &
            "  var hcth=(isMobil()?'initial':h-110);" & vbCrLf &
            "  var ctrl=document.getElementsByClassName('HausCtrlTable');" & vbCrLf &
            "  for(var i=0;i<ctrl.length;i++)" & vbCrLf &
            "     {ctrl[i].style.height=hcth;" & vbCrLf &
            "     }" & vbCrLf &
            "  var hrh=document.getElementById('HausRight').clientHeight;" & vbCrLf &
            "  HausDiv.style.height=hrh-44;" & vbCrLf &
            "  switch(ActivObjectTyp)" & vbCrLf &
            "    {case 0: updRaumPar(ActivRaumPar);break;" & vbCrLf &
            "     case 1: updFensterPar(ActivFensterPar);break;" & vbCrLf &
            "     case 2: updLichtPar(ActivLichtPar);break;" & vbCrLf &
            "    }" & vbCrLf &
            "  setCtrlTabEnabled();" & vbCrLf &
            "  var tc=document.getElementById('TimeCanvas');" & vbCrLf &
            "  var td=document.getElementById('TimeDiv');" & vbCrLf &
            "  var ta=document.getElementById('HausCtrlTable1');" & vbCrLf &
            "  tc.width=td.clientWidth-5;" & vbCrLf &
            "  tc.height=ta.clientHeight-120;" & vbCrLf &
            "  resizeTimeControl(true);" & vbCrLf &
            ""

            ' The canvas drawing size follows the div minus 2 pixels. TmpCanvas must match
            ' HausCanvas exactly because isHausPathVisible draws one image there and reads a pixel
            ' at the same coordinates. Changing a canvas size clears it, so points are rescaled
            ' and the house is redrawn right away.
            ret &= "  var w=HausDiv.clientWidth;" & vbCrLf &
            "  var h=HausDiv.clientHeight;" & vbCrLf &
            "  HausCanvas.width=w-2;" & vbCrLf &
            "  HausCanvas.height=h-2;" & vbCrLf &
            "  TmpCanvas.width=HausCanvas.width;" & vbCrLf &
            "  TmpCanvas.height=HausCanvas.height;" & vbCrLf &
            "  rescalePoints();" & vbCrLf &
            "  DrawHaus();" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Does nothing unless isMobil() is true. At orientation angle 0 the banner is hidden,
            ' the footer gets the mobile class, the three info panels move into the left column
            ' and the columns and canvases stretch to 100%. Any other angle restores the banner
            ' and footer, moves the panels back to the right column and clears the widths so the
            ' style sheet applies again. DisableDiv is then moved over the active control div, and
            ' all control divs take its width before the viewport zoom and tab overlay are
            ' updated.
            ret &= "function ScreenRotate()" & vbCrLf &
            "{if(! isMobil()) {return;}" & vbCrLf &
            " var banner=document.getElementById('BannerDiv');" & vbCrLf &
            " var footer=document.getElementById('FooterDiv');" & vbCrLf &
            " var hausl=document.getElementById('HausLeft');" & vbCrLf &
            " var hausr=document.getElementById('HausRight');" & vbCrLf &
            " var hausc=document.getElementById('HausCanvas');" & vbCrLf &
            " var timec=document.getElementById('TimeCanvas');" & vbCrLf &
            " var infoRaum=document.getElementById('InfoRaum');" & vbCrLf &
            " var infoFenster=document.getElementById('InfoFenster');" & vbCrLf &
            " var infoLicht=document.getElementById('InfoLicht');" & vbCrLf &
            " if(screen.orientation.angle==0)" & vbCrLf &
            "   {banner.style.display='none';" & vbCrLf &
            "    footer.className='FooterDivMobil';" & vbCrLf &
            "    placeElement(infoRaum, hausl);" & vbCrLf &
            "    placeElement(infoFenster, hausl);" & vbCrLf &
            "    placeElement(infoLicht, hausl);" & vbCrLf &
            "    hausl.style.width='100%';" & vbCrLf &
            "    hausr.style.width='100%';" & vbCrLf &
            "    hausc.style.width='100%';" & vbCrLf &
            "    timec.style.width='100%';" & vbCrLf &
            "   }" & vbCrLf &
            " else" & vbCrLf &
            "   {banner.style.display='inline';" & vbCrLf &
            "    footer.className='FooterDiv';" & vbCrLf &
            "    placeElement(infoRaum, hausr);" & vbCrLf &
            "    placeElement(infoFenster, hausr);" & vbCrLf &
            "    placeElement(infoLicht, hausr);" & vbCrLf &
            "    hausl.style.width='';" & vbCrLf &
            "    hausr.style.width='';" & vbCrLf &
            "    hausc.style.width='';" & vbCrLf &
            "    timec.style.width='';" & vbCrLf &
            "   }" & vbCrLf &
            " if(typeof(ActivControl) != 'undefined')" & vbCrLf &
            "   {DisableDiv.style.left=ControlDiv[ActivControl].offsetLeft+'px';" & vbCrLf &
            "    DisableDiv.style.top=ControlDiv[ActivControl].offsetTop+'px';" & vbCrLf &
            "    var ctrl=document.getElementsByClassName('HausCtrlDiv');" & vbCrLf &
            "    for(i=0;i<ctrl.length;i++)" & vbCrLf &
            "       {ctrl[i].style.width=ControlDiv[ActivControl].offsetWidth+'px';}" & vbCrLf &
            "   }" & vbCrLf &
            " setViewPortZoom();" & vbCrLf &
            " setCtrlTabEnabled();" & vbCrLf &
            "}" & vbCrLf &
            ""

            'Wenn die zuladenden Bilder komplett geladen sind wird diese Funktion aufgerufen um das Haus anzuzeigen

            Dim roomDarkness = Single2String(public_frmHaus.csHausEditor.RoomDarkness)
            ' The darkness factor is read from the editor and written into DrawHaus as a literal.
            ' The current floor is drawn in array order, so later objects cover earlier ones;
            ' isHausPathVisible walks the same array backwards to hit the visible one first.
            ' Windows get their sunlight patch before their own shape unless LightEffect is 7. The
            ' selected image gets its bleach overlay at alpha BlinkFader*0.5+0.01. Below
            ' SunLightness 0.01 a night pass runs with alpha = d - SunLightness*d*100; with d=0.6
            ' this gives 0.6 at 0 and 0.3 at 0.005. That pass darkens non-image rooms without lit
            ' lights and draws light leaving windows. The info box is drawn last so it stays on
            ' top.
            ret &= "function DrawHaus()" & vbCrLf &
            "{ HausCtx.clearRect(0,0,HausCanvas.width,HausCanvas.height);" & vbCrLf &
            "  var vi,Color;" & vbCrLf &
            "  for(var i=0;i < gObj.length;i++)" & vbCrLf &
            "     {var go=gObj[i];" & vbCrLf &
            "      if(go.ObjType==eFenster && go.LightEffect!=7)" & vbCrLf &
            "        {DrawFensterSonnenEinfall(go);}" & vbCrLf &
            "      if(go.isImage)" & vbCrLf &
            "        {DrawImage(HausCtx,go.ImgPath[go.ViewIndex],go.PointList);" & vbCrLf &
            "         if(i==ActivObjectId)" & vbCrLf &
            "           { HausCtx.globalAlpha=BlinkFader*0.5+0.01;" & vbCrLf &
            "             DrawImage(HausCtx,go.BleachPath,go.PointList); " & vbCrLf &
            "             HausCtx.globalAlpha=1;" & vbCrLf &
            "           }" & vbCrLf &
            "        }" & vbCrLf &
            "      else if(go.isText)" & vbCrLf &
            "        {DrawText(HausCtx,go);" & vbCrLf &
            "        }" & vbCrLf &
            "      else" & vbCrLf &
            "        {Color=go.Color[go.ViewIndex];" & vbCrLf &
            "         if(i==ActivObjectId) {Color=getSlideColor(Color)}" & vbCrLf &
            "         DrawPoly(go.Closed,go.Filled,go.PenWidth,Color,go.PointList);" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  if(SunLightness < 0.01)" & vbCrLf &
            "    {var alpha = " & roomDarkness & " - SunLightness * " & roomDarkness & "*100;" & vbCrLf &
            "     Color='rgba(0,0,0,'+alpha+')';" & vbCrLf &
            "     for(var i=0;i < gObj.length;i++)" & vbCrLf &
            "        {var go=gObj[i];" & vbCrLf &
            "         if(go.ObjType==eRaum && !go.isImage && go.LightOnCnt==0) " & vbCrLf &
            "           {DrawPoly(go.Closed,go.Filled,go.PenWidth,Color,go.PointList);}" & vbCrLf &
            "         if(go.ObjType==eFenster && go.LightEffect<7)" & vbCrLf &
            "           {DrawFensterLichtaustritt(go);}" & vbCrLf &
            "        }" & vbCrLf &
            "    }" & vbCrLf &
            "  if(ActivObjectId>=0) {DrawInfoBox(gObj[ActivObjectId]);}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Paints sunlight falling through a window into its room. It returns without drawing
            ' if the sun is below 0.1°, if the light level is below 0.1, or if the window has no
            ' parameters or room. EffectAngle=(270+HausRotation+SunAzimut)%360, so azimuth 180
            ' with no rotation gives 90°. RollPos=1-CurPo/100, and
            ' LightLength=60/tan(SunHeight)*RollPos*zoom, clamped to ±500; at 45°, CurPo 25 and
            ' zoom 2 this is 90. At SunLightness 0.8 there are 2 diffusion steps, so five fans are
            ' drawn at angle offsets of 0.8·i degrees and lengths 90+i², all clipped to the room
            ' polygon between save and restore.
            ret &= "function DrawFensterSonnenEinfall(go)" & vbCrLf &
            "{ if(SunHeight < 0.1) {return false;}" & vbCrLf &
            "  if(SunLightness < 0.1) {return false;}" & vbCrLf &
            "  var FensterID=getFensterID(go);" & vbCrLf &
            "  if(FensterID<0) {return false;}" & vbCrLf &
            "  var Raum=getRaum4Fenster(FensterID);" & vbCrLf &
            "  if(Raum==-1) {return false;}" & vbCrLf &
            "  var Fline=getFensterInSideLine(go.PointList,getObjectCenter(Raum));" & vbCrLf &
            "  var EffectAngle=(360 - 90 + HausRotation + SunAzimut) % 360;" & vbCrLf &
            "  var RollPos=1-FensterPar[FensterID].CurPo/100;" & vbCrLf &
            "  var LightLength=60/Math.tan(SunHeight*rad)*RollPos*HausGraphicZoom;" & vbCrLf &
            "  LightLength=setLimit(LightLength,-500,500);" & vbCrLf &
            "  var LightDifusor=1-SunLightness;" & vbCrLf &
            "  LightDifusor=setLimit(LightDifusor,0,1);" & vbCrLf &
            "  var DifusorSteps=1+5*LightDifusor;" & vbCrLf &
            "  var ColB=20+SunHeight*25;" & vbCrLf &
            "  ColB=setLimit(parseInt(ColB),0,255);" & vbCrLf &
            "  var alphac=SunLightness/DifusorSteps+0.1;" & vbCrLf &
            "  var col0='rgba(255,255,'+ColB+','+alphac/4+')';" & vbCrLf &
            "  var col1='rgba(255,255,'+ColB+','+alphac/6+')';" & vbCrLf &
            "  var Ldif,pt0,pt1,pt2,pt3,grd;" & vbCrLf &
            "  pt0=Fline[0];pt3=Fline[1];" & vbCrLf &
            "  var FensterRot=getPointAngle(pt0,pt3);" & vbCrLf &
            "  var agrd=Math.sin((EffectAngle-FensterRot)*rad)*LightLength;" & vbCrLf &
            "  var pgrd=getVektorPoint(pt0,FensterRot+90,agrd);" & vbCrLf &
            "  grd=HausCtx.createLinearGradient(pt0.x,pt0.y,pgrd.x,pgrd.y);" & vbCrLf &
            "  grd.addColorStop(0,col0);" & vbCrLf &
            "  grd.addColorStop(1,col1);" & vbCrLf &
            "  HausCtx.fillStyle=grd;" & vbCrLf &
            "  createPathHaus(Raum.PointList,true);" & vbCrLf &
            "  HausCtx.save();" & vbCrLf &
            "  HausCtx.clip();" & vbCrLf &
            "  for(var i=-DifusorSteps;i<=DifusorSteps;i++)" & vbCrLf &
            "     {Ldif=i*DifusorSteps*LightDifusor;" & vbCrLf &
            "      var ll=LightLength+i*i;" & vbCrLf &
            "      pt1=getVektorPoint(pt0,EffectAngle+Ldif,ll);" & vbCrLf &
            "      pt2=getVektorPoint(pt3,EffectAngle+Ldif,ll);" & vbCrLf &
            "      createEffectPath(HausCtx,pt0,pt1,pt2,pt3,go.LightEffect);" & vbCrLf &
            "      HausCtx.fill();" & vbCrLf &
            "     }" & vbCrLf &
            "  HausCtx.restore();" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Paints lamp light spilling outward through a window at night. For each lit lamp
            ' whose centre lies inside the room, the vectors from the lamp to both ends of the
            ' window's outer edge are scaled by zoom*0.8. With window end (100,50), lamp (80,30)
            ' and zoom 1.25, that gives dx0=dy0=20. RollPos shortens the drawn shape: at CurPo 50
            ' the far corner is (110,60), while the gradient runs to the full-length midpoint near
            ' (120,70). The gradient fades from alpha DiVal*0.5 to DiVal*0.1, and since DiVal is
            ' always 1 here, from 0.5 to 0.1.
            ret &= "function DrawFensterLichtaustritt(go)" & vbCrLf &
            "{ var FensterID=getFensterID(go);" & vbCrLf &
            "  if(FensterID<0) {return;}" & vbCrLf &
            "  var Raum=getRaum4Fenster(FensterID);" & vbCrLf &
            "  if(Raum<0) {return;}" & vbCrLf &
            "  var Lpoint=getLichter4Raum(Raum);" & vbCrLf &
            "  var Rcenter=getObjectCenter(Raum);" & vbCrLf &
            "  var Fline=getFensterOutSideLine(go.PointList,Rcenter);" & vbCrLf &
            "  var RollPos=1-FensterPar[FensterID].CurPo/100;" & vbCrLf &
            "  var liEff=go.LightEffect;" & vbCrLf &
            "  switch(liEff) //dreieckige Fenster müssen vertauscht werden" & vbCrLf &
            "     {case 5:liEff=6;break;" & vbCrLf &
            "      case 6:liEff=5;break;" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var i=0;i<Lpoint.length;i++)" & vbCrLf &
            "     {var z=HausGraphicZoom*0.8;" & vbCrLf &
            "      var dx0=(Fline[0].x-Lpoint[i].Pos.x)*z;" & vbCrLf &
            "      var dy0=(Fline[0].y-Lpoint[i].Pos.y)*z;" & vbCrLf &
            "      var dx1=(Fline[1].x-Lpoint[i].Pos.x)*z;" & vbCrLf &
            "      var dy1=(Fline[1].y-Lpoint[i].Pos.y)*z;" & vbCrLf &
            "      var ptf1={x:Fline[0].x+RollPos*dx0,y:Fline[0].y+RollPos*dy0};" & vbCrLf &
            "      var ptf2={x:Fline[1].x+RollPos*dx1,y:Fline[1].y+RollPos*dy1};" & vbCrLf &
            "      var ptg1={x:Fline[0].x+dx0,y:Fline[0].y+dy0};" & vbCrLf &
            "      var ptg2={x:Fline[1].x+dx1,y:Fline[1].y+dy1};" & vbCrLf &
            "      createEffectPath(HausCtx,Fline[0],ptf1,ptf2,Fline[1],liEff);" & vbCrLf &
            "      var ptm1=getMidPoint(Fline[0],Fline[1]);" & vbCrLf &
            "      var ptm2=getMidPoint(ptg1,ptg2);" & vbCrLf &
            "      var grd=HausCtx.createLinearGradient(ptm1.x,ptm1.y,ptm2.x,ptm2.y);" & vbCrLf &
            "      grd.addColorStop(0,'rgba(255,255,0,'+Lpoint[i].DiVal*0.5+')');" & vbCrLf &
            "      grd.addColorStop(1,'rgba(255,255,0,'+Lpoint[i].DiVal*0.1+')');" & vbCrLf &
            "      HausCtx.fillStyle=grd;" & vbCrLf &
            "      HausCtx.fill();" & vbCrLf &
            "     }" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' A filled shape is only filled and a non-filled one only stroked, never both. Closed
            ' only controls whether the path's end joins its start. DrawInfoBox calls this twice
            ' with the same points to get a fill and then an outline.
            ret &= "function DrawPoly(Closed,Filled,LineWidth,Color,PointList)" & vbCrLf &
            "{ createPathHaus(PointList,Closed);" & vbCrLf &
            "  if(Filled)" & vbCrLf &
            "    {HausCtx.lineWidth=1;" & vbCrLf &
            "     HausCtx.fillStyle=Color;" & vbCrLf &
            "     HausCtx.fill();}" & vbCrLf &
            "  else" & vbCrLf &
            "    {HausCtx.lineWidth=LineWidth;" & vbCrLf &
            "     HausCtx.strokeStyle=Color;" & vbCrLf &
            "     HausCtx.stroke();}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Derives the placement from three corners: the width is |p1-p0|, the height is
            ' |p3-p0| and the rotation is the angle of the p0→p1 edge. For example, p0 (10,10), p1
            ' (10,50) and p3 (-20,10) give w=40, h=30 and a rotation of 90°. The point list
            ' therefore needs at least four points. A path not found in ImagePathList draws
            ' nothing. save/restore keeps the translate and rotate from leaking into later
            ' drawing.
            ret &= "function DrawImage(ctx,file,PointList)" & vbCrLf &
            "{ var w=Math.sqrt(Math.pow(PointList[1].x-PointList[0].x,2) + Math.pow(PointList[1].y-PointList[0].y,2));" & vbCrLf &
            "  var h=Math.sqrt(Math.pow(PointList[3].x-PointList[0].x,2) + Math.pow(PointList[3].y-PointList[0].y,2));" & vbCrLf &
            "  var r = Math.atan2(PointList[1].y-PointList[0].y,PointList[1].x-PointList[0].x);" & vbCrLf &
            "  var fid=getImgFileId(file);" & vbCrLf &
            "  if(fid==-1) {return;}" & vbCrLf &
            "  ctx.save();" & vbCrLf &
            "  ctx.translate(PointList[0].x,PointList[0].y);" & vbCrLf &
            "  ctx.rotate(r);" & vbCrLf &
            "  ctx.drawImage(ImageList[fid],0,0,w,h);" & vbCrLf &
            "  ctx.restore();" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' The font size scales with the plan zoom, so FontSize 10 at zoom 2 becomes '20px'.
            ' Rotation in degrees turns around the first point. The text is then placed with a top
            ' baseline at the top-left of the point list's bounding box, so it starts at the box's
            ' upper-left corner.
            ret &= "function DrawText(ctx,go)" & vbCrLf &
            "{ ctx.save();" & vbCrLf &
            "  ctx.fillStyle=go.Color;" & vbCrLf &
            "  var font=(go.FontBold?'bold ':'');" & vbCrLf &
            "  font += (HausGraphicZoom*go.FontSize) + 'px ';" & vbCrLf &
            "  font += go.FontFamily;" & vbCrLf &
            "  ctx.font=font;" & vbCrLf &
            "  ctx.textBaseline='top';" & vbCrLf &
            "  ctx.translate(go.PointList[0].x,go.PointList[0].y);" & vbCrLf &
            "  ctx.rotate(go.Rotation * Math.PI/180);" & vbCrLf &
            "  ctx.translate(-go.PointList[0].x,-go.PointList[0].y);" & vbCrLf &
            "  var pt=getPointArrayOrigin(go.PointList)" & vbCrLf &
            "  ctx.fillText(go.Text,pt.x,pt.y);" & vbCrLf &
            "  ctx.restore();" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Finds the smallest x and the smallest y independently, which gives the bounding
            ' box's top-left corner rather than an actual vertex. For example, (30,5) and (10,40)
            ' give (10,5). An empty list returns the start values (100000,100000).
            ret &= "function getPointArrayOrigin(PointList)" & vbCrLf &
            "{ var x=100000;" & vbCrLf &
            "  var y=100000;" & vbCrLf &
            "  for(var i=0;i<PointList.length;i++)" & vbCrLf &
            "    {if(PointList[i].x < x) {x=PointList[i].x};" & vbCrLf &
            "     if(PointList[i].y < y) {y=PointList[i].y};" & vbCrLf &
            "    }" & vbCrLf &
            "  return new point(x,y);" & vbCrLf &
            "}" & vbCrLf &
            ""

            'zeichnet die Info Box

            ret &= "function DrawInfoBox(go)" & vbCrLf &
            "{ var txtPadding=5,xOffset=30,yOffset=12,txtLineHeight=12;" & vbCrLf &
            "  var BoxWidth=10,BoxHeight=10,xPosTxt=xOffset+txtPadding,yPosTxt=txtLineHeight+txtPadding;" & vbCrLf &
            "  var GraphLeft=0,GraphTop=0,GraphHeight=0,GraphWidth=0;" & vbCrLf &
            "  var w=0,w1=0,w2=0;" & vbCrLf &
            "  var info = new Array();" & vbCrLf &
            "  var par;" & vbCrLf &
            "  switch(go.ObjType)" & vbCrLf &
            "     {case eRaum: " & vbCrLf &
            "        par=RaumPar[getRaumIdByName(go.Name)];" & vbCrLf &
            "        if(par==null) {return;}" & vbCrLf &
            "        if(par.hatHeizung)" & vbCrLf &
            "          {info[info.length]=new property('Heizung:',par.HeizIsOn ? 'Ein' : 'Aus');}" & vbCrLf &
            "        if(par.isL)" & vbCrLf &
            "          {info[info.length]=new property('Stromverbrauch:',par.Lw);" & vbCrLf &
            "           info[info.length]=new property('Verbrauch Tag:',par.Lzt+'€');" & vbCrLf &
            "           info[info.length]=new property('Verbrauch Woche:',par.Lzw+'€');" & vbCrLf &
            "           info[info.length]=new property('Verbrauch Monat:',par.Lzm+'€');" & vbCrLf &
            "           info[info.length]=new property('Verbrauch Jahr:',par.Lzj+'€');" & vbCrLf &
            "          }" & vbCrLf &
            "        break;" & vbCrLf &
            "      case eFenster: " & vbCrLf &
            "        par=FensterPar[getFensterIdByName(go.Name)];" & vbCrLf &
            "        if(par==null) {return;}" & vbCrLf &
            "        if(par.isKontakt)" & vbCrLf &
            "          {info[info.length]=new property('Status:',par.Closed ? 'geschlossen' : 'offen');}" & vbCrLf &
            "        if(par.isMotor)" & vbCrLf &
            "          {info[info.length]=new property('Position:',par.CurPo + '%');" & vbCrLf &
            "           if(par.isWinkel)" & vbCrLf &
            "             {info[info.length]=new property('Winkel:',par.CurWi + '%');}" & vbCrLf &
            "           info[info.length]=new property('Auslöser:',par.Al);" & vbCrLf &
            "           info[info.length]=new property('Auslösezeit:',par.Alz+'Uhr');" & vbCrLf &
            "           info[info.length]=new property('Himmelsrichtung:',par.MWG);" & vbCrLf &
            "           info[info.length]=new property('SonnenEinfallsWinkel:',par.Azi);" & vbCrLf &
            "          }" & vbCrLf &
            "        break;" & vbCrLf &
            "      case eLicht: " & vbCrLf &
            "        par=LichtPar[getLichtIdByName(go.Name)];" & vbCrLf &
            "        if(par==null) {return;}" & vbCrLf &
            "        if(par.Typ!='None')" & vbCrLf &
            "          {info[info.length]=new property('Status:',par.LiOn ? 'Ein' : 'Aus');}" & vbCrLf &
            "        if(par.isL)" & vbCrLf &
            "          {info[info.length]=new property('Stromverbrauch:',par.Lw);" & vbCrLf &
            "           info[info.length]=new property('Verbrauch Tag:',par.Lzt+'€');" & vbCrLf &
            "           info[info.length]=new property('Verbrauch Woche:',par.Lzw+'€');" & vbCrLf &
            "           info[info.length]=new property('Verbrauch Monat:',par.Lzm+'€');" & vbCrLf &
            "           info[info.length]=new property('Verbrauch Jahr:',par.Lzj+'€');" & vbCrLf &
            "          }" & vbCrLf &
            "        break;" & vbCrLf &
            "     }" & vbCrLf &
            "  var center=getObjectCenter(go);" & vbCrLf &
            "  center.x=parseInt(center.x)+0.5;" & vbCrLf &
            "  center.y=parseInt(center.y)+0.5;" & vbCrLf &
            "  HausCtx.font = '14px Arial';" & vbCrLf &
            "  for(var i=0;i < info.length;i++)" & vbCrLf &
            "     {w=HausCtx.measureText(info[i].name).width;  if(w > w1) {w1=w;}" & vbCrLf &
            "      w=HausCtx.measureText(info[i].value).width; if(w > w2) {w2=w;}" & vbCrLf &
            "     }" & vbCrLf &
            "  HausCtx.font = 'bold 14px Arial';" & vbCrLf &
            "  w=HausCtx.measureText(go.Name).width+2*txtPadding;" & vbCrLf &
            "  BoxWidth=w1+w2;" & vbCrLf &
            "  if(w > BoxWidth) {BoxWidth=w;}" & vbCrLf &
            "  if(par.Graph>=0) {GraphHeight=50;}" & vbCrLf &
            "  GraphWidth=BoxWidth-2*txtPadding+1;" & vbCrLf &
            "  BoxHeight=(info.length+2)*txtLineHeight+GraphHeight;" & vbCrLf &
            "  if(center.x > HausCanvas.width/2)  {BoxWidth=-BoxWidth;xOffset=-xOffset;xPosTxt=xOffset+BoxWidth+txtPadding;} //links" & vbCrLf &
            "  if(center.y > HausCanvas.height/2) {BoxHeight=-BoxHeight;yOffset=-yOffset;yPosTxt=BoxHeight+txtLineHeight+txtPadding;} //oben" & vbCrLf &
            "  GraphLeft=center.x+xPosTxt;" & vbCrLf &
            "  GraphTop=center.y+yPosTxt+info.length*txtLineHeight+5;" & vbCrLf &
            "  var pl=new Array();" & vbCrLf &
            "  pl[0]=center;" & vbCrLf &
            "  pl[1]=new point(center.x+xOffset,center.y+yOffset);" & vbCrLf &
            "  pl[2]=new point(center.x+xOffset,center.y);" & vbCrLf &
            "  pl[3]=new point(center.x+xOffset+BoxWidth,center.y);" & vbCrLf &
            "  pl[4]=new point(center.x+xOffset+BoxWidth,center.y+BoxHeight);" & vbCrLf &
            "  pl[5]=new point(center.x+xOffset,center.y+BoxHeight);" & vbCrLf &
            "  pl[6]=new point(center.x+xOffset,center.y+2*yOffset);" & vbCrLf &
            "  DrawPoly(true,true,1,'rgba(0,0,0,0.5)',pl);" & vbCrLf &
            "  DrawPoly(true,false,1,'rgba(255,255,255,0.75)',pl);" & vbCrLf &
            "  HausCtx.fillStyle='rgba(255,255,255,0.75)';" & vbCrLf &
            "  var txt=go.Name;" & vbCrLf &
            "  var txtWidth=0;" & vbCrLf &
            "  HausCtx.textAlign='center';" & vbCrLf &
            "  HausCtx.fillText(txt,center.x+xPosTxt+Math.abs(BoxWidth/2)-5,center.y+yPosTxt);" & vbCrLf &
            "  HausCtx.textAlign='left';" & vbCrLf &
            "  HausCtx.font='12px Arial';" & vbCrLf &
            "  for(var i=0;i < info.length;i++)" & vbCrLf &
            "     {if(info[i].name!='')" & vbCrLf &
            "        {HausCtx.fillText(info[i].name,center.x+xPosTxt,center.y+yPosTxt+(i+1)*txtLineHeight+2);" & vbCrLf &
            "         HausCtx.fillText(info[i].value,center.x+xPosTxt+w1,center.y+yPosTxt+(i+1)*txtLineHeight+2);" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  if(par.Graph>=0)" & vbCrLf &
            "    {HausCtx.fillStyle='rgba(50,50,50,0.75)';" & vbCrLf &
            "     HausCtx.fillRect(GraphLeft,GraphTop,GraphWidth,GraphHeight);" & vbCrLf &
            "     HausCtx.font='bold 30px Arial';" & vbCrLf &
            "     var bgText='1Tag';" & vbCrLf &
            "     var bgTleft=(GraphWidth-HausCtx.measureText(bgText).width)/2;" & vbCrLf &
            "     HausCtx.fillStyle='rgba(255,255,255,0.2)';" & vbCrLf &
            "     HausCtx.fillText(bgText,GraphLeft+bgTleft,GraphTop+10+GraphHeight/2);" & vbCrLf &
            "     var x,y,gData,gProp,gdCnt,ts,gl,tsMin,tsMax,tsWid,gPropH;" & vbCrLf &
            "     gData=GraphData[par.Graph];" & vbCrLf &
            "     gProp=GraphProp[par.Graph];" & vbCrLf &
            "     gdCnt=gData.length;" & vbCrLf &
            "     gPropH=(gProp.Ymax-gProp.Ymin)/GraphHeight;" & vbCrLf &
            "     tsMin=gData[0];" & vbCrLf &
            "     tsMax=gData[gdCnt-2];" & vbCrLf &
            "     tsWid=(tsMax-tsMin)/GraphWidth;" & vbCrLf &
            "     ts=gData[0];" & vbCrLf &
            "     gl=gData[1];" & vbCrLf &
            "     x=(ts-tsMin)/tsWid;" & vbCrLf &
            "     y=(gProp.Ymax-gl)/gPropH;" & vbCrLf &
            "     HausCtx.strokeStyle = gProp.Color;" & vbCrLf &
            "     HausCtx.beginPath();" & vbCrLf &
            "     HausCtx.moveTo(GraphLeft+x,GraphTop+y);" & vbCrLf &
            "     for(var i=2;i<gdCnt-1;i+=2)" & vbCrLf &
            "        {ts=gData[i];" & vbCrLf &
            "         gl=gData[i+1];" & vbCrLf &
            "         x=(ts-tsMin)/tsWid;" & vbCrLf &
            "         y=(gProp.Ymax-gl)/gPropH;" & vbCrLf &
            "         HausCtx.lineTo(GraphLeft+x,GraphTop+y);" & vbCrLf &
            "        }" & vbCrLf &
            "     HausCtx.stroke();" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Returns the index of the first RaumPar entry with exactly this name, or -1. On a
            ' match it also sets ActivObjectTyp to 0, so every caller changes the active type,
            ' including DrawInfoBox on each redraw.
            ret &= "function getRaumIdByName(name)" & vbCrLf &
            "{ for(var i=0;i < RaumPar.length;i++)" & vbCrLf &
            "     {if(RaumPar[i].Name==name) " & vbCrLf &
            "        {ActivObjectTyp=0;" & vbCrLf &
            "         return i;}" & vbCrLf &
            "     }" & vbCrLf &
            "  return -1;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Same search over FensterPar; on a match it sets ActivObjectTyp to 1 as a side
            ' effect.
            ret &= "function getFensterIdByName(name)" & vbCrLf &
            "{ for(var i=0;i < FensterPar.length;i++)" & vbCrLf &
            "     {if(FensterPar[i].Name==name) " & vbCrLf &
            "        {ActivObjectTyp=1;" & vbCrLf &
            "         return i;}" & vbCrLf &
            "     }" & vbCrLf &
            "  return -1;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Same search over LichtPar; on a match it sets ActivObjectTyp to 2 as a side effect.
            ret &= "function getLichtIdByName(name)" & vbCrLf &
            "{ for(var i=0;i < LichtPar.length;i++)" & vbCrLf &
            "     {if(LichtPar[i].Name==name) " & vbCrLf &
            "        {ActivObjectTyp=2;" & vbCrLf &
            "         return i;}" & vbCrLf &
            "     }" & vbCrLf &
            "  return -1;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Searches the graphic objects of all floors, not only the current one, and returns
            ' the first with both the given name and type, or null. Callers pass 0 for the room, 1
            ' for a window and 2 for a light.
            ret &= "function getObjectByName(name,typ)" & vbCrLf &
            "{ for(var e=0;e < GraphicObj.length;e++)" & vbCrLf &
            "     {for(var i=0;i < GraphicObj[e].length;i++)" & vbCrLf &
            "         {if(GraphicObj[e][i].Name==name && GraphicObj[e][i].ObjType==typ)" & vbCrLf &
            "            {return GraphicObj[e][i];}" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "  return null;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Returns the parameter set of the selection, preferring a room index over a window
            ' index over a light index, and null when all three are -1.
            ret &= "function getActivObjectPar()" & vbCrLf &
            "{ if(ActivRaumPar==-1 && ActivFensterPar==-1 && ActivLichtPar==-1) {return null;}" & vbCrLf &
            "  if(ActivRaumPar > -1)    {return RaumPar[ActivRaumPar];}" & vbCrLf &
            "  if(ActivFensterPar > -1) {return FensterPar[ActivFensterPar];}" & vbCrLf &
            "  if(ActivLichtPar > -1)   {return LichtPar[ActivLichtPar];}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Maps a path to its index in ImageList using the lowercase form that ImageListAdd
            ' stored, so lookups ignore case. The loop is bounded by ImageList, so it finds
            ' nothing before Init has created the Image objects.
            ret &= "function getImgFileId(file)" & vbCrLf &
            "{ for(var i=0;i < ImageList.length;i++)" & vbCrLf &
            "     {if(ImagePathList[i]==file.toLowerCase()) {return i;}}" & vbCrLf &
            "  return -1;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Returns the centre of the scaled bounding box, truncated with parseInt. For example,
            ' (10,10) and (31,20) give (20,15), because 20.5 becomes 20. DrawInfoBox anchors its
            ' box here, and light-in-room tests use this point.
            ret &= "function getObjectCenter(go)" & vbCrLf &
            "{ var pl=go.PointList;" & vbCrLf &
            "  var xmin=100000,ymin=100000,xmax=0,ymax=0;" & vbCrLf &
            "  for(var i=0;i < pl.length;i++)" & vbCrLf &
            "     {if(xmin > pl[i].x) {xmin=pl[i].x;}" & vbCrLf &
            "      if(xmax < pl[i].x) {xmax=pl[i].x;}" & vbCrLf &
            "      if(ymin > pl[i].y) {ymin=pl[i].y;}" & vbCrLf &
            "      if(ymax < pl[i].y) {ymax=pl[i].y;}" & vbCrLf &
            "     }" & vbCrLf &
            "  return new point(parseInt((xmax+xmin)/2),parseInt((ymax+ymin)/2));" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Blends a hex colour toward white by BlinkFader for the blinking selection; the
            ' '#rgb' and '#rrggbb' lengths are read. For example, '#204080' at BlinkFader 0.5
            ' gives r=32+223*0.5 → 143, g=64+191*0.5 → 159 and b=128+127*0.5 → 191, so the result
            ' is 'rgb(143,159,191)'. Math.floor keeps the channels integers for the rgb() string.
            ret &= "function getSlideColor(Color)" & vbCrLf &
            "{ var r,g,b;" & vbCrLf &
            "  switch(Color.length)" & vbCrLf &
            "     {case 4:r=Color.substr(1,1);g=Color.substr(2,1);b=Color.substr(3,1);break;" & vbCrLf &
            "      case 7:r=Color.substr(1,2);g=Color.substr(3,2);b=Color.substr(5,2);break;" & vbCrLf &
            "     }" & vbCrLf &
            "  r=parseInt(r,16); r=Math.floor(r+(255-r)*BlinkFader);" & vbCrLf &
            "  g=parseInt(g,16); g=Math.floor(g+(255-g)*BlinkFader);" & vbCrLf &
            "  b=parseInt(b,16); b=Math.floor(b+(255-b)*BlinkFader);" & vbCrLf &
            "  var newColor='rgb(' + r.toString() + ',' + g.toString() + ',' + b.toString() + ')';" & vbCrLf &
            "  return newColor;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Matches a window graphic to its FensterPar index by name, returning -1 when no
            ' parameters exist, which makes both window-light painters skip it.
            ret &= "function getFensterID(go)" & vbCrLf &
            "{ for(var i=0;i<FensterPar.length;i++)" & vbCrLf &
            "     {if(FensterPar[i].Name==go.Name)" & vbCrLf &
            "        {return i;}" & vbCrLf &
            "     }" & vbCrLf &
            "  return -1;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Looks up the window's room by name among the current floor's room objects. It
            ' returns the graphic object itself rather than an index, and -1 when no room matches.
            ret &= "function getRaum4Fenster(ID)" & vbCrLf &
            "{ var Raum=FensterPar[ID].Raum;" & vbCrLf &
            "  for(var i=0;i<gObj.length;i++)" & vbCrLf &
            "     {if(gObj[i].ObjType==eRaum && gObj[i].Name==Raum)" & vbCrLf &
            "        {return gObj[i];}" & vbCrLf &
            "     }" & vbCrLf &
            "  return -1;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Replaces the current HausCtx path with the room outline and tests each light
            ' object's centre against it. Every LichtPar entry with that light's name that is
            ' switched on adds one entry with DiVal 1, so lights sharing a name add one entry
            ' each.
            ret &= "function getLichter4Raum(Raum)" & vbCrLf &
            "{ var Lichter=new Array();" & vbCrLf &
            "  createPathHaus(Raum.PointList,true);" & vbCrLf &
            "  for(var i=0;i<gObj.length;i++)" & vbCrLf &
            "     {if(gObj[i].ObjType==eLicht)" & vbCrLf &
            "        {var l=getObjectCenter(gObj[i]);" & vbCrLf &
            "         if(HausCtx.isPointInPath(l.x,l.y)) " & vbCrLf &
            "           {for(var p=0;p<LichtPar.length;p++)" & vbCrLf &
            "               {if(LichtPar[p].Name==gObj[i].Name && LichtPar[p].LiOn)" & vbCrLf &
            "                  {Lichter[Lichter.length]={Pos:l,DiVal:1};" & vbCrLf &
            "                  }" & vbCrLf &
            "               }" & vbCrLf &
            "           }" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  return Lichter;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' A two-point window is returned as it is. For four or more points, the first
            ' comparison decides which pair of edges is the long one: when |p0p1| < |p1p2|, the
            ' long edges are p1–p2 and p3–p0. One of them is then chosen by whether the room
            ' centre lies nearer to a corner on one edge or a corner on the other.
            ret &= "function getFensterInSideLine(ptList,center)" & vbCrLf &
            "{ if(ptList.length==2) {return ptList;}" & vbCrLf &
            "  if(ptList.length>3)" & vbCrLf &
            "    { var pt=new Array;" & vbCrLf &
            "      if(getDistance(ptList[0],ptList[1]) < getDistance(ptList[1],ptList[2]))" & vbCrLf &
            "        {if(getDistance(center,ptList[0]) < getDistance(center,ptList[1])) " & vbCrLf &
            "           {pt[0]=ptList[1];pt[1]=ptList[2];}" & vbCrLf &
            "         else" & vbCrLf &
            "           {pt[0]=ptList[0];pt[1]=ptList[3];}" & vbCrLf &
            "        }" & vbCrLf &
            "      else" & vbCrLf &
            "        {if(getDistance(center,ptList[1]) < getDistance(center,ptList[2])) " & vbCrLf &
            "           {pt[0]=ptList[0];pt[1]=ptList[1];}" & vbCrLf &
            "         else" & vbCrLf &
            "           {pt[0]=ptList[2];pt[1]=ptList[3];}" & vbCrLf &
            "        }" & vbCrLf &
            "      return pt;" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Uses the same edge tests as getFensterInSideLine but returns, in each case, the
            ' opposite long edge of the window rectangle.
            ret &= "function getFensterOutSideLine(ptList,center)" & vbCrLf &
            "{ if(ptList.length==2) {return ptList;}" & vbCrLf &
            "  if(ptList.length>3)" & vbCrLf &
            "    { var pt=new Array;" & vbCrLf &
            "      if(getDistance(ptList[0],ptList[1]) < getDistance(ptList[1],ptList[2]))" & vbCrLf &
            "        {if(getDistance(center,ptList[0]) < getDistance(center,ptList[1])) " & vbCrLf &
            "           {pt[0]=ptList[0];pt[1]=ptList[3];}" & vbCrLf &
            "         else" & vbCrLf &
            "           {pt[0]=ptList[1];pt[1]=ptList[2];}" & vbCrLf &
            "        }" & vbCrLf &
            "      else" & vbCrLf &
            "        {if(getDistance(center,ptList[1]) < getDistance(center,ptList[2])) " & vbCrLf &
            "           {pt[0]=ptList[2];pt[1]=ptList[3];}" & vbCrLf &
            "         else" & vbCrLf &
            "           {pt[0]=ptList[0];pt[1]=ptList[1];}" & vbCrLf &
            "        }" & vbCrLf &
            "      return pt;" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Straight-line distance; for example, (0,0) to (3,4) gives 5.
            ret &= "function getDistance(pt0,pt1)" & vbCrLf &
            "{return Math.sqrt(Math.pow(pt0.x-pt1.x,2) + Math.pow(pt0.y-pt1.y,2));}" & vbCrLf &
            ""

            ' Returns the point halfway between the two points, used as the gradient start and end
            ' in DrawFensterLichtaustritt.
            ret &= "function getMidPoint(pt0,pt1)" & vbCrLf &
            "{return {x:(pt0.x+pt1.x)/2,y:(pt0.y+pt1.y)/2};}" & vbCrLf &
            ""

            ' Returns the point at distance len and the given angle in degrees from centre. Canvas
            ' y grows downward, so 90° points down the screen. For example, (0,0) at 90° with
            ' length 10 gives about (0,10).
            ret &= "function getVektorPoint(center,angle,len)" & vbCrLf &
            "{ var rangle=rad*angle;" & vbCrLf &
            "  var cos=Math.cos(rangle);" & vbCrLf &
            "  var sin=Math.sin(rangle);" & vbCrLf &
            "  return {x:cos*len+center.x,y:sin*len+center.y};" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Returns the direction from pt0 to pt1 in degrees within 0–360, measured clockwise on
            ' screen. Leftward vectors get 180 subtracted to cover the other half. For example,
            ' (0,0)→(-1,0) gives -180 and then 180. A vertical line makes dy/dx ±Infinity:
            ' downward gives 90 and upward gives 270.
            ret &= "function getPointAngle(pt0,pt1)" & vbCrLf &
            "{ var dx = pt1.x - pt0.x;" & vbCrLf &
            "  var dy = pt1.y - pt0.y;" & vbCrLf &
            "  var angle = Math.atan(dy/dx)/rad;" & vbCrLf &
            "  if(pt0.x > pt1.x) {angle -= 180;}" & vbCrLf &
            "  return (360 + angle) % 360;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Linear interpolation along the line: f=0 gives pt0 and f=1 gives pt1. The values
            ' 0.48 and 0.52 used in createEffectPath leave a 4% gap for the glazing bars.
            ret &= "function getScalePoint(pt0,pt1,f)" & vbCrLf &
            "{return {x:(pt0.x+f*(pt1.x-pt0.x)),y:(pt0.y+f*(pt1.y-pt0.y))};}" & vbCrLf &
            ""

            ' Writes the room's name and consumption figures into the room info panel. The
            ' time-control switch is enabled only when the room has heating.
            ret &= "function updRaumPar(id)" & vbCrLf &
            "{ document.getElementById('InfoRaumName').innerHTML=RaumPar[id].Name;" & vbCrLf &
            "  document.getElementById('Lw').innerHTML=RaumPar[id].Lw;" & vbCrLf &
            "  document.getElementById('Lzt').innerHTML=RaumPar[id].Lzt;" & vbCrLf &
            "  document.getElementById('Lzw').innerHTML=RaumPar[id].Lzw;" & vbCrLf &
            "  document.getElementById('Lzm').innerHTML=RaumPar[id].Lzm;" & vbCrLf &
            "  document.getElementById('Lzj').innerHTML=RaumPar[id].Lzj;" & vbCrLf &
            "  setOnOffEnabled('TcOn',RaumPar[id].hatHeizung);" & vbCrLf &
            "  setOnOffBtn('TcOn',RaumPar[id].TcOn);" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Pushes every automatic-shading setting of the window into its on/off buttons and
            ' sliders. An index of -1 returns before touching the DOM.
            ret &= "function updFensterPar(id)" & vbCrLf &
            "{ if(id==-1) {return false;}" & vbCrLf &
            "  setOnOffBtn('SoTiOn',FensterPar[id].SoTiOn);" & vbCrLf &
            "  setSliderPos('SoTiLux',FensterPar[id].SoTiLux);" & vbCrLf &
            "  setSliderPos('SoTiZo',FensterPar[id].SoTiZo);" & vbCrLf &
            "  setSliderPos('SoHoZo',FensterPar[id].SoHoZo);" & vbCrLf &
            "  setSliderPos('SoTiTempA',FensterPar[id].SoTiTempA);" & vbCrLf &
            "  setSliderPos('SoTiTempI',FensterPar[id].SoTiTempI);" & vbCrLf &
            "  setSliderPos('SoTiPo',FensterPar[id].SoTiPo);" & vbCrLf &
            "  setSliderPos('SoTiWi',FensterPar[id].SoTiWi);" & vbCrLf &
            "  setOnOffBtn('SoHoOn',FensterPar[id].SoHoOn);" & vbCrLf &
            "  setSliderPos('SoHoLux',FensterPar[id].SoHoLux);" & vbCrLf &
            "  setSliderPos('SoHoZo',FensterPar[id].SoHoZo);" & vbCrLf &
            "  setSliderPos('SoHoTempA',FensterPar[id].SoHoTempA);" & vbCrLf &
            "  setSliderPos('SoHoTempI',FensterPar[id].SoHoTempI);" & vbCrLf &
            "  setSliderPos('SoHoPo',FensterPar[id].SoHoPo);" & vbCrLf &
            "  setSliderPos('SoHoWi',FensterPar[id].SoHoWi);" & vbCrLf &
            "  setSliderPos('SoAzi',FensterPar[id].SoAzi);" & vbCrLf &
            "  setSliderPos('SoBal',FensterPar[id].SoBal);" & vbCrLf &
            "  setSliderPos('SoAzHo',FensterPar[id].SoAzHo);" & vbCrLf &
            "  setOnOffBtn('DaHoOn',FensterPar[id].DaHoOn);" & vbCrLf &
            "  setSliderPos('DaHoLux',FensterPar[id].DaHoLux);" & vbCrLf &
            "  setSliderPos('DaHoZo',FensterPar[id].DaHoZo);" & vbCrLf &
            "  setSliderPos('DaHoWi',FensterPar[id].DaHoWi);" & vbCrLf &
            "  setOnOffBtn('DaTiOn',FensterPar[id].DaTiOn);" & vbCrLf &
            "  setSliderPos('DaTiLux',FensterPar[id].DaTiLux);" & vbCrLf &
            "  setSliderPos('DaTiZo',FensterPar[id].DaTiZo);" & vbCrLf &
            "  setSliderPos('DaTiWi',FensterPar[id].DaTiWi);" & vbCrLf &
            "  setOnOffBtn('NlOn',FensterPar[id].NlOn);" & vbCrLf &
            "  setSliderPos('NlTemp',FensterPar[id].NlTemp);" & vbCrLf &
            "  setSliderPos('NlPo',FensterPar[id].NlPo);" & vbCrLf &
            "  setSliderPos('NlWi',FensterPar[id].NlWi);" & vbCrLf &
            "  setOnOffBtn('WindOn',FensterPar[id].WindOn);" & vbCrLf &
            "  setSliderPos('WindVal',FensterPar[id].WindVal);" & vbCrLf &
            "  setSliderPos('WindZo',FensterPar[id].WindZo);" & vbCrLf &
            "  setOnOffBtn('EisOn',FensterPar[id].EisOn);" & vbCrLf &
            "  setSliderPos('EisEin',FensterPar[id].EisEin);" & vbCrLf &
            "  setSliderPos('EisAus',FensterPar[id].EisAus);" & vbCrLf &
            "  setOnOffBtn('FaRoHo',FensterPar[id].FaRoHo);" & vbCrLf &
            "  setSliderPos('FaZoTi',FensterPar[id].FaZoTi);" & vbCrLf &
            "  setOnOffBtn('ReTi',FensterPar[id].ReTi);" & vbCrLf &
            "  setSliderPos('ReZoTi',FensterPar[id].ReZoTi);" & vbCrLf &
            "  setSliderPos('RePo',FensterPar[id].RePo);" & vbCrLf &
            "  setOnOffEnabled('TcOn',FensterPar[id].isMotor);" & vbCrLf &
            "  setOnOffBtn('TcOn',FensterPar[id].TcOn);" & vbCrLf &
            "  setOnOffBtn('Tcl',FensterPar[id].Tcl);" & vbCrLf &
            "  setOnOffBtn('SiSuOn',FensterPar[id].SiSuOn);" & vbCrLf &
            "  setSliderPos('SiSuLux',FensterPar[id].SiSuLux);" & vbCrLf &
            ""

            ' Sets the manual position and angle sliders, re-enables the window sliders according
            ' to which automatics are on, and shows the window's name and event log.
            ret &= "  setSliderPos('CurPo',FensterPar[id].CurPo);" & vbCrLf &
            "  setSliderPos('CurWi',FensterPar[id].CurWi);" & vbCrLf &
            "  setFensterSliderEnabled(id,true);" & vbCrLf &
            "  document.getElementById('InfoFensterName').innerHTML=FensterPar[id].Name;" & vbCrLf &
            "  setFensterInfoList(id);" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Mirrors the light's switches into the panel. LiOn and TcOn are enabled only when Typ
            ' is not 'None'; otherwise their label and image are dimmed to 25% opacity. The dimmer
            ' slider, name and event log follow.
            ret &= "function updLichtPar(id)" & vbCrLf &
            "{ if(id==-1) {return false;}" & vbCrLf &
            "  var elem,enable;" & vbCrLf &
            "  setOnOffBtn('LiOn',LichtPar[id].LiOn);" & vbCrLf &
            "  setOnOffBtn('CopyOn',LichtPar[id].CopyOn);" & vbCrLf &
            "  setOnOffBtn('LuxOn',LichtPar[id].LuxOn);" & vbCrLf &
            "  setOnOffBtn('WeOn',LichtPar[id].WeOn);" & vbCrLf &
            "  setOnOffBtn('TcOn',LichtPar[id].TcOn);" & vbCrLf &
            "  setLichtSliderEnabled(id,true);" & vbCrLf &
            "  enable=LichtPar[id].Typ!='None';" & vbCrLf &
            "  elem=document.getElementById('LiOn');" & vbCrLf &
            "  setOnOffEnabled('LiOn',enable);" & vbCrLf &
            "  setOnOffEnabled('TcOn',enable);" & vbCrLf &
            "  elem=document.getElementById('LiOnLab');" & vbCrLf &
            "  elem.style.opacity=enable ? 1:0.25;" & vbCrLf &
            "  elem=document.getElementById('LiOnImg');" & vbCrLf &
            "  elem.style.opacity=enable ? 1:0.25;" & vbCrLf &
            "  elem=document.getElementById('InfoLichtName');" & vbCrLf &
            "  elem.innerHTML=LichtPar[id].Name;" & vbCrLf &
            "  setLichtInfoList(id);" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Resets the time canvas cursor and stores the time-control flag for the room; other
            ' element ids are ignored. The time control is redrawn only when this room is the
            ' selected one.
            ret &= "function setRaumPar(id,elemId,value)" & vbCrLf &
            "{ TimeCanvas.style.cursor='default';" & vbCrLf &
            "  if(id==-1) {return false;}" & vbCrLf &
            "  switch(elemId)" & vbCrLf &
            "     {case 'TcOn':" & vbCrLf &
            "         RaumPar[id].TcOn=value;" & vbCrLf &
            "         if(ActivRaumPar==id)" & vbCrLf &
            "           {DrawTimeControl(RaumPar[id].TcOn);}" & vbCrLf &
            "         break;" & vbCrLf &
            "     }" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' The list is cleared before the -1 check, so deselecting empties it. The entries are
            ' then added in log order with the last one selected.
            ret &= "function setFensterInfoList(id)" & vbCrLf &
            "{ var elem=document.getElementById('InfoFensterList');" & vbCrLf &
            "  clearComboBox(elem);" & vbCrLf &
            "  if(id==-1) {return false;}" & vbCrLf &
            "  var fElog=FensterPar[id].Elog;" & vbCrLf &
            "  for(i=0;i<fElog.length;i++)" & vbCrLf &
            "     {addComboBoxItem(elem,fElog[i],i==fElog.length-1);}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Same as the window version, for a light's event log.
            ret &= "function setLichtInfoList(id)" & vbCrLf &
            "{ var elem=document.getElementById('InfoLichtList');" & vbCrLf &
            "  clearComboBox(elem);" & vbCrLf &
            "  if(id==-1) {return false;}" & vbCrLf &
            "  var lElog=LichtPar[id].Elog;" & vbCrLf &
            "  for(i=0;i<lElog.length;i++)" & vbCrLf &
            "     {addComboBoxItem(elem,lElog[i],i==lElog.length-1);}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Updates only the local copy of the window's parameters; callers build and send the
            ' matching command themselves. 'Closed' also switches the window graphic to its closed
            ' or open view. For the selected window, the sliders are re-enabled afterwards so that
            ' switching an automatic such as SoTiOn immediately enables or disables its dependent
            ' sliders, and the time control redraws.
            ret &= "function setFensterPar(id,elemId,value)" & vbCrLf &
            "{ TimeCanvas.style.cursor='default';" & vbCrLf &
            "  if(id==-1) {return false;}" & vbCrLf &
            "  switch(elemId)" & vbCrLf &
            "   {case 'CurPo':FensterPar[id].CurPo=value;break;" & vbCrLf &
            "    case 'CurWi':FensterPar[id].CurWi=value;break;" & vbCrLf &
            "    case 'Closed':FensterPar[id].Closed=value;setFensterStatus(FensterPar[id],value);break;" & vbCrLf &
            "    case 'SoTiOn':FensterPar[id].SoTiOn=value;break;" & vbCrLf &
            "    case 'SoTiLux':FensterPar[id].SoTiLux=value;break;" & vbCrLf &
            "    case 'SoTiZo':FensterPar[id].SoTiZo=value;break;" & vbCrLf &
            "    case 'SoTiTempA':FensterPar[id].SoTiTempA=value;break;" & vbCrLf &
            "    case 'SoTiTempI':FensterPar[id].SoTiTempI=value;break;" & vbCrLf &
            "    case 'SoTiPo':FensterPar[id].SoTiPo=value;break;" & vbCrLf &
            "    case 'SoTiWi':FensterPar[id].SoTiWi=value;break;" & vbCrLf &
            "    case 'SoHoOn':FensterPar[id].SoHoOn=value;break;" & vbCrLf &
            "    case 'SoHoLux':FensterPar[id].SoHoLux=value;break;" & vbCrLf &
            "    case 'SoHoZo':FensterPar[id].SoHoZo=value;break;" & vbCrLf &
            "    case 'SoHoTempA':FensterPar[id].SoHoTempA=value;break;" & vbCrLf &
            "    case 'SoHoTempI':FensterPar[id].SoHoTempI=value;break;" & vbCrLf &
            "    case 'SoHoPo':FensterPar[id].SoHoPo=value;break;" & vbCrLf &
            "    case 'SoHoWi':FensterPar[id].SoHoWi=value;break;" & vbCrLf &
            "    case 'SoAzi':FensterPar[id].SoAzi=value;break;" & vbCrLf &
            "    case 'SoBal':FensterPar[id].SoBal=value;break;" & vbCrLf &
            "    case 'SoAzHo':FensterPar[id].SoAzHo=value;break;" & vbCrLf &
            "    case 'DaHoOn':FensterPar[id].DaHoOn=value;break;" & vbCrLf &
            "    case 'DaHoLux':FensterPar[id].DaHoLux=value;break;" & vbCrLf &
            "    case 'DaHoZo':FensterPar[id].DaHoZo=value;break;" & vbCrLf &
            "    case 'DaHoWi':FensterPar[id].DaHoWi=value;break;" & vbCrLf &
            "    case 'DaTiOn':FensterPar[id].DaTiOn=value;break;" & vbCrLf &
            "    case 'DaTiLux':FensterPar[id].DaTiLux=value;break;" & vbCrLf &
            "    case 'DaTiZo':FensterPar[id].DaTiZo=value;break;" & vbCrLf &
            "    case 'DaTiWi':FensterPar[id].DaTiWi=value;break;" & vbCrLf &
            "    case 'NlOn':FensterPar[id].NlOn=value;break;" & vbCrLf &
            "    case 'NlTemp':FensterPar[id].NlTemp=value;break;" & vbCrLf &
            "    case 'NlPo':FensterPar[id].NlPo=value;break;" & vbCrLf &
            "    case 'NlWi':FensterPar[id].NlWi=value;break;" & vbCrLf &
            "    case 'WindOn':FensterPar[id].WindOn=value;break;" & vbCrLf &
            "    case 'WindVal':FensterPar[id].WindVal=value;break;" & vbCrLf &
            "    case 'WindZo':FensterPar[id].WindZo=value;break;" & vbCrLf &
            "    case 'EisOn':FensterPar[id].EisOn=value;break;" & vbCrLf &
            "    case 'EisEin':FensterPar[id].EisEin=value;break;" & vbCrLf &
            "    case 'EisAus':FensterPar[id].EisAus=value;break;" & vbCrLf &
            "    case 'FaRoHo':FensterPar[id].FaRoHo=value;break;" & vbCrLf &
            "    case 'FaZoTi':FensterPar[id].FaZoTi=value;break;" & vbCrLf &
            "    case 'ReTi':FensterPar[id].ReTi=value;break;" & vbCrLf &
            "    case 'ReZoTi':FensterPar[id].ReZoTi=value;break;" & vbCrLf &
            "    case 'RePo':FensterPar[id].RePo=value;break;" & vbCrLf &
            "    case 'TcOn':FensterPar[id].TcOn=value;break;" & vbCrLf &
            "    case 'SiSuOn':FensterPar[id].SiSuOn=value;break;" & vbCrLf &
            "    case 'SiSuLux':FensterPar[id].SiSuLux=value;break;" & vbCrLf &
            "   }" & vbCrLf &
            "  if(ActivFensterPar==id)" & vbCrLf &
            "    {setFensterSliderEnabled(id,true);" & vbCrLf &
            "     DrawTimeControl(FensterPar[id].TcOn);}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' LiOn goes through setLichtStatus, which also updates the light icon and its room's
            ' lit count; the other switches are stored directly. For the selected light, the
            ' dimmer slider and time control are refreshed.
            ret &= "function setLichtPar(id,elemId,value)" & vbCrLf &
            "{ TimeCanvas.style.cursor='default';" & vbCrLf &
            "  if(id==-1) {return false;}" & vbCrLf &
            "  switch(elemId)" & vbCrLf &
            "   {case 'LiOn': setLichtStatus(LichtPar[id],value);break;" & vbCrLf &
            "    case 'CopyOn':LichtPar[id].CopyOn=value;break;" & vbCrLf &
            "    case 'LuxOn':LichtPar[id].LuxOn=value;break;" & vbCrLf &
            "    case 'WeOn':LichtPar[id].WeOn=value;break;" & vbCrLf &
            "    case 'TcOn':LichtPar[id].TcOn=value;break;" & vbCrLf &
            "   }" & vbCrLf &
            "  if(ActivLichtPar==id)" & vbCrLf &
            "    {setLichtSliderEnabled(id,true);" & vbCrLf &
            "     DrawTimeControl(LichtPar[id].TcOn);}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Stores the flag and sets the window graphic's ViewIndex to 1 when closed and 0 when
            ' open, which selects its image or colour in DrawHaus.
            ret &= "function setFensterStatus(fPar,value)" & vbCrLf &
            "{ fPar.Closed=value;" & vbCrLf &
            "  var go=getObjectByName(fPar.Name,1);" & vbCrLf &
            "  go.ViewIndex=value ? 1:0;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' After switching the light and its icon, recounts the lights of the same room that
            ' are on and whose centre lies inside the room outline, and stores the count as the
            ' room's LightOnCnt. For example, a room with three lights, two on and inside, gets 2.
            ' DrawHaus darkens a room at night only when this count is 0.
            ret &= "function setLichtStatus(lPar,value)" & vbCrLf &
            "{ lPar.LiOn=value;" & vbCrLf &
            "  var go=getObjectByName(lPar.Name,2)" & vbCrLf &
            "  go.ViewIndex=value ? 1:0;" & vbCrLf &
            "  var lCnt=0;" & vbCrLf &
            "  for(var l=0;l < LichtPar.length;l++)" & vbCrLf &
            "     {if(LichtPar[l].Raum==lPar.Raum)" & vbCrLf &
            "        {if(LichtPar[l].LiOn) " & vbCrLf &
            "           {var licht=getObjectByName(LichtPar[l].Name,2);" & vbCrLf &
            "            var oc=getObjectCenter(licht);" & vbCrLf &
            "            var raum=getObjectByName(lPar.Raum,0);" & vbCrLf &
            "            if(raum!=null)" & vbCrLf &
            "              {createPathHaus(raum.PointList,raum.Closed);" & vbCrLf &
            "               HausCtx.lineWidth=1;" & vbCrLf &
            "               if(HausCtx.isPointInPath(oc.x,oc.y)) {lCnt++;} " & vbCrLf &
            "              }" & vbCrLf &
            "           }" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  go=getObjectByName(lPar.Raum,0)" & vbCrLf &
            "  if(go!=null)" & vbCrLf &
            "    {go.LightOnCnt=lCnt;}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Constructor for the name/value rows shown in the info box.
            ret &= "function property(name,value)" & vbCrLf &
            "{this.name=name;" & vbCrLf &
            " this.value=value;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Detaches the element and appends it as the last child of the new parent;
            ' ScreenRotate moves the info panels between columns this way.
            ret &= "function placeElement(element, where)" & vbCrLf &
            "{ element.parentNode.removeChild(element);" & vbCrLf &
            "  where.appendChild(element);" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Splits on '|' and drops empty pieces, so 'a|b||' gives ['a','b'] and an empty log
            ' gives an empty array.
            ret &= "function EventLog2Array(Elog)" & vbCrLf &
            "{ var eArray = new Array();" & vbCrLf &
            "  var el=Elog.split('|');" & vbCrLf &
            "  for(var i=0;i < el.length;i++)" & vbCrLf &
            "     {if(el[i]!='')" & vbCrLf &
            "        {eArray[eArray.length]=el[i];}" & vbCrLf &
            "     }" & vbCrLf &
            "  return eArray;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Every start creates a new 50 ms interval and overwrites tBlinker, leaving only the
            ' latest handle stoppable, so callers stop the blinker before starting it again.
            ret &= "function HausObjBlinker(run)" & vbCrLf &
            "{ if(run)" & vbCrLf &
            "    {tBlinker=setInterval(function(){BlinkObject()}, 50);}" & vbCrLf &
            "  else" & vbCrLf &
            "    {clearInterval(tBlinker);}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Moves BlinkFader by 0.3 per tick and reverses direction only after it leaves 0–1.
            ' The sequence is therefore 0, 0.3, 0.6, 0.9, 1.2, then 0.9 … 0, -0.3, then back up.
            ' The whole plan is redrawn on every tick, 20 times a second.
            ret &= "function BlinkObject()" & vbCrLf &
            "{ BlinkFader+=BlinkFaderDir;" & vbCrLf &
            "  if(BlinkFader > 1) {BlinkFaderDir=-BlinkFaderDir;}" & vbCrLf &
            "  if(BlinkFader < 0) {BlinkFaderDir=-BlinkFaderDir;}" & vbCrLf &
            "  DrawHaus();" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Persists the tab, selection and floor through setLocalPar; of these, this script
            ' reads back only 'Etage' at start-up.
            ret &= "function saveSettings()" & vbCrLf &
            "{ setLocalPar('ActivHausControl',ActivControl);" & vbCrLf &
            "  setLocalPar('ActivHausObjectId',ActivObjectId);" & vbCrLf &
            "  setLocalPar('ActivHausObjectTyp',ActivObjectTyp);" & vbCrLf &
            "  setLocalPar('ActivRaumPar',ActivRaumPar);" & vbCrLf &
            "  setLocalPar('ActivFensterPar',ActivFensterPar);" & vbCrLf &
            "  setLocalPar('ActivLichtPar',ActivLichtPar);" & vbCrLf &
            "  setLocalPar('Etage',Etage);" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Removes the first option until none remain.
            ret &= "function clearComboBox(cbo)" & vbCrLf &
            "{ while(cbo.options.length>0)" & vbCrLf &
            "    {cbo.remove(0);}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Appends one option with the given text; sel marks it selected.
            ret &= "function addComboBoxItem(cbo,txt,sel)" & vbCrLf &
            "{ var item=document.createElement('option');" & vbCrLf &
            "  item.text=txt;" & vbCrLf &
            "  if(sel) {item.selected='selected';}" & vbCrLf &
            "  cbo.add(item);" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Builds, but does not fill, the light shape between window edge p0–p3 and far points
            ' p1–p2, starting a fresh path each time. Effect 0 is a plain quad. Effect 1 splits it
            ' with a 4% gap between 48% and 52% of each side. Effect 2 makes four cells separated
            ' by crossing gaps. Effect 3 approximates a round window with two Bezier curves
            ' through edge midpoints, and effect 4 is the round form cut into four. Effects 5 and
            ' 6 are triangles. Any other value leaves the path empty, so the following fill draws
            ' nothing. Open subpaths are closed by fill itself.
            ret &= "function createEffectPath(ctx,p0,p1,p2,p3,Effect)" & vbCrLf &
            "{ //p0 und p3 ist das Fenster" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  switch(Effect)" & vbCrLf &
            "     {case 0: //rechteckiges Fenster ohne Sprossen" & vbCrLf &
            "         ctx.moveTo(p0.x,p0.y);" & vbCrLf &
            "         ctx.lineTo(p1.x,p1.y);" & vbCrLf &
            "         ctx.lineTo(p2.x,p2.y);" & vbCrLf &
            "         ctx.lineTo(p3.x,p3.y);" & vbCrLf &
            "         ctx.closePath();" & vbCrLf &
            "         break;" & vbCrLf &
            "      case 1: //rechteckiges Fenster mit einer Sprosse" & vbCrLf &
            "         var p;" & vbCrLf &
            "         ctx.moveTo(p0.x,p0.y);" & vbCrLf &
            "         ctx.lineTo(p1.x,p1.y);" & vbCrLf &
            "         p=getScalePoint(p1,p2,0.48);" & vbCrLf &
            "         ctx.lineTo(p.x,p.y);" & vbCrLf &
            "         p=getScalePoint(p0,p3,0.48);" & vbCrLf &
            "         ctx.lineTo(p.x,p.y);" & vbCrLf &
            "         p=getScalePoint(p0,p3,0.52);" & vbCrLf &
            "         ctx.lineTo(p.x,p.y);" & vbCrLf &
            "         p=getScalePoint(p1,p2,0.52);" & vbCrLf &
            "         ctx.lineTo(p.x,p.y);" & vbCrLf &
            "         ctx.lineTo(p2.x,p2.y);" & vbCrLf &
            "         ctx.lineTo(p3.x,p3.y);" & vbCrLf &
            "         ctx.closePath();" & vbCrLf &
            "         break;" & vbCrLf &
            "      case 2: //rechteckiges Fenster mit zwei Sprossen" & vbCrLf &
            "         var p01a,p01b,p12a,p12b,p23a,p23b,p30a,p30b,pma,pmb,pmc,pmd;" & vbCrLf &
            "         p01a=getScalePoint(p0,p1,0.48);" & vbCrLf &
            "         p01b=getScalePoint(p0,p1,0.52);" & vbCrLf &
            "         p12a=getScalePoint(p1,p2,0.48);" & vbCrLf &
            "         p12b=getScalePoint(p1,p2,0.52);" & vbCrLf &
            "         p23a=getScalePoint(p2,p3,0.48);" & vbCrLf &
            "         p23b=getScalePoint(p2,p3,0.52);" & vbCrLf &
            "         p30a=getScalePoint(p3,p0,0.48);" & vbCrLf &
            "         p30b=getScalePoint(p3,p0,0.52);" & vbCrLf &
            "         pma=getScalePoint(p12a,p30b,0.52);" & vbCrLf &
            "         pmb=getScalePoint(p12a,p30b,0.48);" & vbCrLf &
            "         pmc=getScalePoint(p12b,p30a,0.48);" & vbCrLf &
            "         pmd=getScalePoint(p12b,p30a,0.52);" & vbCrLf &
            "         ctx.moveTo(p0.x,p0.y);" & vbCrLf &
            "         ctx.lineTo(p01a.x,p01a.y);" & vbCrLf &
            "         ctx.lineTo(pma.x,pma.y);" & vbCrLf &
            "         ctx.lineTo(p30b.x,p30b.y);" & vbCrLf &
            "         ctx.lineTo(p0.x,p0.y);" & vbCrLf &
            "         ctx.moveTo(p01b.x,p01b.y);" & vbCrLf &
            "         ctx.lineTo(p1.x,p1.y);" & vbCrLf &
            "         ctx.lineTo(p12a.x,p12a.y);" & vbCrLf &
            "         ctx.lineTo(pmb.x,pmb.y);" & vbCrLf &
            "         ctx.lineTo(p01b.x,p01b.y);" & vbCrLf &
            "         ctx.moveTo(p12b.x,p12b.y);" & vbCrLf &
            "         ctx.lineTo(p2.x,p2.y);" & vbCrLf &
            "         ctx.lineTo(p23a.x,p23a.y);" & vbCrLf &
            "         ctx.lineTo(pmc.x,pmc.y);" & vbCrLf &
            "         ctx.lineTo(p12b.x,p12b.y);" & vbCrLf &
            "         ctx.moveTo(p23b.x,p23b.y);" & vbCrLf &
            "         ctx.lineTo(p3.x,p3.y);" & vbCrLf &
            "         ctx.lineTo(p30a.x,p30a.y);" & vbCrLf &
            "         ctx.lineTo(pmd.x,pmd.y);" & vbCrLf &
            "         ctx.lineTo(p23b.x,p23b.y);" & vbCrLf &
            "         break;" & vbCrLf &
            "      case 3: //rundes Fenster ohne Sprossen" & vbCrLf &
            "         var p01,p12,p23,p30;" & vbCrLf &
            "         p01=getScalePoint(p0,p1,0.5);" & vbCrLf &
            "         p12=getScalePoint(p1,p2,0.5);" & vbCrLf &
            "         p23=getScalePoint(p2,p3,0.5);" & vbCrLf &
            "         p30=getScalePoint(p3,p0,0.5);" & vbCrLf &
            "         ctx.moveTo(p30.x,p30.y);" & vbCrLf &
            "         ctx.bezierCurveTo(p0.x,p0.y,p1.x,p1.y,p12.x,p12.y);" & vbCrLf &
            "         ctx.bezierCurveTo(p2.x,p2.y,p3.x,p3.y,p30.x,p30.y);" & vbCrLf &
            "         break;" & vbCrLf &
            "      case 4: //rundes Fenster mit Sprossen" & vbCrLf &
            "         var p01a,p01b,p12a,p12b,p23a,p23b,p30a,p30b,pma,pmb,pmc,pmd;" & vbCrLf &
            "         p01a=getScalePoint(p0,p1,0.48);" & vbCrLf &
            "         p01b=getScalePoint(p0,p1,0.52);" & vbCrLf &
            "         p12a=getScalePoint(p1,p2,0.48);" & vbCrLf &
            "         p12b=getScalePoint(p1,p2,0.52);" & vbCrLf &
            "         p23a=getScalePoint(p2,p3,0.48);" & vbCrLf &
            "         p23b=getScalePoint(p2,p3,0.52);" & vbCrLf &
            "         p30a=getScalePoint(p3,p0,0.48);" & vbCrLf &
            "         p30b=getScalePoint(p3,p0,0.52);" & vbCrLf &
            "         pma=getScalePoint(p12a,p30b,0.52);" & vbCrLf &
            "         pmb=getScalePoint(p12a,p30b,0.48);" & vbCrLf &
            "         pmc=getScalePoint(p12b,p30a,0.48);" & vbCrLf &
            "         pmd=getScalePoint(p12b,p30a,0.52);" & vbCrLf &
            "         ctx.moveTo(p30b.x,p30b.y);" & vbCrLf &
            "         ctx.bezierCurveTo(p0.x,p0.y,p01a.x,p01a.y,p01a.x,p01a.y);" & vbCrLf &
            "         ctx.lineTo(pma.x,pma.y);" & vbCrLf &
            "         ctx.lineTo(p30b.x,p30b.y);" & vbCrLf &
            "         ctx.moveTo(p01b.x,p01b.y);" & vbCrLf &
            "         ctx.bezierCurveTo(p1.x,p1.y,p12a.x,p12a.y,p12a.x,p12a.y);" & vbCrLf &
            "         ctx.lineTo(pmb.x,pmb.y);" & vbCrLf &
            "         ctx.lineTo(p01b.x,p01b.y);" & vbCrLf &
            "         ctx.moveTo(p12b.x,p12b.y);" & vbCrLf &
            "         ctx.bezierCurveTo(p2.x,p2.y,p23a.x,p23a.y,p23a.x,p23a.y);" & vbCrLf &
            "         ctx.lineTo(pmc.x,pmc.y);" & vbCrLf &
            "         ctx.lineTo(p12b.x,p12b.y);" & vbCrLf &
            "         ctx.moveTo(p23b.x,p23b.y);" & vbCrLf &
            "         ctx.bezierCurveTo(p3.x,p3.y,p30a.x,p30a.y,p30a.x,p30a.y);" & vbCrLf &
            "         ctx.lineTo(pmd.x,pmd.y);" & vbCrLf &
            "         ctx.lineTo(p23b.x,p23b.y);" & vbCrLf &
            "         break;" & vbCrLf &
            "      case 5: //dreieckiges Fenster links" & vbCrLf &
            "         ctx.moveTo(p0.x,p0.y);" & vbCrLf &
            "         ctx.lineTo(p1.x,p1.y);" & vbCrLf &
            "         ctx.lineTo(p3.x,p3.y);" & vbCrLf &
            "         ctx.closePath();" & vbCrLf &
            "         break;" & vbCrLf &
            "      case 6: //dreieckiges Fenster rechts" & vbCrLf &
            "         ctx.moveTo(p0.x,p0.y);" & vbCrLf &
            "         ctx.lineTo(p2.x,p2.y);" & vbCrLf &
            "         ctx.lineTo(p3.x,p3.y);" & vbCrLf &
            "         ctx.closePath();" & vbCrLf &
            "         break;" & vbCrLf &
            "   }" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Always builds on HausCtx and starts a new path, replacing whatever path the caller
            ' had. It is used both for drawing and for isPointInPath tests.
            ret &= "function createPathHaus(PointList,Closed)" & vbCrLf &
            "{ HausCtx.beginPath();" & vbCrLf &
            "  for(var i=0;i < PointList.length;i++)" & vbCrLf &
            "     {if(i==0)" & vbCrLf &
            "        {HausCtx.moveTo(PointList[i].x,PointList[i].y);}" & vbCrLf &
            "      else" & vbCrLf &
            "        {HausCtx.lineTo(PointList[i].x,PointList[i].y);}" & vbCrLf &
            "     }" & vbCrLf &
            "  if(Closed) {HausCtx.closePath();}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Converts the CSS click position to canvas pixels by the ratio of drawing width to
            ' displayed width. For example, 800 pixels shown at 400 gives z=2, so (100,50) becomes
            ' (200,100). Only object types 0–2 on the current floor are tested, topmost first.
            ' Images must hit their outline and then, outside demo mode, have pixel alpha above 2
            ' on TmpCanvas, so transparent parts of an image do not count. On a miss, all three
            ' ActivObject globals are reset.
            ret &= "function isHausPathVisible(x,y)" & vbCrLf &
            "{ var z=TmpCanvas.width/HausCanvas.clientWidth;" & vbCrLf &
            "  var zx=z*x;" & vbCrLf &
            "  var zy=z*y;" & vbCrLf &
            "  for(var i=gObj.length-1;i >= 0;i--)" & vbCrLf &
            "     {var go=gObj[i];" & vbCrLf &
            "      if(go.ObjType>=0 && go.ObjType<3)" & vbCrLf &
            "        {if(go.isImage)" & vbCrLf &
            "           {createPathHaus(go.PointList,true);" & vbCrLf &
            "            HausCtx.lineWidth=1;" & vbCrLf &
            "            if(HausCtx.isPointInPath(zx,zy)) " & vbCrLf &
            "              {TmpCtx.clearRect(0,0,HausCanvas.width,HausCanvas.height);" & vbCrLf &
            "               DrawImage(TmpCtx,go.ImgPath[go.ViewIndex],go.PointList);" & vbCrLf &
            "               var alpha=0;" & vbCrLf &
            "               if(!isDemo) {alpha=TmpCtx.getImageData(zx,zy,1,1).data[3];}" & vbCrLf &
            "               if(alpha>2 || isDemo)" & vbCrLf &
            "                 {ActivObjectTyp=go.ObjType;" & vbCrLf &
            "                  ActivObjectName=go.Name;" & vbCrLf &
            "                  ActivObjectId=i;" & vbCrLf &
            "                  return true;" & vbCrLf &
            "                 }" & vbCrLf &
            "              }" & vbCrLf &
            "           }" & vbCrLf &
            "         else" & vbCrLf &
            "           {createPathHaus(go.PointList,go.Closed);" & vbCrLf &
            "            HausCtx.lineWidth=go.PenWidth;" & vbCrLf &
            "            if(HausCtx.isPointInPath(zx,zy)) " & vbCrLf &
            "              {ActivObjectTyp=go.ObjType;" & vbCrLf &
            "               ActivObjectName=go.Name;" & vbCrLf &
            "               ActivObjectId=i;" & vbCrLf &
            "               return true;" & vbCrLf &
            "              }" & vbCrLf &
            "           }" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  ActivObjectTyp=-1;" & vbCrLf &
            "  ActivObjectName='';" & vbCrLf &
            "  ActivObjectId=-1;" & vbCrLf &
            "  return false;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' The three manual shading buttons are enabled only while one of the RollMan radio
            ' buttons is checked.
            ret &= "function setManButtonsEnabled()" & vbCrLf &
            "{ var rbMan=document.getElementsByName('RollMan');" & vbCrLf &
            "  var isManSelected=false;" & vbCrLf &
            "  for(var i=0;i<rbMan.length;i++)" & vbCrLf &
            "     {if(rbMan[i].checked)" & vbCrLf &
            "        {isManSelected=true;}" & vbCrLf &
            "     }" & vbCrLf &
            "  document.getElementById('btnManVerschatten').disabled=!isManSelected;" & vbCrLf &
            "  document.getElementById('btnManHoch').disabled=!isManSelected;" & vbCrLf &
            "  document.getElementById('btnManTief').disabled=!isManSelected;" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Reflects each MasterSwitch flag in its on/off button.
            ret &= "function setMasterSwitch()" & vbCrLf &
            "{ setOnOffBtn('MasterOn', MasterSwitch.Master);" & vbCrLf &
            "  setOnOffBtn('MaTcl', MasterSwitch.TimeCtrl);" & vbCrLf &
            "  setOnOffBtn('MaSoTi', MasterSwitch.SonneTief);" & vbCrLf &
            "  setOnOffBtn('MaSoHo', MasterSwitch.SonneHoch);" & vbCrLf &
            "  setOnOffBtn('MaDaTi', MasterSwitch.DämmerTief);" & vbCrLf &
            "  setOnOffBtn('MaDaHo', MasterSwitch.DämmerHoch);" & vbCrLf &
            "  setOnOffBtn('MaLi', MasterSwitch.AutoLicht);" & vbCrLf &
            "  setOnOffBtn('MaFe', MasterSwitch.AutoFenster);" & vbCrLf &
            "  setOnOffBtn('MaWiEis', MasterSwitch.WindEis);" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Switches gObj to the chosen floor. ActivObjectId indexes the old floor's array, so
            ' it is cleared and the blinker stopped before redrawing; the parameter indexes are
            ' left as they are. The button whose index equals the floor gets the active class.
            ret &= "function setEtage(e)" & vbCrLf &
            "{ var subMenu = ['OG','EG','UG'];" & vbCrLf &
            "  Etage=e;" & vbCrLf &
            "  gObj=GraphicObj[Etage];" & vbCrLf &
            "  HausObjBlinker(false);" & vbCrLf &
            "  ActivObjectId=-1;" & vbCrLf &
            "  DrawHaus();" & vbCrLf &
            "  for(var i=0;i < subMenu.length; i++)" & vbCrLf &
            "     {document.getElementById('btnEtage'+i).className=(Etage==i) ? 'RadioButtonActiv':'RadioButton';}" & vbCrLf &
            "  saveSettings();" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Shows only the tab with this index (0 Hand … 6 Licht) and highlights its button.
            ' ActivControl is set before setCtrlTabEnabled because that function reads it. The
            ' open panel is refreshed, and windowResize follows because the newly shown table
            ' changes the layout heights.
            ret &= "function showControlDiv(id)" & vbCrLf &
            "{ var subMenu = ['Hand','Timer','Sonne','Dämmer','WindEis','Fenster','Licht'];" & vbCrLf &
            "  for(var i=0;i < subMenu.length;i++)" & vbCrLf &
            "     {document.getElementById('Control'+subMenu[i]).style.display=(id==i) ? 'inline':'none';" & vbCrLf &
            "      document.getElementById('btnSubMenu'+i).className=(id==i) ? 'RadioButtonActiv':'RadioButton';" & vbCrLf &
            "     }" & vbCrLf &
            "  ActivControl=id;" & vbCrLf &
            "  setCtrlTabEnabled();" & vbCrLf &
            "  saveSettings();" & vbCrLf &
            "  switch(ActivObjectTyp)" & vbCrLf &
            "     {case 0: updRaumPar(ActivRaumPar);break;" & vbCrLf &
            "      case 1: updFensterPar(ActivFensterPar);break;" & vbCrLf &
            "      case 2: updLichtPar(ActivLichtPar);break;" & vbCrLf &
            "  }" & vbCrLf &
            "  windowResize();" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' DisableDiv covers the active control table unless the tab is usable. Tab 0 is always
            ' usable, tab 1 with any selection, tabs 2–5 with a window and tab 6 with a light; tab
            ' 6 with only a window selected therefore stays covered. The overlay is resized to
            ' that table. The info panel shown follows the later assignments, so a selected light
            ' wins over a window and a window over a room. All three panels take the overlay's
            ' width and a fixed height of 115px.
            ret &= "function setCtrlTabEnabled()" & vbCrLf &
            "{ var isAnyObjSelected=(ActivRaumPar > -1 || ActivFensterPar > -1 || ActivLichtPar > -1) ? true:false;" & vbCrLf &
            "  var disp='inline';" & vbCrLf &
            "  if((ActivControl==0) ||" & vbCrLf &
            "     (ActivControl==1 && isAnyObjSelected)  ||" & vbCrLf &
            "     (ActivControl==2 && ActivFensterPar > -1)||" & vbCrLf &
            "     (ActivControl==3 && ActivFensterPar > -1)||" & vbCrLf &
            "     (ActivControl==4 && ActivFensterPar > -1)||" & vbCrLf &
            "     (ActivControl==5 && ActivFensterPar > -1)||" & vbCrLf &
            "     (ActivControl==6 && ActivLichtPar > -1))" & vbCrLf &
            "    {disp='none';}" & vbCrLf &
            "  DisableDiv.style.display=disp;" & vbCrLf &
            "  var parentTable=document.getElementById('HausCtrlTable'+ActivControl);" & vbCrLf &
            "  DisableDiv.style.top=parentTable.offsetTop+'px';" & vbCrLf &
            "  DisableDiv.style.left=parentTable.offsetLeft+'px';" & vbCrLf &
            "  DisableDiv.style.width=parentTable.offsetWidth+'px';" & vbCrLf &
            "  DisableDiv.style.height=parentTable.offsetHeight+'px';" & vbCrLf &
            "  ActivInfo=0;" & vbCrLf &
            "  if(ActivFensterPar > -1) {ActivInfo=1;}" & vbCrLf &
            "  if(ActivLichtPar > -1)   {ActivInfo=2;}" & vbCrLf &
            "  var infoR=document.getElementById('InfoRaum');" & vbCrLf &
            "  var infoF=document.getElementById('InfoFenster');" & vbCrLf &
            "  var infoL=document.getElementById('InfoLicht');" & vbCrLf &
            "  infoR.style.width=DisableDiv.style.width;" & vbCrLf &
            "  infoF.style.width=DisableDiv.style.width;" & vbCrLf &
            "  infoL.style.width=DisableDiv.style.width;" & vbCrLf &
            "  infoR.style.height='115px';" & vbCrLf &
            "  infoF.style.height='115px';" & vbCrLf &
            "  infoL.style.height='115px';" & vbCrLf &
            "  infoR.style.display=(ActivInfo==0) ? 'inline':'none';" & vbCrLf &
            "  infoF.style.display=(ActivInfo==1) ? 'inline':'none';" & vbCrLf &
            "  infoL.style.display=(ActivInfo==2) ? 'inline':'none';" & vbCrLf &
            "  if(isAnyObjSelected) {display2='none';}" & vbCrLf &
            "}" & vbCrLf &
            ""

            'aktiviert / deaktiviert die Schieberegler vom angegebenen Fenster

            ret &= "function setFensterSliderEnabled(id,isFenster)" & vbCrLf &
            "{ var b=false;" & vbCrLf &
            "  b=FensterPar[id].SoTiOn && FensterPar[id].isMotor && isFenster;" & vbCrLf &
            "  setSliderEnabled('SoTiLux',b);" & vbCrLf &
            "  setSliderEnabled('SoTiZo',b);" & vbCrLf &
            "  setSliderEnabled('SoTiTempA',b);" & vbCrLf &
            "  setSliderEnabled('SoTiTempI',b);" & vbCrLf &
            "  setSliderEnabled('SoTiPo',b);" & vbCrLf &
            "  setSliderEnabled('SoTiWi',b && FensterPar[id].isWinkel);" & vbCrLf &
            "  setSliderEnabled('SoAzi',b);" & vbCrLf &
            "  setSliderEnabled('SoAzHo',b);" & vbCrLf &
            "  b=FensterPar[id].SoHoOn && FensterPar[id].isMotor && isFenster;" & vbCrLf &
            "  setSliderEnabled('SoHoLux',b);" & vbCrLf &
            "  setSliderEnabled('SoHoZo',b);" & vbCrLf &
            "  setSliderEnabled('SoHoTempA',b);" & vbCrLf &
            "  setSliderEnabled('SoHoTempI',b);" & vbCrLf &
            "  setSliderEnabled('SoHoPo',b);" & vbCrLf &
            "  setSliderEnabled('SoHoWi',b);" & vbCrLf &
            "  setSliderEnabled('SoBal',b);" & vbCrLf &
            "  b=FensterPar[id].DaHoOn && FensterPar[id].isMotor && isFenster;" & vbCrLf &
            "  setSliderEnabled('DaHoLux',b);" & vbCrLf &
            "  setSliderEnabled('DaHoZo',b);" & vbCrLf &
            "  setSliderEnabled('DaHoWi',b && FensterPar[id].isWinkel);" & vbCrLf &
            "  b=FensterPar[id].DaTiOn && FensterPar[id].isMotor && isFenster;" & vbCrLf &
            "  setSliderEnabled('DaTiLux',b);" & vbCrLf &
            "  setSliderEnabled('DaTiZo',b);" & vbCrLf &
            "  setSliderEnabled('DaTiWi',b && FensterPar[id].isWinkel);" & vbCrLf &
            "  b=FensterPar[id].NlOn && FensterPar[id].isMotor && isFenster;" & vbCrLf &
            "  setSliderEnabled('NlTemp',b);" & vbCrLf &
            "  setSliderEnabled('NlPo',b);" & vbCrLf &
            "  setSliderEnabled('NlWi',b);" & vbCrLf &
            "  b=FensterPar[id].WindOn && FensterPar[id].isMotor && isFenster;" & vbCrLf &
            "  setSliderEnabled('WindVal',b);" & vbCrLf &
            "  setSliderEnabled('WindZo',b);" & vbCrLf &
            "  b=FensterPar[id].EisOn && FensterPar[id].isMotor && isFenster;" & vbCrLf &
            "  setSliderEnabled('EisEin',b);" & vbCrLf &
            "  setSliderEnabled('EisAus',b);" & vbCrLf &
            "  b=FensterPar[id].FaRoHo && FensterPar[id].isMotor && isFenster;" & vbCrLf &
            "  setSliderEnabled('FaZoTi',b);" & vbCrLf &
            "  b=FensterPar[id].ReTi && FensterPar[id].isMotor && isFenster;" & vbCrLf &
            "  setSliderEnabled('ReZoTi',b);" & vbCrLf &
            "  setSliderEnabled('RePo',b);" & vbCrLf &
            "  b=FensterPar[id].SiSuOn && FensterPar[id].isMotor && isFenster;" & vbCrLf &
            "  setSliderEnabled('SiSuLux',b);" & vbCrLf &
            "  setSliderEnabled('CurPo',FensterPar[id].isMotor);" & vbCrLf &
            "  setSliderEnabled('CurWi',FensterPar[id].isWinkel);" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' The dimmer slider is enabled only for a light of Typ 'Dimmer' and when the flag is
            ' true.
            ret &= "function setLichtSliderEnabled(id,isLicht)" & vbCrLf &
            "{ var b=false;" & vbCrLf &
            "  b=(LichtPar[id].Typ=='Dimmer') && isLicht;" & vbCrLf &
            "  setSliderEnabled('DiVal',b);" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Toggles an on/off button and reports it. Nothing happens for a null element, a
            ' disabled button, or a non-master switch with nothing selected. The local model is
            ' updated first, then a command is built from kind, index, element id and new value;
            ' for example, window 3 turning SoTiOn on gives 'setValue_Fenster_3_SoTiOn_true'.
            ' Master switches use index 0. A light change also refreshes the floor's lit-light
            ' count. With no matching type the command stays empty and nothing is sent.
            ret &= "function switchOnOff(elem,isMaster)" & vbCrLf &
            "{ if(elem==null) {return false;}" & vbCrLf &
            "  if((getActivObjectPar()==null) && !isMaster) {return false;}" & vbCrLf &
            "  if(elem.className=='OnOffImgDisabled') {return false;}" & vbCrLf &
            "  var value=!getOnOffImage(elem);" & vbCrLf &
            "  setOnOffImage(elem,value);" & vbCrLf &
            "  var cmd=''; " & vbCrLf &
            "  if(isMaster)" & vbCrLf &
            "    {cmd='setValue_Master_0_' + elem.id + '_' + value;" & vbCrLf &
            "    }" & vbCrLf &
            "  else" & vbCrLf &
            "    {switch(ActivObjectTyp)" & vbCrLf &
            "       {case 0: " & vbCrLf &
            "          setRaumPar(ActivRaumPar,elem.id,value);" & vbCrLf &
            "          cmd='setValue_Raum_' + ActivRaumPar + '_' + elem.id + '_' + value;" & vbCrLf &
            "          break;" & vbCrLf &
            "        case 1: " & vbCrLf &
            "          setFensterPar(ActivFensterPar,elem.id,value);" & vbCrLf &
            "          cmd='setValue_Fenster_' + ActivFensterPar + '_' + elem.id + '_' + value;" & vbCrLf &
            "          break;" & vbCrLf &
            "        case 2: " & vbCrLf &
            "          setLichtPar(ActivLichtPar,elem.id,value);" & vbCrLf &
            "          cmd='setValue_Licht_' + ActivLichtPar + '_' + elem.id + '_' + value;" & vbCrLf &
            "          updInfoAlleLichter();" & vbCrLf &
            "          break;" & vbCrLf &
            "       }" & vbCrLf &
            "    }" & vbCrLf &
            "  if(cmd!='') {readfile(cmd,0,0);}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Counts lights that are on and whose room, found by the first RaumPar name match,
            ' lies on the current floor. Lights whose room is not in RaumPar are not counted. The
            ' result goes to setInfoLichterCnt.
            ret &= "function updInfoAlleLichter()" & vbCrLf &
            "{ var cnt=0;" & vbCrLf &
            "  for(var l=0;l<LichtPar.length;l++)" & vbCrLf &
            "     {var raum=LichtPar[l].Raum;" & vbCrLf &
            "      for(var r=0;r<RaumPar.length;r++)" & vbCrLf &
            "         {if(RaumPar[r].Name==raum)" & vbCrLf &
            "            {if(RaumPar[r].Etage==Etage && LichtPar[l].LiOn) {cnt++;}" & vbCrLf &
            "             break;" & vbCrLf &
            "            }" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "  setInfoLichterCnt(Etage,cnt);" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Each checked scope sends its own command, so several checked options send several
            ' commands. The Etage and Raum scopes append the current floor or room index; for
            ' example, position 50 on floor 1 gives 'setManRollPos_Etage_50_1'.
            ret &= "function btn_manSetRollPos(pos)" & vbCrLf &
            "{if(document.getElementById('ManFasNord').checked) {readfile('setManRollPos_FasNord_'+pos+'_0',0,0);}" & vbCrLf &
            " if(document.getElementById('ManFasOst').checked) {readfile('setManRollPos_FasOst_'+pos+'_0',0,0);}" & vbCrLf &
            " if(document.getElementById('ManFasSüd').checked) {readfile('setManRollPos_FasSüd_'+pos+'_0',0,0);}" & vbCrLf &
            " if(document.getElementById('ManFasWest').checked) {readfile('setManRollPos_FasWest_'+pos+'_0',0,0);}" & vbCrLf &
            " if(document.getElementById('ManHaus').checked) {readfile('setManRollPos_Haus_'+pos+'_0',0,0);}" & vbCrLf &
            " if(document.getElementById('ManEtage').checked) {readfile('setManRollPos_Etage_'+pos+'_'+Etage,0,0);}" & vbCrLf &
            " if(document.getElementById('ManRaum').checked) {readfile('setManRollPos_Raum_'+pos+'_'+ActivRaumPar,0,0);}" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' SliderObj is the slider's element id string, used as the parameter name. Nothing is
            ' sent without a selection. Otherwise the model is updated and a command in the same
            ' format as switchOnOff is built; for example, window 2 at CurPo 40 gives
            ' 'setValue_Fenster_2_CurPo_40'.
            ret &= "function SliderChangeEvent(SliderObj,SliderValue)" & vbCrLf &
            "{ if(SliderObj!=null && (ActivRaumPar > -1 || ActivFensterPar > -1 || ActivLichtPar > -1))" & vbCrLf &
            "    {var cmd='';" & vbCrLf &
            "     switch(ActivObjectTyp)" & vbCrLf &
            "       {case 0: " & vbCrLf &
            "          setRaumPar(ActivRaumPar,SliderObj,SliderValue);" & vbCrLf &
            "          cmd='setValue_Raum_' + ActivRaumPar + '_' + SliderObj + '_' + SliderValue;" & vbCrLf &
            "          break;" & vbCrLf &
            "        case 1: " & vbCrLf &
            "          setFensterPar(ActivFensterPar,SliderObj,SliderValue);" & vbCrLf &
            "          cmd='setValue_Fenster_' + ActivFensterPar + '_' + SliderObj + '_' + SliderValue;" & vbCrLf &
            "          break;" & vbCrLf &
            "        case 2: " & vbCrLf &
            "          setLichtPar(ActivLichtPar,SliderObj,SliderValue);" & vbCrLf &
            "          cmd='setValue_Licht_' + ActivLichtPar + '_' + SliderObj + '_' + SliderValue;" & vbCrLf &
            "          break;" & vbCrLf &
            "       }" & vbCrLf &
            "       if(cmd!='') {readfile(cmd,0,0);}" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf &
            ""

            ' Encodes the selected object's time program as minutes of the week, day*1440+time.
            ' For example, StartDay 1, StartTime 480 and EndDay 1, EndTime 1020 give '1920-2460',
            ' sent as 'setTimeProg_Fenster_2_1920-2460'. Later assignments win here, so a light
            ' index overrides a window and a window overrides a room.
            ret &= "function TimeProgChangeEvent()" & vbCrLf &
            "{ if(ActivRaumPar==-1 && ActivFensterPar==-1 && ActivLichtPar==-1) {return null;}" & vbCrLf &
            "  var tcl,tmp='';" & vbCrLf &
            "  if(ActivRaumPar > -1)    {tcl=RaumPar[ActivRaumPar].Tcl;tmp='Raum_'+ActivRaumPar.toString();}" & vbCrLf &
            "  if(ActivFensterPar > -1) {tcl=FensterPar[ActivFensterPar].Tcl;tmp='Fenster_'+ActivFensterPar.toString();}" & vbCrLf &
            "  if(ActivLichtPar > -1)   {tcl=LichtPar[ActivLichtPar].Tcl;tmp='Licht_'+ActivLichtPar.toString();}" & vbCrLf &
            "  for(var i=0;i < tcl.length;i++)" & vbCrLf &
            "     {var ss=tcl[i].StartDay * 1440 + tcl[i].StartTime;" & vbCrLf &
            "      var ee=tcl[i].EndDay * 1440 + tcl[i].EndTime;" & vbCrLf &
            "      tmp += '_' + ss.toString() + '-' + ee.toString();" & vbCrLf &
            "     }" & vbCrLf &
            "  readfile('setTimeProg_'+tmp,0,0);" & vbCrLf &
            "}" & vbCrLf &
            ""
        Catch ex As Exception
            ' The exception is recorded and execution continues to the Return, so the caller
            ' receives the script built up to the failing piece.
            storeException(ex, "")
        End Try

        ' The script reads GraphicObj, RaumPar, FensterPar, LichtPar, isDemo, MasterSwitch and
        ' other globals without declaring them, and Init runs immediately, so these must exist on
        ' the page before this text executes.
        Return ret
    End Function


End Module
