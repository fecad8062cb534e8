' Builds the browser script of a schematic editor and logic simulator as one JavaScript string.
' The script declares global view and editing state. Init then binds mouse, touch, key, wheel and
' resize handlers to the canvases and turns the stored Sheet data into live objects. Editing
' handlers move components, wires, text boxes and text strings relative to their xprev/yprev
' snapshots and repaint through DrawSheet. Signals flow from compOutChanged to the wires of a net,
' then through wireValueChanged to the attached inputs, then into compExecute, which may call
' compOutChanged again. timerTick drives the time-based parts once per second.
Imports CommonTools

Partial Module modJavaScripte
    ''' <summary>
    ''' Returns the whole script, with CR-LF after each statement. When the page loads it, the text
    ''' runs top to bottom: global declarations, then Init, windowResize and ScreenRotate. Those
    ''' early calls, and the setInterval call that names timerTick, work because JavaScript hoists
    ''' function declarations, so every function appended further down already exists when the
    ''' top-level statements execute. Strings inside the JavaScript use single quotes, so they do
    ''' not clash with the VB string delimiters around each piece.
    ''' </summary>
    Friend Function writeScriptSchaltplanMain() As String
        ' Starts empty; if the very first assignment throws, this empty string is what the
        ' function returns.
        Dim s As String = ""
        ' Every piece of script text is appended inside this block, so a failure part-way leaves s
        ' holding only the pieces appended before it.
        Try
            ' Global state shared by all functions. Sizes are in sheet units: a component body is
            ' 50 wide, each pin 20 long, inputs 40 apart, and the sheet is 1485 by 1050. A sheet
            ' point p appears on the canvas at (p+Origin)*Zoom, and ZoomOld and OriginOld snapshot
            ' the view when a gesture starts. The active* variables hold an array index on the
            ' current sheet, with -1 meaning none. pushCompMode picks how a dragged component
            ' treats the others and starts as eSpringback. The interval timer starts as soon as
            ' the script loads and calls timerTick every 1000 ms.
            s = "const Grid=10;" & vbCrLf &
            "const BodyWidth=50;" & vbCrLf &
            "const PinOffset=40;" & vbCrLf &
            "const PinLength=20;" & vbCrLf &
            "const PinWidth=4;" & vbCrLf &
            "const SheetWidth=2970/2;" & vbCrLf &
            "const SheetHeight=2100/2;" & vbCrLf &
            "const eNone=0,eWalkaround=1,ePush=2,eSpringback=3;" & vbCrLf &
            "var pushCompMode=eSpringback;" & vbCrLf &
            "var pushCount=0;" & vbCrLf &
            "var ToolStrip=document.getElementById('ToolStrip');" & vbCrLf &
            "var ToolCtx=ToolStrip.getContext('2d');" & vbCrLf &
            "var SheetStrip=document.getElementById('SheetStrip');" & vbCrLf &
            "var SheetStripCtx=SheetStrip.getContext('2d');" & vbCrLf &
            "var SheetCanvas=document.getElementById('SheetCanvas');" & vbCrLf &
            "var SheetCtx=SheetCanvas.getContext('2d');" & vbCrLf &
            "var InfoTxt=document.getElementById('LibInfo');" & vbCrLf &
            "var NowDate;" & vbCrLf &
            "var curSheet=0;" & vbCrLf &
            "var MinZoom=0.1,MaxZoom=10;" & vbCrLf &
            "var Zoom=1;" & vbCrLf &
            "var ZoomOld=Zoom;" & vbCrLf &
            "var Origin={x:0,y:0};" & vbCrLf &
            "var OriginOld={x:Origin.x,y:Origin.y};" & vbCrLf &
            "var ZoomCenter={x:0,y:0};" & vbCrLf &
            "var mouseDownPosNoZoom={x:0,y:0};" & vbCrLf &
            "var mouseMovePosNoZoom={x:0,y:0};" & vbCrLf &
            "var mouseButtons=0;" & vbCrLf &
            "var activeComp=-1;" & vbCrLf &
            "var activeWire=-1;" & vbCrLf &
            "var activeSegment=-1;" & vbCrLf &
            "var activeBox=-1;" & vbCrLf &
            "var activeBoxBorder=-1;" & vbCrLf &
            "var activeString=-1;" & vbCrLf &
            "var noObjSelected=true;" & vbCrLf &
            "var newWire=null;" & vbCrLf &
            "var pushCompId=-1;" & vbCrLf &
            "var showID=false;" & vbCrLf &
            "var clipBoardComp=null;" & vbCrLf &
            "var clipBoardBox=null;" & vbCrLf &
            "var clipBoardString=null;" & vbCrLf &
            "var compPasteMode=false;" & vbCrLf &
            "var stringPasteMode=false;" & vbCrLf &
            "var boxPasteMode=false;" & vbCrLf &
            "var selectingBox={activ:false,x1:-1,y1:-1,x2:-1,y2:-2};" & vbCrLf &
            "var selectedComp=new Array();" & vbCrLf &
            "var selectedWire=new Array();" & vbCrLf &
            "var selectedString=new Array();" & vbCrLf &
            "var selectedTextBox=new Array();" & vbCrLf &
            "var timer=window.setInterval(timerTick,1000);" & vbCrLf

            ' Runs at load in a fixed order. Init must come first because it converts the stored
            ' wire and component data that DrawSheet reads. windowResize then sizes the canvases
            ' and draws. ScreenRotate only acts when isMobil() is true.
            s &= "Init();" & vbCrLf &
            "windowResize();" & vbCrLf &
            "ScreenRotate();" & vbCrLf

            ' Builds NowDate as year-month-day with two-digit padding: for month index 2,
            ' ('0'+3).slice(-2) yields '03', and a day of 5 gives '05'. Touch events go to the
            ' same handlers as mouse events, so those handlers must cope with both event kinds.
            ' Text selection and the context menu are suppressed so right-button drags can pan.
            ' The saved view of the current sheet is restored into Zoom and Origin and copied into
            ' the snapshots. initSchematic runs last because it reads the outport objects that
            ' initParts creates.
            s &= "function Init()" & vbCrLf &
            "{ var date=new Date();" & vbCrLf &
            "  NowDate=date.getFullYear()+'-'+('0'+(date.getMonth()+1)).slice(-2)+'-'+('0'+date.getDate()).slice(-2);" & vbCrLf &
            "  initParts();" & vbCrLf &
            "  window.addEventListener('keydown',SheetOnKeyDown,false);" & vbCrLf &
            "  window.addEventListener('keyup',SheetOnKeyUp,false);" & vbCrLf &
            "  window.addEventListener('orientationchange', ScreenRotate);" & vbCrLf &
            "  window.onresize=windowResize;" & vbCrLf &
            "  SheetCanvas.onselectstart=function(){return false;};" & vbCrLf &
            "  SheetCanvas.addEventListener('touchend',SheetCanvasMouseUp,false);" & vbCrLf &
            "  SheetCanvas.addEventListener('touchstart',SheetCanvasMouseDown,false);" & vbCrLf &
            "  SheetCanvas.addEventListener('touchmove',SheetCanvasMouseMove,false);" & vbCrLf &
            "  SheetCanvas.onmouseup=SheetCanvasMouseUp;" & vbCrLf &
            "  SheetCanvas.onmousedown=SheetCanvasMouseDown;" & vbCrLf &
            "  SheetCanvas.onmousemove=SheetCanvasMouseMove;" & vbCrLf &
            "  SheetCanvas.onmouseenter=SheetCanvasMouseEnter;" & vbCrLf &
            "  SheetCanvas.ondblclick=SheetCanvasMouseDblClick;" & vbCrLf &
            "  SheetCanvas.onwheel=SheetCanvasMouseWheel;" & vbCrLf &
            "  SheetCanvas.oncontextmenu=function(){return false};" & vbCrLf &
            "  Zoom=Sheet[curSheet].z;" & vbCrLf &
            "  ZoomOld=Zoom;" & vbCrLf &
            "  Origin.x=Sheet[curSheet].x;" & vbCrLf &
            "  Origin.y=Sheet[curSheet].y;" & vbCrLf &
            "  OriginOld={x:Origin.x,y:Origin.y};" & vbCrLf &
            "  initSchematic();" & vbCrLf &
            "}" & vbCrLf

            ' Replays the stored outputs into the circuit once after loading. createInportArray
            ' creates every input at value 0, so only components whose output is non-zero are
            ' pushed through compOutChanged. Each push sets the wires of that net and runs every
            ' input attached to it, which may cascade further through compExecute. Components on
            ' all sheets are visited, not only the sheet on screen.
            s &= "function initSchematic()" & vbCrLf &
            "{ for(var s=0;s<Sheet.length;s++)" & vbCrLf &
            "     { for(var i=0;i<Sheet[s].Component.length;i++)" & vbCrLf &
            "         {var comp=Sheet[s].Component[i];" & vbCrLf &
            "          if(comp.outport.value) {compOutChanged(comp);}" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "}" & vbCrLf

            ' Converts the loaded Sheet data in place, in an order the later steps depend on. Wire
            ' point and node strings become arrays first, because setCompDefaultPar compares wire
            ' end points with pin positions. For each component, the inport count becomes pin
            ' objects, outValue and outSignalTyp become the outport, and updateGraphics sets pin
            ' coordinates; only then can setCompDefaultPar find the wires on each pin, and Tcl is
            ' parsed afterwards. Wire ends are resolved last, once every pin has coordinates; an
            ' end on no pin gets {comp:-1,pin:-2}. Text items get drag snapshots, and 'regular' is
            ' removed from their font styles.
            s &= "function initParts()" & vbCrLf &
            "{ for(var s=0;s<Sheet.length;s++)" & vbCrLf &
            "     { for(var i=0;i<Sheet[s].Wire.length;i++)" & vbCrLf &
            "         {Sheet[s].Wire[i].points=pointString2Array(Sheet[s].Wire[i].points);" & vbCrLf &
            "          Sheet[s].Wire[i].nodes=nodeString2Array(Sheet[s].Wire[i].nodes);" & vbCrLf &
            "         }" & vbCrLf &
            "       for(var i=0;i<Sheet[s].Component.length;i++)" & vbCrLf &
            "         {Sheet[s].Component[i].inport=createInportArray(Sheet[s].Component[i].typ,Sheet[s].Component[i].inport);" & vbCrLf &
            "          Sheet[s].Component[i].outport={x:0,y:0,value:Sheet[s].Component[i].outValue,name:'',signalTyp:Sheet[s].Component[i].outSignalTyp};" & vbCrLf &
            "          Sheet[s].Component[i]=updateGraphics(Sheet[s].Component[i]);" & vbCrLf &
            "          Sheet[s].Component[i]=setCompDefaultPar(s,Sheet[s].Component[i]);" & vbCrLf &
            "          Sheet[s].Component[i].xprev=Sheet[s].Component[i].x;" & vbCrLf &
            "          Sheet[s].Component[i].yprev=Sheet[s].Component[i].y;" & vbCrLf &
            "          Sheet[s].Component[i].Tcl=TimeString2Array(Sheet[s].Component[i].Tcl);" & vbCrLf &
            "         }" & vbCrLf &
            "       for(var i=0;i<Sheet[s].Wire.length;i++)" & vbCrLf &
            "         {Sheet[s].Wire[i].start=getCompPin4Pos(Sheet[s],Sheet[s].Wire[i].points[0]);" & vbCrLf &
            "          Sheet[s].Wire[i].end=getCompPin4Pos(Sheet[s],Sheet[s].Wire[i].points[Sheet[s].Wire[i].points.length-1]);" & vbCrLf &
            "         }" & vbCrLf &
            "       for(var i=0;i<Sheet[s].TextBox.length;i++)" & vbCrLf &
            "         {Sheet[s].TextBox[i].xprev=Sheet[s].TextBox[i].x;" & vbCrLf &
            "          Sheet[s].TextBox[i].yprev=Sheet[s].TextBox[i].y;" & vbCrLf &
            "         }" & vbCrLf &
            "       for(var i=0;i<Sheet[s].TextString.length;i++)" & vbCrLf &
            "         {Sheet[s].TextString[i].xprev=Sheet[s].TextString[i].x;" & vbCrLf &
            "          Sheet[s].TextString[i].yprev=Sheet[s].TextString[i].y;" & vbCrLf &
            "          Sheet[s].TextString[i].fontStyle=Sheet[s].TextString[i].fontStyle.replace('regular','')" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "}" & vbCrLf

            ' Returns cnt fresh input pins, each unconnected (id -2), at value 0, connectable and
            ' with signalTyp 0. A non-zero signalTyp makes DrawCompPin draw the pin magenta
            ' instead of red or black. The switch then names pins by type. Letter types use
            ' fromCharCode(i+65), so pins 0, 1, 2 become A, B, C. 'Merker' pins become '1', '2'
            ' and so on. 'Multiplexer' pins get the numbers 1, 2, 4, 8, the weights compExecute
            ' adds. Types that name fixed indices need cnt at least that large, for example 3 for
            ' 'Zähler'. Unlisted types keep empty names.
            s &= "function createInportArray(typ,cnt)" & vbCrLf &
            "{ var PinArray=new Array();" & vbCrLf &
            "  for(var i=0;i < cnt;i++)" & vbCrLf &
            "     {PinArray[i]={x:0,y:0,value:0,id:-2,connectable:true,name:'',signalTyp:0};}" & vbCrLf &
            "  switch(typ)" & vbCrLf &
            "    {case 'ZeitZähler':" & vbCrLf &
            "     case 'ZeitZählerAna':" & vbCrLf &
            "     case 'Flip':" & vbCrLf &
            "     case 'FS':" & vbCrLf &
            "        PinArray[0].name='S';PinArray[1].name='R';break;" & vbCrLf &
            "     case 'AnaZähler':" & vbCrLf &
            "     case 'Zähler':" & vbCrLf &
            "        PinArray[0].name='S';PinArray[1].name='R';PinArray[2].name='D';break;" & vbCrLf &
            "     case 'Addier':" & vbCrLf &
            "        for(var i=0;i<PinArray.length;i++) {PinArray[i].name=String.fromCharCode(i+65);PinArray[i].signalTyp=1;};break;" & vbCrLf &
            "     case 'DIF':" & vbCrLf &
            "        for(var i=0;i<PinArray.length;i++) {PinArray[i].name=String.fromCharCode(i+65);PinArray[i].signalTyp=1;};break;" & vbCrLf &
            "     case 'OP':" & vbCrLf &
            "        PinArray[0].name='+';PinArray[1].name='-';PinArray[0].signalTyp=1;PinArray[1].signalTyp=1;break;" & vbCrLf &
            "     case 'AnaSwitch':" & vbCrLf &
            "        PinArray[0].name='A';PinArray[1].name='B';PinArray[2].name='S';PinArray[0].signalTyp=1;PinArray[1].signalTyp=1;break;" & vbCrLf &
            "     case 'AnaControl':" & vbCrLf &
            "        PinArray[0].signalTyp=1;break;" & vbCrLf &
            "     case 'Merker':" & vbCrLf &
            "        for(var i=0;i<PinArray.length;i++) {PinArray[i].name=(i+1)+'';};break;" & vbCrLf &
            "     case 'Multiplexer':" & vbCrLf &
            "        for(var i=0;i<PinArray.length;i++) {PinArray[i].name=Math.pow(2,i);};break;" & vbCrLf &
            "     case 'Neg':" & vbCrLf &
            "     case 'PWM':" & vbCrLf &
            "     case 'P_Regler':" & vbCrLf &
            "     case 'I_Regler':" & vbCrLf &
            "     case 'D_Regler':" & vbCrLf &
            "     case 'SMT':" & vbCrLf &
            "     case 'Motor':" & vbCrLf &
            "        PinArray[0].signalTyp=1;break;" & vbCrLf &
            "    }" & vbCrLf &
            "  return PinArray;" & vbCrLf &
            "}" & vbCrLf

            ' Parses a '|'-separated list of 'comp;pin' pairs into node objects. Empty entries are
            ' skipped, so a trailing '|' or an empty string adds no node: '101;0|102;-1|' yields
            ' {comp:101,pin:0} and {comp:102,pin:-1}. Both parts go through parseInt, so a
            ' non-numeric part becomes NaN rather than raising an error.
            s &= "function nodeString2Array(nodeStr)" & vbCrLf &
            "{ var ns=nodeStr.split('|');" & vbCrLf &
            "  var nodes=new Array();" & vbCrLf &
            "  for(var i=0;i<ns.length;i++)" & vbCrLf &
            "     { if(ns[i]!='')" & vbCrLf &
            "         {var node=ns[i].split(';');" & vbCrLf &
            "          nodes[nodes.length]={comp:parseInt(node[0]),pin:parseInt(node[1])};" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "  return nodes;" & vbCrLf &
            "}" & vbCrLf

            ' Parses a '|'-separated list of 'x;y' pairs into points and skips empty entries. Each
            ' point gets xprev/yprev equal to x/y because segment drags, Escape and group moves
            ' all compute from those snapshots. For example, '100;200|150;200' gives two points
            ' forming one horizontal segment.
            s &= "function pointString2Array(PointString)" & vbCrLf &
            "{ var PointArray = new Array();" & vbCrLf &
            "  var lst=PointString.split('|');" & vbCrLf &
            "  for(var i=0;i < lst.length;i++)" & vbCrLf &
            "     {if(lst[i]!='')" & vbCrLf &
            "        {var pt=lst[i].split(';');" & vbCrLf &
            "		   var x=parseInt(pt[0]);" & vbCrLf &
            "         var y=parseInt(pt[1]);" & vbCrLf &
            "         PointArray[PointArray.length]={x:x,y:y,xprev:x,yprev:y};" & vbCrLf &
            "		}" & vbCrLf &
            "     }" & vbCrLf &
            "  return PointArray;" & vbCrLf &
            "}" & vbCrLf

            ' Reacts to orientation changes only when isMobil() reports a mobile device; on other
            ' devices it returns at once. It is also called once at load.
            s &= "function ScreenRotate()" & vbCrLf &
            "{if(! isMobil()) {return;}" & vbCrLf &
            " setViewPortZoom();" & vbCrLf &
            "}" & vbCrLf

            ' Recomputes the canvas area from the page size. When the footer is hidden, its 155 px
            ' go to the drawing div: with a body 1000 px high, the div becomes 1000-240+155 = 915
            ' px. The sheet canvas then takes the div size minus 140 px of width and 70 px of
            ' height, and the tool and side strips follow those sizes. Setting a canvas width or
            ' height clears its pixels, so every strip and the sheet are redrawn. The typeof
            ' checks skip any draw function that is not defined at the moment of the call.
            s &= "function windowResize()" & vbCrLf &
            "{ mainMenuResize();" & vbCrLf &
            "  var canDiv=document.getElementById('SchCanvasDiv');" & vbCrLf &
            "  var foo=document.getElementById('FooterDiv');" & vbCrLf &
            "  var size=(foo.style.display=='none'?155:0);" & vbCrLf &
            "  var h=document.body.clientHeight-240+size;" & vbCrLf &
            "  canDiv.style.height=h;" & vbCrLf &
            "  var w=canDiv.clientWidth-140;" & vbCrLf &
            "  var h=canDiv.clientHeight-70;" & vbCrLf &
            "  SheetCanvas.width=w;" & vbCrLf &
            "  SheetCanvas.height=h;" & vbCrLf &
            "  ToolStrip.width=w;" & vbCrLf &
            "  LibStrip.height=h;" & vbCrLf &
            "  SheetStrip.height=h;" & vbCrLf &
            "  if(typeof(DrawSheetStrip)!='undefined') {DrawSheetStrip();}" & vbCrLf &
            "  if(typeof(DrawToolStrip)!='undefined') {DrawToolStrip();}" & vbCrLf &
            "  if(typeof(DrawLibStrip)!='undefined') {DrawLibStrip();}" & vbCrLf &
            "  if(typeof(DrawSheet)!='undefined') {DrawSheet();}" & vbCrLf &
            "}" & vbCrLf

            ' Writes the current pan and zoom into the current sheet as x, y and z, which Init
            ' reads back. Wheel zoom, mouse pan and zoom, and resetView call it, so each sheet
            ' keeps its own view.
            s &= "function saveOriginZoom()" & vbCrLf &
            "{ Sheet[curSheet].x=Origin.x;" & vbCrLf &
            "  Sheet[curSheet].y=Origin.y;" & vbCrLf &
            "  Sheet[curSheet].z=Zoom;" & vbCrLf &
            "}" & vbCrLf

            ' Fits the whole sheet into the canvas with a 10 px margin on each side, then centres
            ' it. Zoom is the smaller of the two fit ratios. On a 1505 by 800 canvas, s1 =
            ' 1485/1485 = 1 and s2 = 780/1050 ≈ 0.743, so Zoom ≈ 0.743. Origin is in sheet units,
            ' so the horizontal offset is (1505/0.743 - 1485)/2 ≈ 270.5 and the vertical offset is
            ' about 13.5. The snapshots are updated as well, so the next drag starts from this
            ' view instead of jumping back.
            s &= "function resetView()" & vbCrLf &
            "{ var s1=(SheetCanvas.width-20)/SheetWidth;" & vbCrLf &
            "  var s2=(SheetCanvas.height-20)/SheetHeight;" & vbCrLf &
            "  Zoom=(s1<s2?s1:s2);" & vbCrLf &
            "  Origin.x=(SheetCanvas.width/Zoom-SheetWidth)/2;" & vbCrLf &
            "  Origin.y=(SheetCanvas.height/Zoom-SheetHeight)/2;" & vbCrLf &
            "  OriginOld.x=Origin.x;" & vbCrLf &
            "  OriginOld.y=Origin.y;" & vbCrLf &
            "  ZoomOld=Zoom;" & vbCrLf &
            "  saveOriginZoom();" & vbCrLf &
            "  DrawSheet();" & vbCrLf &
            "}" & vbCrLf

            ' Toggles the footer and resizes the canvas to match. The button shows '+' while the
            ' footer is visible and '-' while it is hidden. windowResize reads that same display
            ' state to decide whether to add the 155 px.
            s &= "function setSchematicSize()" & vbCrLf &
            "{ var btn=document.getElementById('btnSchematicSize');" & vbCrLf &
            "  var foo=document.getElementById('FooterDiv');" & vbCrLf &
            "  if(foo.style.display=='none')" & vbCrLf &
            "    {foo.style.display='inline';" & vbCrLf &
            "     btn.innerHTML='+';" & vbCrLf &
            "    }" & vbCrLf &
            "  else" & vbCrLf &
            "    {foo.style.display='none';" & vbCrLf &
            "     btn.innerHTML='-';" & vbCrLf &
            "    }" & vbCrLf &
            "  windowResize();" & vbCrLf &
            "}" & vbCrLf

            ' Snaps a sheet coordinate to the nearest multiple of Grid (10). Math.round rounds
            ' halves upward, so 14 gives 10, 15 gives 20, and -15 gives -10.
            s &= "function toGrid(pos)" & vbCrLf &
            "{ return Math.round(pos/Grid)*Grid;" & vbCrLf &
            "}" & vbCrLf

            ' Converts a canvas pixel point to sheet units by inverting (p+Origin)*Zoom. With Zoom
            ' 2 and Origin.x 50, pixel x 300 maps to 300/2 - 50 = 100.
            s &= "function getPointZoom(pt)" & vbCrLf &
            "{ return {x:pt.x/Zoom-Origin.x,y:pt.y/Zoom-Origin.y};" & vbCrLf &
            "}" & vbCrLf

            ' When a key is released while a mouse button is held, the drag is re-anchored: the
            ' current pointer becomes the down position and the current view becomes the snapshot.
            ' SheetCanvasMouseMove computes pan and zoom from these anchors, so releasing Ctrl
            ' mid-drag switches between zooming and panning without the view jumping. ZoomCenter
            ' is the sheet point under the pointer, the point that stays fixed while zooming.
            s &= "function SheetOnKeyUp(e)" & vbCrLf &
            "{ if(mouseButtons>0)" & vbCrLf &
            "    {mouseDownPosNoZoom.x=mouseMovePosNoZoom.x;" & vbCrLf &
            "     mouseDownPosNoZoom.y=mouseMovePosNoZoom.y;" & vbCrLf &
            "     OriginOld.x=Origin.x;" & vbCrLf &
            "     OriginOld.y=Origin.y;" & vbCrLf &
            "     ZoomOld=Zoom;" & vbCrLf &
            "     ZoomCenter.x=mouseDownPosNoZoom.x/Zoom-Origin.x;" & vbCrLf &
            "     ZoomCenter.y=mouseDownPosNoZoom.y/Zoom-Origin.y;" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf

            ' Keyboard handler. It does nothing while PropDiv is set, and it re-anchors a running
            ' drag the same way SheetOnKeyUp does. With no active or group-selected object, keys
            ' act on the view. Arrows shift Origin by 50 sheet units, and +/- (codes 107/187 and
            ' 109/189) scale Zoom by 1.1 or 0.9 about the canvas top-left. Backspace drops the
            ' last corner of a wire in progress while more than three points remain, and Escape
            ' clears the clipboards and the wire. Otherwise keys edit the active object or group.
            ' Ctrl+V, P, F4 and 0 work in both states.
            s &= "function SheetOnKeyDown(e)" & vbCrLf &
            "{ if(PropDiv!=null) {return;}" & vbCrLf &
            "  if(mouseButtons>0)" & vbCrLf &
            "    { mouseDownPosNoZoom.x=mouseMovePosNoZoom.x;" & vbCrLf &
            "      mouseDownPosNoZoom.y=mouseMovePosNoZoom.y;" & vbCrLf &
            "      OriginOld.x=Origin.x;" & vbCrLf &
            "      OriginOld.y=Origin.y;" & vbCrLf &
            "      ZoomOld=Zoom;" & vbCrLf &
            "      ZoomCenter.x=mouseDownPosNoZoom.x/Zoom-Origin.x;" & vbCrLf &
            "      ZoomCenter.y=mouseDownPosNoZoom.y/Zoom-Origin.y;" & vbCrLf &
            "	  }" & vbCrLf &
            "  var isObjSelected=(activeComp>=0 || activeWire>=0 || activeBox>=0 || activeString>=0);" & vbCrLf &
            "  var isGroupSelected=(selectedComp.length>0 || selectedWire.length>0 || selectedTextBox.length>0 || selectedString.length>0);" & vbCrLf &
            "  if(!isObjSelected && !isGroupSelected)" & vbCrLf &
            "    {switch(e.keyCode)" & vbCrLf &
            "        {case 8: //Backspace" & vbCrLf &
            "           e.preventDefault();" & vbCrLf &
            "           if(newWire!=null)" & vbCrLf &
            "             {if(newWire.points.length>3)" & vbCrLf &
            "                {newWire.points.pop();" & vbCrLf &
            "                 newWire.dir=!newWire.dir;" & vbCrLf &
            "                }" & vbCrLf &
            "             }" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 37: //left" & vbCrLf &
            "           Origin.x+=50;break;" & vbCrLf &
            "         case 38: //up" & vbCrLf &
            "           Origin.y+=50;break;" & vbCrLf &
            "         case 39: //right" & vbCrLf &
            "           Origin.x-=50;break;" & vbCrLf &
            "         case 40: //down" & vbCrLf &
            "           Origin.y-=50;break;" & vbCrLf &
            "         case 107:" & vbCrLf &
            "         case 187: //+" & vbCrLf &
            "           Zoom*=1.1;break;" & vbCrLf &
            "         case 109:" & vbCrLf &
            "         case 189: //-" & vbCrLf &
            "           Zoom*=0.9;break;" & vbCrLf &
            "         case 32: //space" & vbCrLf &
            "           if(newWire!=null)" & vbCrLf &
            "             {newWire.dir=!newWire.dir;" & vbCrLf &
            "              toggleNewWireDir();" & vbCrLf &
            "             }" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 27: //escape" & vbCrLf &
            "           clipBoardComp=null;" & vbCrLf &
            "           clipBoardBox=null;" & vbCrLf &
            "           clipBoardString=null;" & vbCrLf &
            "           if(newWire!=null)" & vbCrLf &
            "             {newWire=null;}" & vbCrLf &
            "           break;" & vbCrLf &
            "        }" & vbCrLf &
            "    }" & vbCrLf &
            "  else" & vbCrLf &
            "    {switch(e.keyCode)" & vbCrLf &
            "        {case 16: //shift" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 37: //left" & vbCrLf &
            "         case 38: //up" & vbCrLf &
            "         case 39: //right" & vbCrLf &
            "         case 40: //down" & vbCrLf &
            "           var dx=0,dy=0;" & vbCrLf &
            "           if(e.keyCode==37) {dx=-Grid;}" & vbCrLf &
            "           if(e.keyCode==39) {dx=Grid;}" & vbCrLf &
            "           if(e.keyCode==38) {dy=-Grid;}" & vbCrLf &
            "           if(e.keyCode==40) {dy=Grid;}" & vbCrLf &
            "           if(activeComp>=0)" & vbCrLf &
            "             {var comp=Sheet[curSheet].Component[activeComp];" & vbCrLf &
            "              comp.x+=dx;" & vbCrLf &
            "              comp.y+=dy;" & vbCrLf &
            "              comp.xprev=comp.x;" & vbCrLf &
            "              comp.yprev=comp.y;" & vbCrLf &
            "              pushComponents(activeComp);" & vbCrLf &
            "              updateGraphics(comp);" & vbCrLf &
            "              moveConnectedWires(comp);" & vbCrLf &
            "             }" & vbCrLf &
            "           else if(activeBox>=0)" & vbCrLf &
            "             {var txtBox=Sheet[curSheet].TextBox[activeBox];" & vbCrLf &
            "              txtBox.x+=dx;" & vbCrLf &
            "              txtBox.y+=dy;" & vbCrLf &
            "              txtBox.xprev=txtBox.x;" & vbCrLf &
            "              txtBox.yprev=txtBox.y;" & vbCrLf &
            "             }" & vbCrLf &
            "           else if(activeString>=0)" & vbCrLf &
            "             {var txtStr=Sheet[curSheet].TextString[activeString];" & vbCrLf &
            "              txtStr.x+=dx;" & vbCrLf &
            "              txtStr.y+=dy;" & vbCrLf &
            "              txtStr.xprev=txtStr.x;" & vbCrLf &
            "              txtStr.yprev=txtStr.y;" & vbCrLf &
            "             }" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 13: //return" & vbCrLf &
            "             if(activeComp>=0) " & vbCrLf &
            "               {if(Sheet[curSheet].Component[activeComp].typ=='Zeit') " & vbCrLf &
            "                  {showPropertyTime();return;}" & vbCrLf &
            "                else" & vbCrLf &
            "                  {showPropertyComp();return;}" & vbCrLf &
            "               }" & vbCrLf &
            "             if(activeBox>=0) {showPropertyBox();return;}" & vbCrLf &
            "             if(activeString>=0) {showPropertyString();return;}" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 32: //space" & vbCrLf &
            "           if(activeComp>=0)" & vbCrLf &
            "             {var comp=Sheet[curSheet].Component[activeComp];" & vbCrLf &
            "              if(comp.typ=='Kontakt' || comp.typ=='Taster')" & vbCrLf &
            "                {comp.outport.value=Math.abs(comp.outport.value-1);" & vbCrLf &
            "                 compOutChanged(comp);" & vbCrLf &
            "                }" & vbCrLf &
            "             }" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 27: //escape" & vbCrLf &
            "           if(activeComp>=0)" & vbCrLf &
            "             {var comp=Sheet[curSheet].Component[activeComp];" & vbCrLf &
            "              comp.x=comp.xprev;" & vbCrLf &
            "              comp.y=comp.yprev;" & vbCrLf &
            "              comp=updateGraphics(comp);" & vbCrLf &
            "              moveConnectedWires(comp);" & vbCrLf &
            "              pushComponents(activeComp);" & vbCrLf &
            "              activeComp=-1;" & vbCrLf &
            "             }" & vbCrLf &
            "           else if(activeWire>=0)" & vbCrLf &
            "             {var wire=Sheet[curSheet].Wire[activeWire];" & vbCrLf &
            "              wire.points[activeSegment].x=wire.points[activeSegment].xprev;" & vbCrLf &
            "              wire.points[activeSegment].y=wire.points[activeSegment].yprev;" & vbCrLf &
            "              wire.points[activeSegment+1].x=wire.points[activeSegment+1].xprev;" & vbCrLf &
            "              wire.points[activeSegment+1].y=wire.points[activeSegment+1].yprev;" & vbCrLf &
            "              activeWire=-1;" & vbCrLf &
            "              activeSegment=-1;" & vbCrLf &
            "             }" & vbCrLf &
            "           else if(activeBox>=0)" & vbCrLf &
            "             {var txtBox=Sheet[curSheet].TextBox[activeBox];" & vbCrLf &
            "              txtBox.x=txtBox.xprev;" & vbCrLf &
            "              txtBox.y=txtBox.yprev;" & vbCrLf &
            "              activeBox=-1;" & vbCrLf &
            "             }" & vbCrLf &
            "           else if(activeString>=0)" & vbCrLf &
            "             {var txtStr=Sheet[curSheet].TextString[activeString];" & vbCrLf &
            "              txtStr.x=txtStr.xprev;" & vbCrLf &
            "              txtStr.y=txtStr.yprev;" & vbCrLf &
            "              activeString=-1;" & vbCrLf &
            "             }" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 65: //a" & vbCrLf &
            "           if(activeComp>=0)" & vbCrLf &
            "             {var comp=Sheet[curSheet].Component[activeComp];" & vbCrLf &
            "              comp.enabled=!comp.enabled;" & vbCrLf &
            "              if(!comp.enabled && !comp.outport.value==0) {comp.outport.value=0;compOutChanged(comp);}" & vbCrLf &
            "             }" & vbCrLf &
            "           for(var i=0;i<selectedComp.length;i++)" & vbCrLf &
            "              {var comp=selectedComp[i];" & vbCrLf &
            "               comp.enabled=!comp.enabled;" & vbCrLf &
            "              }" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 67: //c" & vbCrLf &
            "           if(e.ctrlKey)" & vbCrLf &
            "             {if(activeComp>=0)" & vbCrLf &
            "               {var comp=Sheet[curSheet].Component[activeComp];" & vbCrLf &
            "                clipBoardComp={x:mouseMovePosNoZoom.x,y:mouseMovePosNoZoom.y,typ:comp.typ,inport:comp.inport.length,outValue:0,mirror:comp.mirror,aktor:comp.aktor,sensor:comp.sensor,enabled:comp.enabled}" & vbCrLf &
            "                clipBoardComp.outport={x:0,y:0,value:comp.outValue,name:'',signalTyp:comp.outport.signalTyp};" & vbCrLf &
            "	              clipBoardComp.inport=createInportArray(comp.typ,comp.inport.length);" & vbCrLf &
            "	              clipBoardComp.id=getFreeCompId();" & vbCrLf &
            "                clipBoardComp.xprev=clipBoardComp.x;" & vbCrLf &
            "                clipBoardComp.yprev=clipBoardComp.y;" & vbCrLf &
            "                clipBoardComp=setCompDefaultPar(curSheet,clipBoardComp);" & vbCrLf &
            "                clipBoardString=null;" & vbCrLf &
            "                clipBoardBox=null;" & vbCrLf &
            "               }" & vbCrLf &
            "              if(activeString>=0)" & vbCrLf &
            "               {var txt=Sheet[curSheet].TextString[activeString];" & vbCrLf &
            "                clipBoardString={text:txt.text,x:mouseMovePosNoZoom.x,y:mouseMovePosNoZoom.y,font:txt.font,fontSize:txt.fontSize,fontStyle:txt.fontStyle,foreColor:txt.foreColor,backColor:txt.backColor}" & vbCrLf &
            "                clipBoardComp=null;" & vbCrLf &
            "                clipBoardBox=null;" & vbCrLf &
            "               }" & vbCrLf &
            "              if(activeBox>=0)" & vbCrLf &
            "               {var tb=Sheet[curSheet].TextBox[activeBox];" & vbCrLf &
            "                clipBoardBox={title:tb.title,x:mouseMovePosNoZoom.x,y:mouseMovePosNoZoom.y,w:tb.w,h:tb.h,wprev:tb.w,hprev:tb.h,foreColor:tb.foreColor,backColor:tb.backColor}" & vbCrLf &
            "                clipBoardComp=null;" & vbCrLf &
            "                clipBoardString=null;" & vbCrLf &
            "               }" & vbCrLf &
            "              DrawToolStrip();" & vbCrLf &
            "             }" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 88: //x" & vbCrLf &
            "           if(e.ctrlKey && activeComp>=0)" & vbCrLf &
            "             {var comp=Sheet[curSheet].Component[activeComp];" & vbCrLf &
            "              clipBoardComp={x:mouseMovePosNoZoom.x,y:mouseMovePosNoZoom.y,typ:comp.typ,inport:comp.inport.length,outValue:0,mirror:comp.mirror,aktor:comp.aktor,sensor:comp.sensor,enabled:comp.enabled}" & vbCrLf &
            "              clipBoardComp.outport={x:0,y:0,value:comp.outValue,name:'',signalTyp:comp.outport.signalTyp};" & vbCrLf &
            "	            clipBoardComp.inport=createInportArray(comp.typ,comp.inport.length);" & vbCrLf &
            "	            clipBoardComp.id=getFreeCompId();" & vbCrLf &
            "              clipBoardComp.xprev=clipBoardComp.x;" & vbCrLf &
            "              clipBoardComp.yprev=clipBoardComp.y;" & vbCrLf &
            "              clipBoardComp=setCompDefaultPar(curSheet,clipBoardComp);" & vbCrLf &
            "              removeComponent(comp.id);" & vbCrLf &
            "              DrawToolStrip();" & vbCrLf &
            "             }" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 107:" & vbCrLf &
            "         case 187: //+" & vbCrLf &
            "         case 109:" & vbCrLf &
            "         case 189: //-" & vbCrLf &
            "           if(activeComp>=0)" & vbCrLf &
            "             {var d=(e.keyCode==107||e.keyCode==187?1:-1);" & vbCrLf &
            "              var comp=Sheet[curSheet].Component[activeComp];" & vbCrLf &
            "              switch(comp.typ)" & vbCrLf &
            "                 {case 'Und':" & vbCrLf &
            "                  case 'Oder':" & vbCrLf &
            "                  case 'XOder':" & vbCrLf &
            "                  case 'Addier':" & vbCrLf &
            "                  case 'Merker':" & vbCrLf &
            "                  case 'Multiplexer':" & vbCrLf &
            "                     comp=setCompInportCount(comp,comp.inport.length+d);" & vbCrLf &
            "                     break;" & vbCrLf &
            "                  case 'Wert':" & vbCrLf &
            "                    comp.outport.value=parseFloat(comp.outport.value)+parseFloat(d);" & vbCrLf &
            "                    compOutChanged(comp);" & vbCrLf &
            "                    break;" & vbCrLf &
            "                 }" & vbCrLf &
            "              moveConnectedWires(comp);" & vbCrLf &
            "             }" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 77: //m" & vbCrLf &
            "           if(activeComp>=0)" & vbCrLf &
            "             {var comp=Sheet[curSheet].Component[activeComp];" & vbCrLf &
            "              comp.mirror=!comp.mirror;" & vbCrLf &
            "              updateGraphics(comp);" & vbCrLf &
            "              moveConnectedWires(comp);" & vbCrLf &
            "             }" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 46: //del" & vbCrLf &
            "           if(activeComp>=0) {removeComponent(Sheet[curSheet].Component[activeComp].id);}" & vbCrLf &
            "           else if(activeWire>=0) {removeWire(Sheet[curSheet].Wire[activeWire].id);}" & vbCrLf &
            "           else if(activeString>=0) {Sheet[curSheet].TextString.splice(activeString,1);activeString=-1;}" & vbCrLf &
            "           else if(activeBox>=0) {Sheet[curSheet].TextBox.splice(activeBox,1);activeBox=-1;}" & vbCrLf &
            "           for(var i=0;i<selectedComp.length;i++)" & vbCrLf &
            "              {removeComponent(selectedComp[i].id);}" & vbCrLf &
            "           for(var i=0;i<selectedWire.length;i++)" & vbCrLf &
            "              {removeWire(selectedWire[i].id);}" & vbCrLf &
            "           for(var i=Sheet[curSheet].TextBox.length-1;i>=0;i--)" & vbCrLf &
            "              {if(Sheet[curSheet].TextBox[i].selected)" & vbCrLf &
            "                 {Sheet[curSheet].TextBox.splice(i,1);}" & vbCrLf &
            "              }" & vbCrLf &
            "           for(var i=Sheet[curSheet].TextString.length-1;i>=0;i--)" & vbCrLf &
            "              {if(Sheet[curSheet].TextString[i].selected)" & vbCrLf &
            "                 {Sheet[curSheet].TextString.splice(i,1);}" & vbCrLf &
            "              }" & vbCrLf &
            "           break;" & vbCrLf &
            "        }" & vbCrLf &
            "    }" & vbCrLf &
            "    switch(e.keyCode)" & vbCrLf &
            "        {case 86: //v" & vbCrLf &
            "           if(e.ctrlKey)" & vbCrLf &
            "             {if(clipBoardComp!=null) {pasteComp();}" & vbCrLf &
            "              if(clipBoardString!=null) {pasteString();}" & vbCrLf &
            "              if(clipBoardBox!=null) {pasteBox();}" & vbCrLf &
            "             }" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 80: //P Push-Mode" & vbCrLf &
            "           togglePushMode();" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 115: //F4 ID ein/aus" & vbCrLf &
            "           showID=!showID;DrawSheet();" & vbCrLf &
            "           break;" & vbCrLf &
            "         case 48: //0 Zoom=0" & vbCrLf &
            "           resetView();" & vbCrLf &
            "           break;" & vbCrLf &
            "        }" & vbCrLf &
            "  OriginOld.x=Origin.x;" & vbCrLf &
            "  OriginOld.y=Origin.y;" & vbCrLf &
            "  ZoomOld=Zoom;" & vbCrLf &
            "  DrawSheet();" & vbCrLf &
            "}" & vbCrLf

            ' Ends every gesture. Paste modes stop, and autoConnectComp joins any pin of the
            ' active component that now sits on another pin. The present positions of all
            ' components and wire points, the active box and string, and the group members are
            ' copied into xprev/yprev, so Escape and the next drag start from here. If a rubber
            ' band was open, the objects flagged by selectObjectsInBox are collected into the
            ' selected arrays. When exactly one component was collected, it also becomes
            ' activeComp, so single-object keys apply to it.
            s &= "function SheetCanvasMouseUp(e)" & vbCrLf &
            "{ mouseButtons=0;" & vbCrLf &
            "  OriginOld.x=Origin.x;" & vbCrLf &
            "  OriginOld.y=Origin.y;" & vbCrLf &
            "  ZoomOld=Zoom;" & vbCrLf &
            "  compPasteMode=false;" & vbCrLf &
            "  stringPasteMode=false;" & vbCrLf &
            "  boxPasteMode=false;" & vbCrLf &
            "  autoConnectComp();" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].Component.length;i++)" & vbCrLf &
            "     {var comp=Sheet[curSheet].Component[i];" & vbCrLf &
            "      comp.xprev=comp.x;" & vbCrLf &
            "      comp.yprev=comp.y;" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].Wire.length;i++)" & vbCrLf &
            "    {var points=Sheet[curSheet].Wire[i].points;" & vbCrLf &
            "     for(var p=0;p<points.length;p++)" & vbCrLf &
            "        {points[p].xprev=points[p].x;" & vbCrLf &
            "         points[p].yprev=points[p].y;" & vbCrLf &
            "        }" & vbCrLf &
            "    }" & vbCrLf &
            "  if(activeBox>=0)" & vbCrLf &
            "    {var tb=Sheet[curSheet].TextBox[activeBox];" & vbCrLf &
            "     tb.xprev=tb.x;" & vbCrLf &
            "     tb.yprev=tb.y;" & vbCrLf &
            "    }" & vbCrLf &
            "  if(activeString>=0)" & vbCrLf &
            "    {var s=Sheet[curSheet].TextString[activeString];" & vbCrLf &
            "     s.xprev=s.x;" & vbCrLf &
            "     s.yprev=s.y;" & vbCrLf &
            "    }" & vbCrLf &
            "  for(var i=0;i<selectedWire.length;i++)" & vbCrLf &
            "     {var points=selectedWire[i].points;" & vbCrLf &
            "      for(var p=0;p<points.length;p++)" & vbCrLf &
            "         {points[p].xprev=points[p].x;" & vbCrLf &
            "          points[p].yprev=points[p].y;" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var i=0;i<selectedTextBox.length;i++)" & vbCrLf &
            "     {var tb=selectedTextBox[i];" & vbCrLf &
            "      tb.xprev=tb.x;" & vbCrLf &
            "      tb.yprev=tb.y;" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var i=0;i<selectedString.length;i++)" & vbCrLf &
            "     {var s=selectedString[i];" & vbCrLf &
            "      s.xprev=s.x;" & vbCrLf &
            "      s.yprev=s.y;" & vbCrLf &
            "     }" & vbCrLf &
            "  if(selectingBox.activ)" & vbCrLf &
            "    {var index=0;" & vbCrLf &
            "     for(var i=0;i<Sheet[curSheet].Component.length;i++)" & vbCrLf &
            "        {var comp=Sheet[curSheet].Component[i];" & vbCrLf &
            "         if(comp.selected) {index=i;selectedComp[selectedComp.length]=comp;}" & vbCrLf &
            "        }" & vbCrLf &
            "     if(selectedComp.length==1) {activeComp=index;}" & vbCrLf &
            "     for(var i=0;i<Sheet[curSheet].Wire.length;i++)" & vbCrLf &
            "        {var wire=Sheet[curSheet].Wire[i];" & vbCrLf &
            "         if(wire.selected) {selectedWire[selectedWire.length]=wire;}" & vbCrLf &
            "        }" & vbCrLf &
            "     for(var i=0;i<Sheet[curSheet].TextBox.length;i++)" & vbCrLf &
            "        {var tb=Sheet[curSheet].TextBox[i];" & vbCrLf &
            "         if(tb.selected) {selectedTextBox[selectedTextBox.length]=tb;}" & vbCrLf &
            "        }" & vbCrLf &
            "     for(var i=0;i<Sheet[curSheet].TextString.length;i++)" & vbCrLf &
            "        {var s=Sheet[curSheet].TextString[i];" & vbCrLf &
            "         if(s.selected) {selectedString[selectedString.length]=s;}" & vbCrLf &
            "        }" & vbCrLf &
            "     selectingBox.activ=false;" & vbCrLf &
            "    }" & vbCrLf &
            "  DrawToolStrip();" & vbCrLf &
            "  DrawSheet();" & vbCrLf &
            "}" & vbCrLf

            ' Handles a press or touch start; ZoomCenter uses OriginOld, which equals Origin
            ' outside a drag. A left press, or any touch, clears active indices and selection
            ' flags, hit-tests every object type, then acts by priority. Empty space starts a
            ' rubber band when no wire is in progress. A group of more than one object is
            ' re-flagged for dragging. A wire in progress gains a corner, or is finished on a pin
            ' other than its start, taking that pin's net id if it has one. Otherwise a text
            ' string, component, pin (starting a three-point wire), wire or text box becomes
            ' active.
            s &= "function SheetCanvasMouseDown(e)" & vbCrLf &
            "{ mouseDownPosNoZoom=getMousePos(SheetCanvas,e);" & vbCrLf &
            "  mouseDownPos=getPointZoom(mouseDownPosNoZoom);" & vbCrLf &
            "  mouseButtons=e.buttons;" & vbCrLf &
            "  ZoomCenter.x=mouseDownPosNoZoom.x/Zoom-OriginOld.x;" & vbCrLf &
            "  ZoomCenter.y=mouseDownPosNoZoom.y/Zoom-OriginOld.y;" & vbCrLf &
            "  e.preventDefault();" & vbCrLf &
            "  hidePropertyDiv();" & vbCrLf &
            "  if(mouseButtons==1 || isMobil()) //linke Maustaste" & vbCrLf &
            "    {activeComp=-1;" & vbCrLf &
            "     activeWire=-1;" & vbCrLf &
            "     activeSegment=-1;" & vbCrLf &
            "     activeBox=-1;" & vbCrLf &
            "     activeString=-1;" & vbCrLf &
            "     selectAllComps(false);" & vbCrLf &
            "     selectAllWires(false);" & vbCrLf &
            "     selectAllTxtBoxs(false);" & vbCrLf &
            "     selectAllTxtStrings(false);" & vbCrLf &
            "     var comp=getComp4Pos(mouseDownPosNoZoom);" & vbCrLf &
            "     var compPin=getPin4Pos(mouseDownPosNoZoom);" & vbCrLf &
            "     var wire=getWire4Pos(mouseDownPosNoZoom);" & vbCrLf &
            "     var txtBox=getTxtBox4Pos(mouseDownPosNoZoom);" & vbCrLf &
            "     var txtString=getTxtString4Pos(mouseDownPosNoZoom);" & vbCrLf &
            "     noObjSelected=(comp==null && compPin==null && wire==null && txtBox==null && txtString==null);" & vbCrLf &
            "     if(noObjSelected && newWire==null)" & vbCrLf &
            "       {selectingBox={activ:true,x1:mouseDownPos.x,y1:mouseDownPos.y,x2:mouseDownPos.x,y2:mouseDownPos.y};" & vbCrLf &
            "        resetSelectedArrays();" & vbCrLf &
            "        DrawSheet();" & vbCrLf &
            "        return;" & vbCrLf &
            "       }" & vbCrLf &
            "     if(selectedComp.length+selectedWire.length+selectedTextBox.length+selectedString.length >1)" & vbCrLf &
            "       {reSelectSelectedObjects();" & vbCrLf &
            "        DrawSheet();" & vbCrLf &
            "        return;" & vbCrLf &
            "       }" & vbCrLf &
            "     if(newWire!=null)" & vbCrLf &
            "       {var p=newWire.points.length;" & vbCrLf &
            "        if(isMobil())" & vbCrLf &
            "          {if(newWire.dir)" & vbCrLf &
            "             {newWire.points[p]={x:toGrid(mouseDownPos.x),y:newWire.points[p-1].y};" & vbCrLf &
            "              newWire.points[p+1]={x:newWire.points[p].x,y:toGrid(mouseDownPos.y)};" & vbCrLf &
            "             }" & vbCrLf &
            "           else" & vbCrLf &
            "             {newWire.points[p]={x:newWire.points[p-1].x,y:toGrid(mouseDownPos.y)};" & vbCrLf &
            "              newWire.points[p+1]={x:toGrid(mouseDownPos.x),y:newWire.points[p].y};" & vbCrLf &
            "             }" & vbCrLf &
            "          }" & vbCrLf &
            "        else" & vbCrLf &
            "          {newWire.points[p]={x:newWire.points[p-1].x,y:newWire.points[p-1].y};" & vbCrLf &
            "          }" & vbCrLf &
            "        newWire.dir=!newWire.dir;" & vbCrLf &
            "        if(compPin!=null)" & vbCrLf &
            "          {var comp=compPin.comp;" & vbCrLf &
            "           var pin=compPin.pin;" & vbCrLf &
            "           if(pin.id>0) //mit vorhandenem Netz verbinden" & vbCrLf &
            "             {newWire.id=pin.id;" & vbCrLf &
            "              var startComp=getComp4Id(newWire.start.comp);" & vbCrLf &
            "              var startPin=newWire.start.pin;" & vbCrLf &
            "              if(startPin<0)" & vbCrLf &
            "                {startComp.outport.id=newWire.id;}" & vbCrLf &
            "              else" & vbCrLf &
            "                {startComp.inport[startPin].id=newWire.id;}" & vbCrLf &
            "             }" & vbCrLf &
            "           else" & vbCrLf &
            "             {pin.id=newWire.id;}" & vbCrLf &
            "           var pinId=compPin.pinId;" & vbCrLf &
            "           if(newWire.start.comp!=comp.id || newWire.start.pin!=pinId)" & vbCrLf &
            "             {newWire.end.comp=comp.id;" & vbCrLf &
            "              newWire.end.pin=pinId;" & vbCrLf &
            "              var cmp;" & vbCrLf &
            "              if(newWire.start.pin==-1) {cmp=getComp4Id(newWire.start.comp);}" & vbCrLf &
            "              else if(newWire.end.pin==-1) {cmp=getComp4Id(newWire.end.comp);}" & vbCrLf &
            "              if(cmp!=null) " & vbCrLf &
            "                {newWire.value=cmp.outport.value;" & vbCrLf &
            "                 newWire.signalTyp |= cmp.outport.signalTyp;" & vbCrLf &
            "                 wireValueChanged(newWire);" & vbCrLf &
            "                }  " & vbCrLf &
            "              Sheet[curSheet].Wire[Sheet[curSheet].Wire.length]=newWire;" & vbCrLf &
            "              newWire=null; " & vbCrLf &
            "             }" & vbCrLf &
            "          }" & vbCrLf &
            "        DrawSheet();" & vbCrLf &
            "        return;" & vbCrLf &
            "       }" & vbCrLf &
            "     if(txtString!=null)" & vbCrLf &
            "       {txtString.selected=true;" & vbCrLf &
            "        txtString.xprev=txtString.x;" & vbCrLf &
            "        txtString.yprev=txtString.y;" & vbCrLf &
            "        DrawSheet();" & vbCrLf &
            "        return;" & vbCrLf &
            "       }" & vbCrLf &
            "     if(comp!=null)" & vbCrLf &
            "       {comp.selected=true;" & vbCrLf &
            "        comp.xprev=comp.x;" & vbCrLf &
            "        comp.yprev=comp.y;" & vbCrLf &
            "	      activeComp=getSelectedComp(curSheet,comp.id);" & vbCrLf &
            "        DrawSheet();" & vbCrLf &
            "        return;" & vbCrLf &
            "       }" & vbCrLf &
            "     if(compPin!=null)" & vbCrLf &
            "       {var comp=compPin.comp;" & vbCrLf &
            "        var netId=compPin.pin.id;" & vbCrLf &
            "        if(netId<0) {netId=getFreeWireId();}" & vbCrLf &
            "        var pin=compPin.pin;" & vbCrLf &
            "        var pinId=compPin.pinId;" & vbCrLf &
            "        pin.id=netId;" & vbCrLf &
            "        newWire={start:{comp:comp.id,pin:pinId},end:{comp:-1,pin:-2}," & vbCrLf &
            "                 selected:false,value:0,signalTyp:comp.outport.signalTyp,id:netId,dir:false," & vbCrLf &
            "                 points:createWirePointArray(pin,3)};" & vbCrLf &
            "        return;" & vbCrLf &
            "       }" & vbCrLf &
            "     if(wire!=null)" & vbCrLf &
            "       {wire.selected=true;" & vbCrLf &
            "        DrawSheet();" & vbCrLf &
            "        return;" & vbCrLf &
            "       }" & vbCrLf &
            "     if(txtBox!=null)" & vbCrLf &
            "       {txtBox.selected=true;" & vbCrLf &
            "        activeBox=getSelectedTextBox();" & vbCrLf &
            "        txtBox.xprev=txtBox.x;" & vbCrLf &
            "        txtBox.yprev=txtBox.y;" & vbCrLf &
            "        txtBox.wprev=txtBox.w;" & vbCrLf &
            "        txtBox.hprev=txtBox.h;" & vbCrLf &
            "        DrawSheet();" & vbCrLf &
            "        return;" & vbCrLf &
            "       }" & vbCrLf &
            "    }" & vbCrLf &
            "  DrawSheet();" & vbCrLf &
            "}" & vbCrLf

            ' Handles pointer movement. A right drag, or a touch that hit nothing, pans by the
            ' pixel distance divided by Zoom. With Ctrl it zooms instead: Zoom = ZoomOld*(1 +
            ' dy/300), so dragging 150 px upward from Zoom 1 gives 1.5, and Origin keeps
            ' ZoomCenter under the pointer. A left drag moves the band, the group, or the active
            ' object from xprev/yprev by the snapped offset. A wire segment moves only across its
            ' direction, and an end segment first gains a copy of its end point so the pin end
            ' stays put. Without a button, hover feedback updates.
            s &= "function SheetCanvasMouseMove(e)" & vbCrLf &
            "{ mouseMovePosNoZoom=getMousePos(SheetCanvas,e);" & vbCrLf &
            "  mouseMovePos=getPointZoom(mouseMovePosNoZoom);" & vbCrLf &
            "  mouseButtons=e.buttons;" & vbCrLf &
            "  if(isMobil()){e.preventDefault();}" & vbCrLf &
            "  if(mouseButtons==2 || (isMobil() && noObjSelected)) //rechte Maustaste" & vbCrLf &
            "    {if(e.ctrlKey) //Zoomen" & vbCrLf &
            "       {Zoom=ZoomOld+(mouseDownPosNoZoom.y-mouseMovePosNoZoom.y)/300*ZoomOld;" & vbCrLf &
            "        Origin.x=((ZoomCenter.x+OriginOld.x)*ZoomOld/Zoom)-ZoomCenter.x;" & vbCrLf &
            "        Origin.y=((ZoomCenter.y+OriginOld.y)*ZoomOld/Zoom)-ZoomCenter.y;" & vbCrLf &
            "       }" & vbCrLf &
            "     else //Bildausschnitt bewegen" & vbCrLf &
            "       {Origin.x=OriginOld.x+(mouseMovePosNoZoom.x-mouseDownPosNoZoom.x)/Zoom;" & vbCrLf &
            "        Origin.y=OriginOld.y+(mouseMovePosNoZoom.y-mouseDownPosNoZoom.y)/Zoom;" & vbCrLf &
            "       }" & vbCrLf &
            "     DrawSheet();" & vbCrLf &
            "     saveOriginZoom();" & vbCrLf &
            "    }" & vbCrLf &
            "  if(mouseButtons==1 && selectingBox.activ) //linke Maustaste" & vbCrLf &
            "    {selectingBox.x2=mouseMovePos.x;" & vbCrLf &
            "     selectingBox.y2=mouseMovePos.y;" & vbCrLf &
            "     selectObjectsInBox();" & vbCrLf &
            "     DrawSheet();" & vbCrLf &
            "     return;" & vbCrLf &
            "    }" & vbCrLf &
            "  if(mouseButtons==1 && selectedComp.length+selectedWire.length+selectedTextBox.length+selectedString.length >1)" & vbCrLf &
            "    {moveSelectedGroup();" & vbCrLf &
            "     DrawSheet();" & vbCrLf &
            "     return;" & vbCrLf &
            "    }" & vbCrLf &
            "  if(mouseButtons==1 || compPasteMode || stringPasteMode || boxPasteMode || isMobil()) //linke Maustaste" & vbCrLf &
            "    {var dx=mouseMovePos.x-mouseDownPos.x;" & vbCrLf &
            "     var dy=mouseMovePos.y-mouseDownPos.y;" & vbCrLf &
            "     if(activeComp>=0)" & vbCrLf &
            "       {var comp=Sheet[curSheet].Component[activeComp];" & vbCrLf &
            "        var x=toGrid(comp.xprev+dx);" & vbCrLf &
            "        var y=toGrid(comp.yprev+dy);" & vbCrLf &
            "        if(comp.x!=x || comp.y!=y)" & vbCrLf &
            "          {var newPos={x:x,y:y};" & vbCrLf &
            "           switch(pushCompMode)" & vbCrLf &
            "           { case eNone:" & vbCrLf &
            "                comp.x=newPos.x;" & vbCrLf &
            "                comp.y=newPos.y;" & vbCrLf &
            "                break;" & vbCrLf &
            "             case eWalkaround:" & vbCrLf &
            "                var newPos=verifyCompPos(activeComp,newPos);" & vbCrLf &
            "                comp.x=newPos.x;" & vbCrLf &
            "                comp.y=newPos.y;" & vbCrLf &
            "                break;" & vbCrLf &
            "             case ePush:" & vbCrLf &
            "             case eSpringback:" & vbCrLf &
            "                comp.x=x;" & vbCrLf &
            "                comp.y=y;" & vbCrLf &
            "                pushCompId=activeComp;" & vbCrLf &
            "                pushComponents(pushCompId);" & vbCrLf &
            "                break;" & vbCrLf &
            "           }" & vbCrLf &
            "           comp=updateGraphics(comp);" & vbCrLf &
            "           moveConnectedWires(comp);" & vbCrLf &
            "           DrawSheet();" & vbCrLf &
            "          }" & vbCrLf &
            "        return;" & vbCrLf &
            "       }" & vbCrLf &
            "     if(activeWire>=0 && activeSegment>=0)" & vbCrLf &
            "       {var points=Sheet[curSheet].Wire[activeWire].points;" & vbCrLf &
            "        if(activeSegment==0)" & vbCrLf &
            "           {points.splice(0,0,{x:points[0].x,y:points[0].y,xprev:points[0].x,yprev:points[0].y});" & vbCrLf &
            "            activeSegment++;}" & vbCrLf &
            "        if(activeSegment==points.length-2)" & vbCrLf &
            "           {var p=points.length-1;" & vbCrLf &
            "            points.splice(p,0,{x:points[p].x,y:points[p].y,xprev:points[p].x,yprev:points[p].y});}" & vbCrLf &
            "        var pt1=points[activeSegment];" & vbCrLf &
            "        var pt2=points[activeSegment+1];" & vbCrLf &
            "        if(pt1.x==pt2.x) //senkrecht" & vbCrLf &
            "          {var x=toGrid(pt1.xprev+dx);" & vbCrLf &
            "           if(pt1.x!=x) {pt1.x=x;pt2.x=x;DrawSheet();}" & vbCrLf &
            "          }" & vbCrLf &
            "        else if(pt1.y==pt2.y)//waagerecht" & vbCrLf &
            "          {var y=toGrid(pt1.yprev+dy);" & vbCrLf &
            "           if(pt1.y!=y) {pt1.y=y;pt2.y=y;DrawSheet();}" & vbCrLf &
            "          }" & vbCrLf &
            "        return;" & vbCrLf &
            "       }" & vbCrLf &
            "     if(activeBox>=0)" & vbCrLf &
            "       {var txtBox=Sheet[curSheet].TextBox[activeBox];" & vbCrLf &
            "        var x=txtBox.xprev;" & vbCrLf &
            "        var y=txtBox.yprev;" & vbCrLf &
            "        var w=txtBox.wprev;" & vbCrLf &
            "        var h=txtBox.hprev;" & vbCrLf &
            "        switch(activeBoxBorder)" & vbCrLf &
            "           {case 0:" & vbCrLf &
            "              x=toGrid(txtBox.xprev+dx);" & vbCrLf &
            "              y=toGrid(txtBox.yprev+dy);" & vbCrLf &
            "              break;" & vbCrLf &
            "            case 1:" & vbCrLf &
            "              w=toGrid(txtBox.wprev+dx);" & vbCrLf &
            "              break;" & vbCrLf &
            "            case 2:" & vbCrLf &
            "              h=toGrid(txtBox.hprev+dy);" & vbCrLf &
            "              break;" & vbCrLf &
            "            case 3:" & vbCrLf &
            "              x=toGrid(txtBox.xprev+dx);" & vbCrLf &
            "              w=toGrid(txtBox.wprev-dx);" & vbCrLf &
            "              break;" & vbCrLf &
            "           }" & vbCrLf &
            "        if(w<60) {w=60;}" & vbCrLf &
            "        if(h<40) {h=40;}" & vbCrLf &
            "        txtBox.x=x;" & vbCrLf &
            "        txtBox.y=y;" & vbCrLf &
            "        txtBox.w=w;" & vbCrLf &
            "        txtBox.h=h;" & vbCrLf &
            "        DrawSheet();" & vbCrLf &
            "        return;" & vbCrLf &
            "       }" & vbCrLf &
            "     if(activeString>=0)" & vbCrLf &
            "       {var txtString=Sheet[curSheet].TextString[activeString];" & vbCrLf &
            "        var x=txtString.xprev+dx;" & vbCrLf &
            "        var y=txtString.yprev+dy;" & vbCrLf &
            "        if(txtString.x!=x || txtString.y!=y)" & vbCrLf &
            "          {txtString.x=x;" & vbCrLf &
            "           txtString.y=y;" & vbCrLf &
            "           DrawSheet();" & vbCrLf &
            "          }" & vbCrLf &
            "        return;" & vbCrLf &
            "       }" & vbCrLf &
            "    }" & vbCrLf &
            "  if(newWire!=null)" & vbCrLf &
            "    { toggleNewWireDir();" & vbCrLf &
            "      DrawSheet();" & vbCrLf &
            "    }" & vbCrLf &
            "  SheetCanvas.style.cursor='default';" & vbCrLf &
            "  InfoTxt.innerHTML='';" & vbCrLf &
            "  var comp=getComp4Pos(mouseMovePosNoZoom);" & vbCrLf &
            "  if(comp!=null) " & vbCrLf &
            "    {SheetCanvas.style.cursor='move';" & vbCrLf &
            "     InfoTxt.innerHTML=getCompInfo(comp);" & vbCrLf &
            "     return;" & vbCrLf &
            "    }" & vbCrLf &
            "  var pin=getPin4Pos(mouseMovePosNoZoom);" & vbCrLf &
            "  if(pin!=null) {SheetCanvas.style.cursor='crosshair';return;}" & vbCrLf &
            "  SheetCtx.lineWidth=Zoom*10;" & vbCrLf &
            "  for(var w=0;w<Sheet[curSheet].Wire.length;w++)" & vbCrLf &
            "     {var wire=Sheet[curSheet].Wire[w];" & vbCrLf &
            "      for(var i=0;i<wire.points.length-1;i++)" & vbCrLf &
            "         {SheetCtx.beginPath();" & vbCrLf &
            "          if(SheetCtx.isPointInStroke)" & vbCrLf &
            "            {SheetCtx.moveTo((wire.points[i].x+Origin.x)*Zoom,(wire.points[i].y+Origin.y)*Zoom);" & vbCrLf &
            "             SheetCtx.lineTo((wire.points[i+1].x+Origin.x)*Zoom,(wire.points[i+1].y+Origin.y)*Zoom);" & vbCrLf &
            "             if(SheetCtx.isPointInStroke(mouseMovePosNoZoom.x,mouseMovePosNoZoom.y))" & vbCrLf &
            "               {if(wire.points[i].x==wire.points[i+1].x)" & vbCrLf &
            "                   {SheetCanvas.style.cursor='e-resize';}" & vbCrLf &
            "                else" & vbCrLf &
            "                   {SheetCanvas.style.cursor='n-resize';}" & vbCrLf &
            "                InfoTxt.innerHTML='Netz-ID:'+wire.id+' Wert:'+wire.value;" & vbCrLf &
            "                return;" & vbCrLf &
            "               }" & vbCrLf &
            "            }" & vbCrLf &
            "          else" & vbCrLf &
            "            {SheetCtx.moveTo((wire.points[i].x-3+Origin.x)*Zoom,(wire.points[i].y-3+Origin.y)*Zoom);" & vbCrLf &
            "             SheetCtx.lineTo((wire.points[i+1].x-3+Origin.x)*Zoom,(wire.points[i+1].y-3+Origin.y)*Zoom);" & vbCrLf &
            "             SheetCtx.lineTo((wire.points[i+1].x+3+Origin.x)*Zoom,(wire.points[i+1].y+3+Origin.y)*Zoom);" & vbCrLf &
            "             SheetCtx.lineTo((wire.points[i].x+3+Origin.x)*Zoom,(wire.points[i].y+3+Origin.y)*Zoom);" & vbCrLf &
            "             SheetCtx.closePath();" & vbCrLf &
            "             if(SheetCtx.isPointInPath(mouseMovePosNoZoom.x,mouseMovePosNoZoom.y))" & vbCrLf &
            "               {if(wire.points[i].x==wire.points[i+1].x)" & vbCrLf &
            "                   {SheetCanvas.style.cursor='e-resize';}" & vbCrLf &
            "                else" & vbCrLf &
            "                   {SheetCanvas.style.cursor='n-resize';}" & vbCrLf &
            "                InfoTxt.innerHTML='Netz-ID:'+wire.id+' Wert:'+wire.value;" & vbCrLf &
            "                return;" & vbCrLf &
            "               }" & vbCrLf &
            "            }" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "  var tb=getTxtBox4Pos(mouseMovePosNoZoom);" & vbCrLf &
            "  if(tb!=null) " & vbCrLf &
            "    {switch(activeBoxBorder)" & vbCrLf &
            "        {case 0: SheetCanvas.style.cursor='move';return;" & vbCrLf &
            "         case 1:" & vbCrLf &
            "         case 3: SheetCanvas.style.cursor='e-resize';return;" & vbCrLf &
            "         case 2: SheetCanvas.style.cursor='n-resize';return;" & vbCrLf &
            "        }" & vbCrLf &
            "    }" & vbCrLf &
            "  var ts=getTxtString4Pos(mouseMovePosNoZoom);" & vbCrLf &
            "  if(ts!=null) {SheetCanvas.style.cursor='move';return;}" & vbCrLf &
            "}" & vbCrLf

            ' Opens the property panel of whatever the preceding mousedown made active, using the
            ' time panel for 'Zeit' components. On empty space it fits the sheet with resetView.
            ' activeWire is not checked, so a double-click on a wire also reaches resetView.
            s &= "function SheetCanvasMouseDblClick(e)" & vbCrLf &
            "{ e.preventDefault();" & vbCrLf &
            "  if(activeComp>=0) " & vbCrLf &
            "    {if(Sheet[curSheet].Component[activeComp].typ=='Zeit') " & vbCrLf &
            "       {showPropertyTime();return;}" & vbCrLf &
            "     else" & vbCrLf &
            "       {showPropertyComp();return;}" & vbCrLf &
            "    }" & vbCrLf &
            "  if(activeBox>=0) {showPropertyBox();return;}" & vbCrLf &
            "  if(activeString>=0) {showPropertyString();return;}" & vbCrLf &
            "  resetView();" & vbCrLf &
            "}" & vbCrLf

            ' Zooms about the pointer on wheel events. deltaY is scaled by its unit: in pixel mode
            ' (deltaMode 0), d = deltaY/2; in line mode (1), d = deltaY*13. Zoom falls by d/300 of
            ' its old value, so a 100 px step gives d = 50 and Zoom 1 becomes about 0.833; the
            ' result then passes through setLimit with MinZoom and MaxZoom. Origin is solved so
            ' the point under the pointer stays put: from Zoom 1 and Origin 0 at pixel 200,
            ' zooming to 2 gives Origin -100, and (200-100)*2 is again 200. The snapshots are
            ' committed at once because no drag follows.
            s &= "function SheetCanvasMouseWheel(e)" & vbCrLf &
            "{ e.preventDefault();" & vbCrLf &
            "  mouseDownPosNoZoom=getMousePos(SheetCanvas,e);" & vbCrLf &
            "  ZoomCenter.x=mouseDownPosNoZoom.x/Zoom-OriginOld.x;" & vbCrLf &
            "  ZoomCenter.y=mouseDownPosNoZoom.y/Zoom-OriginOld.y;" & vbCrLf &
            "  var d=e.deltaY * (e.deltaMode*25+1)/2;" & vbCrLf &
            "  Zoom=ZoomOld-d/(300/ZoomOld);" & vbCrLf &
            "  Zoom=setLimit(Zoom,MinZoom,MaxZoom);" & vbCrLf &
            "  Origin.x=((ZoomCenter.x+OriginOld.x)*ZoomOld/Zoom)-ZoomCenter.x;" & vbCrLf &
            "  Origin.y=((ZoomCenter.y+OriginOld.y)*ZoomOld/Zoom)-ZoomCenter.y;" & vbCrLf &
            "  OriginOld.x=Origin.x;" & vbCrLf &
            "  OriginOld.y=Origin.y;" & vbCrLf &
            "  ZoomOld=Zoom;" & vbCrLf &
            "  saveOriginZoom();" & vbCrLf &
            "  DrawSheet();" & vbCrLf &
            "  DrawSheetStrip();" & vbCrLf &
            "}" & vbCrLf

            ' Finishes a drag from the library strip when the pointer enters the sheet while
            ' DragDrop is set. LibActivId -3 adds a text string, -2 a 400 by 200 text box, and any
            ' other value a component copied from LibComp. A value of -1 returns at once and
            ' leaves DragDrop set. The new object becomes the only selected, active one, and
            ' mouseDownPos is set to the pointer so later moves drag it from xprev/yprev. A box's
            ' xprev is 200 left of and 10 above the pointer, the middle of its 20-unit title bar.
            ' A two-input component sits 50 left of and 40 above the pointer, inside its body.
            s &= "function SheetCanvasMouseEnter(e)" & vbCrLf &
            "{ if(DragDrop) " & vbCrLf &
            "    {switch(LibActivId)" & vbCrLf &
            "        {case -1:" & vbCrLf &
            "            return;" & vbCrLf &
            "         case -3:" & vbCrLf &
            "            var newTb={text:'Text',x:mouseMovePos.x,y:mouseMovePos.y,font:'Arial',fontSize:24,fontStyle:'bold',foreColor:'rgba(0,0,0,1.00)',backColor:'rgba(255,255,255,0.55)'};" & vbCrLf &
            "            newTb.xprev=newTb.x;" & vbCrLf &
            "            newTb.yprev=newTb.y;" & vbCrLf &
            "            selectAllObjects(false);" & vbCrLf &
            "            newTb.selected=true;" & vbCrLf &
            "            activeString=Sheet[curSheet].TextString.length;" & vbCrLf &
            "            Sheet[curSheet].TextString[activeString]=newTb;" & vbCrLf &
            "            break;" & vbCrLf &
            "         case -2:" & vbCrLf &
            "            var newTxt={title:'Box',x:mouseMovePos.x,y:mouseMovePos.y,w:400,h:200,foreColor:'rgba(128,0,0,1.00)',backColor:'rgba(0,255,0,0.18)'};" & vbCrLf &
            "            newTxt.xprev=newTxt.x-200;" & vbCrLf &
            "            newTxt.yprev=newTxt.y-10;" & vbCrLf &
            "            newTxt.wprev=newTxt.w;" & vbCrLf &
            "            newTxt.hprev=newTxt.h;" & vbCrLf &
            "            selectAllObjects(false);" & vbCrLf &
            "            newTxt.selected=true;" & vbCrLf &
            "            activeBox=Sheet[curSheet].TextBox.length;" & vbCrLf &
            "            Sheet[curSheet].TextBox[activeBox]=newTxt;" & vbCrLf &
            "            break;" & vbCrLf &
            "         default:" & vbCrLf &
            "            if(isMobil())" & vbCrLf &
            "              {mouseMovePos.x=SheetCanvas.clientWidth/Zoom/2-Origin.x;" & vbCrLf &
            "               mouseMovePos.y=SheetCanvas.clientHeight/Zoom/2-Origin.y;" & vbCrLf &
            "              }" & vbCrLf &
            "            var newComp={x:mouseMovePos.x,y:mouseMovePos.y,typ:'',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',enabled:true,min:3,max:6,gain:1,pwmi:1,tn:1,counter:0,on:0,off:0,edgeUp:true,edgeDown:true,Tcl:''}" & vbCrLf &
            "            newComp.typ=LibComp[LibActivId].typ;" & vbCrLf &
            "            newComp.inport=LibComp[LibActivId].inport.length;" & vbCrLf &
            "            newComp.outport={x:0,y:0,value:newComp.outValue,name:'',signalTyp:LibComp[LibActivId].outport.signalTyp};" & vbCrLf &
            "            newComp.inport=createInportArray(newComp.typ,newComp.inport);" & vbCrLf &
            "            newComp.id=getFreeCompId();" & vbCrLf &
            "            newComp.xprev=newComp.x-BodyWidth;" & vbCrLf &
            "            newComp.yprev=newComp.y-PinOffset*newComp.inport.length/2;" & vbCrLf &
            "            newComp=setCompDefaultPar(curSheet,newComp);" & vbCrLf &
            "            selectAllObjects(false);" & vbCrLf &
            "            newComp.selected=true;" & vbCrLf &
            "            newComp=updateGraphics(newComp);" & vbCrLf &
            "            activeComp=Sheet[curSheet].Component.length;" & vbCrLf &
            "            Sheet[curSheet].Component[activeComp]=newComp;" & vbCrLf &
            "            break;" & vbCrLf &
            "        }" & vbCrLf &
            "     mouseButtons=0;" & vbCrLf &
            "     mouseDownPos.x=mouseMovePos.x;" & vbCrLf &
            "     mouseDownPos.y=mouseMovePos.y;" & vbCrLf &
            "     DrawSheet();" & vbCrLf &
            "     DragDrop=false;" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf

            ' Flags objects by whether they lie inside the rubber band, testing canvas pixel
            ' points against the path from createSelectingBoxPath. A component counts when both
            ' the top-left and bottom-right corners of its body, pins excluded, are inside. A wire
            ' counts when both of its end points are inside, whatever its middle does. A text box
            ' needs both corners inside, and a text string only its anchor point. Every call
            ' recomputes all flags, so shrinking the band deselects objects again.
            s &= "function selectObjectsInBox()" & vbCrLf &
            "{ createSelectingBoxPath(SheetCtx);" & vbCrLf &
            "  var x,y,w,h,b1,b2;" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].Component.length;i++)" & vbCrLf &
            "     {var comp=Sheet[curSheet].Component[i];" & vbCrLf &
            "      x=(comp.x+Origin.x+PinLength)*Zoom;" & vbCrLf &
            "      y=(comp.y+Origin.y)*Zoom;" & vbCrLf &
            "      w=BodyWidth*Zoom;" & vbCrLf &
            "      h=PinOffset*comp.inport.length*Zoom;" & vbCrLf &
            "      b1=(SheetCtx.isPointInPath(x,y));" & vbCrLf &
            "      b2=(SheetCtx.isPointInPath(x+w,y+h));" & vbCrLf &
            "      comp.selected=b1 && b2;" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var w=0;w<Sheet[curSheet].Wire.length;w++)" & vbCrLf &
            "     {var wire=Sheet[curSheet].Wire[w];" & vbCrLf &
            "      x=(wire.points[0].x+Origin.x)*Zoom;" & vbCrLf &
            "      y=(wire.points[0].y+Origin.y)*Zoom;" & vbCrLf &
            "      b1=(SheetCtx.isPointInPath(x,y));" & vbCrLf &
            "      x=(wire.points[wire.points.length-1].x+Origin.x)*Zoom;" & vbCrLf &
            "      y=(wire.points[wire.points.length-1].y+Origin.y)*Zoom;" & vbCrLf &
            "      b2=(SheetCtx.isPointInPath(x,y));" & vbCrLf &
            "      wire.selected=b1 && b2;" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].TextBox.length;i++)" & vbCrLf &
            "     {var tb=Sheet[curSheet].TextBox[i];" & vbCrLf &
            "      x=(tb.x+Origin.x)*Zoom;" & vbCrLf &
            "      y=(tb.y+Origin.y)*Zoom;" & vbCrLf &
            "      w=tb.w*Zoom;" & vbCrLf &
            "      h=tb.h*Zoom;" & vbCrLf &
            "      b1=(SheetCtx.isPointInPath(x,y));" & vbCrLf &
            "      b2=(SheetCtx.isPointInPath(x+w,y+h));" & vbCrLf &
            "      tb.selected=b1 && b2;" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].TextString.length;i++)" & vbCrLf &
            "     {var txt=Sheet[curSheet].TextString[i];" & vbCrLf &
            "      x=(txt.x+Origin.x)*Zoom;" & vbCrLf &
            "      y=(txt.y+Origin.y)*Zoom;" & vbCrLf &
            "      txt.selected=(SheetCtx.isPointInPath(x,y));" & vbCrLf &
            "     }" & vbCrLf &
            "}" & vbCrLf

            ' Moves every group member by the pointer offset, snapped once with toGrid and added
            ' to each member's xprev/yprev. Members therefore keep their spacing, and an off-grid
            ' member stays off-grid by the same amount. A drag of 23 by -7 units gives dx 20 and
            ' dy -10. Wires in the group are shifted whole first. Each component then repositions
            ' its pins and pulls the ends of its attached wires through moveConnectedWires,
            ' including wires outside the group.
            s &= "function moveSelectedGroup()" & vbCrLf &
            "{ var dx=toGrid(mouseMovePos.x-mouseDownPos.x);" & vbCrLf &
            "  var dy=toGrid(mouseMovePos.y-mouseDownPos.y);" & vbCrLf &
            "  for(var i=0;i<selectedWire.length;i++)" & vbCrLf &
            "     {var points=selectedWire[i].points;" & vbCrLf &
            "      for(var p=0;p<points.length;p++)" & vbCrLf &
            "         {points[p].x=points[p].xprev+dx;" & vbCrLf &
            "          points[p].y=points[p].yprev+dy;" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var i=0;i<selectedComp.length;i++)" & vbCrLf &
            "     {var comp=selectedComp[i];" & vbCrLf &
            "      comp.x=comp.xprev+dx;" & vbCrLf &
            "      comp.y=comp.yprev+dy;" & vbCrLf &
            "      comp=updateGraphics(comp);" & vbCrLf &
            "      moveConnectedWires(comp);" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var i=0;i<selectedTextBox.length;i++)" & vbCrLf &
            "     {var tb=selectedTextBox[i];" & vbCrLf &
            "      tb.x=tb.xprev+dx;" & vbCrLf &
            "      tb.y=tb.yprev+dy;" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var i=0;i<selectedString.length;i++)" & vbCrLf &
            "     {var s=selectedString[i];" & vbCrLf &
            "      s.x=s.xprev+dx;" & vbCrLf &
            "      s.y=s.yprev+dy;" & vbCrLf &
            "     }" & vbCrLf &
            "}" & vbCrLf

            ' Sets the selected flag again on every member of the group arrays.
            ' SheetCanvasMouseDown clears all flags before hit-testing, so without this the group
            ' would lose its highlight while its arrays still drive moveSelectedGroup.
            s &= "function reSelectSelectedObjects()" & vbCrLf &
            "{" & vbCrLf &
            "  for(var i=0;i<selectedComp.length;i++)" & vbCrLf &
            "     {selectedComp[i].selected=true;}" & vbCrLf &
            "  for(var i=0;i<selectedWire.length;i++)" & vbCrLf &
            "     {selectedWire[i].selected=true;}" & vbCrLf &
            "  for(var i=0;i<selectedTextBox.length;i++)" & vbCrLf &
            "     {selectedTextBox[i].selected=true;}" & vbCrLf &
            "  for(var i=0;i<selectedString.length;i++)" & vbCrLf &
            "     {selectedString[i].selected=true;}" & vbCrLf &
            "}" & vbCrLf

            ' Empties the four group arrays in place with splice, so the same array objects stay
            ' referenced by the globals and by any code holding them.
            s &= "function resetSelectedArrays()" & vbCrLf &
            "{selectedComp.splice(0,selectedComp.length);" & vbCrLf &
            " selectedWire.splice(0,selectedWire.length);" & vbCrLf &
            " selectedString.splice(0,selectedString.length);" & vbCrLf &
            " selectedTextBox.splice(0,selectedTextBox.length);" & vbCrLf &
            "}" & vbCrLf

            ' Clears the selected flag of every component, wire, text box and text string on the
            ' current sheet, together with the active indices those helpers reset.
            s &= "function selectAllObjects(onoff)" & vbCrLf &
            "{selectAllComps(false);" & vbCrLf &
            " selectAllWires(false);" & vbCrLf &
            " selectAllTxtBoxs(false);" & vbCrLf &
            " selectAllTxtStrings(false);" & vbCrLf &
            "}" & vbCrLf

            ' Sets the flag of every component on the current sheet and resets activeComp to -1,
            ' so a caller that wants one active component must set it afterwards, as the paste and
            ' drop code does.
            s &= "function selectAllComps(onOff)" & vbCrLf &
            "{for(var i=0;i<Sheet[curSheet].Component.length;i++)" & vbCrLf &
            "    {Sheet[curSheet].Component[i].selected=onOff;}" & vbCrLf &
            " activeComp=-1;" & vbCrLf &
            "}" & vbCrLf

            ' Sets the flag of every wire on the current sheet and resets activeWire to -1;
            ' activeSegment keeps its value.
            s &= "function selectAllWires(onOff)" & vbCrLf &
            "{for(var i=0;i<Sheet[curSheet].Wire.length;i++)" & vbCrLf &
            "    {Sheet[curSheet].Wire[i].selected=onOff;}" & vbCrLf &
            " activeWire=-1;" & vbCrLf &
            "}" & vbCrLf

            ' Sets the flag of every text box and resets activeBox. It also resets activeBoxBorder
            ' to 0, the code SheetCanvasMouseMove treats as moving the whole box.
            s &= "function selectAllTxtBoxs(onOff)" & vbCrLf &
            "{for(var i=0;i<Sheet[curSheet].TextBox.length;i++)" & vbCrLf &
            "    {Sheet[curSheet].TextBox[i].selected=onOff;} " & vbCrLf &
            " activeBoxBorder=0;" & vbCrLf &
            " activeBox=-1;" & vbCrLf &
            "}" & vbCrLf

            ' Sets the flag of every text string on the current sheet and resets activeString to
            ' -1.
            s &= "function selectAllTxtStrings(onOff)" & vbCrLf &
            "{for(var i=0;i<Sheet[curSheet].TextString.length;i++)" & vbCrLf &
            "    {Sheet[curSheet].TextString[i].selected=onOff;}" & vbCrLf &
            " activeString=-1;" & vbCrLf &
            "}" & vbCrLf

            ' Starts a new path holding the band rectangle in canvas pixels, converted from sheet
            ' units by (p+Origin)*Zoom. Width and height are negative when the band is dragged up
            ' or left, but the canvas rectangle still covers the same area, so hit tests work in
            ' any drag direction. DrawSheet fills and strokes this path, while selectObjectsInBox
            ' tests points against it.
            s &= "function createSelectingBoxPath(ctx)" & vbCrLf &
            "{ ctx.beginPath();" & vbCrLf &
            "  var x1=(selectingBox.x1+Origin.x)*Zoom;" & vbCrLf &
            "  var y1=(selectingBox.y1+Origin.y)*Zoom;" & vbCrLf &
            "  var x2=(selectingBox.x2+Origin.x)*Zoom;" & vbCrLf &
            "  var y2=(selectingBox.y2+Origin.y)*Zoom;" & vbCrLf &
            "  ctx.rect(x1,y1-0.5,x2-x1,y2-y1);" & vbCrLf &
            "}" & vbCrLf

            ' Returns the array index of the component with the given id on the given sheet, or
            ' -1. SheetCanvasMouseDown uses it to turn the hit component into activeComp.
            s &= "function getSelectedComp(sheet,id)" & vbCrLf &
            "{ for(var i=0;i<Sheet[sheet].Component.length;i++)" & vbCrLf &
            "     {if(Sheet[sheet].Component[i].id==id) " & vbCrLf &
            "        {return i;}" & vbCrLf &
            "     }" & vbCrLf &
            "  return -1;" & vbCrLf &
            "}" & vbCrLf

            ' Inserts the copied component at the pointer as the active one. mouseDownPos is set
            ' to the pointer so the next move starts with zero offset. compPasteMode lets
            ' SheetCanvasMouseMove drag the component without a pressed button until the next
            ' mouseup. updateGraphics runs before insertion so the pins have coordinates for hit
            ' tests and autoConnectComp. The clipboard is emptied, so each copy pastes once, under
            ' the id getFreeCompId gave it at copy time.
            s &= "function pasteComp()" & vbCrLf &
            "{ selectAllComps(false);" & vbCrLf &
            "  clipBoardComp.selected=true;" & vbCrLf &
            "  mouseDownPos.x=mouseMovePos.x;" & vbCrLf &
            "  mouseDownPos.y=mouseMovePos.y;" & vbCrLf &
            "  clipBoardComp.x=mouseMovePos.x;" & vbCrLf &
            "  clipBoardComp.y=mouseMovePos.y;" & vbCrLf &
            "  clipBoardComp.xprev=clipBoardComp.x;" & vbCrLf &
            "  clipBoardComp.yprev=clipBoardComp.y;" & vbCrLf &
            "  clipBoardComp=updateGraphics(clipBoardComp);" & vbCrLf &
            "  activeComp=Sheet[curSheet].Component.length;" & vbCrLf &
            "  Sheet[curSheet].Component[activeComp]=clipBoardComp;" & vbCrLf &
            "  compPasteMode=true;" & vbCrLf &
            "  clipBoardComp=null;" & vbCrLf &
            "}" & vbCrLf

            ' Inserts the copied text string at the pointer the same way, with stringPasteMode
            ' allowing dragging without a pressed button. Only component flags are cleared first,
            ' so other selected objects keep their flags. The clipboard is emptied afterwards.
            s &= "function pasteString()" & vbCrLf &
            "{ selectAllComps(false);" & vbCrLf &
            "  clipBoardString.selected=true;" & vbCrLf &
            "  mouseDownPos.x=mouseMovePos.x;" & vbCrLf &
            "  mouseDownPos.y=mouseMovePos.y;" & vbCrLf &
            "  clipBoardString.x=mouseMovePos.x;" & vbCrLf &
            "  clipBoardString.y=mouseMovePos.y;" & vbCrLf &
            "  clipBoardString.xprev=clipBoardString.x;" & vbCrLf &
            "  clipBoardString.yprev=clipBoardString.y;" & vbCrLf &
            "  activeString=Sheet[curSheet].TextString.length;" & vbCrLf &
            "  Sheet[curSheet].TextString[activeString]=clipBoardString;" & vbCrLf &
            "  stringPasteMode=true;" & vbCrLf &
            "  clipBoardString=null;" & vbCrLf &
            "}" & vbCrLf

            ' Inserts the copied text box at the pointer; its w/h snapshots were set at copy time.
            ' activeBoxBorder 0 makes the following moves shift the whole box instead of resizing
            ' an edge. The clipboard is emptied afterwards.
            s &= "function pasteBox()" & vbCrLf &
            "{ selectAllComps(false);" & vbCrLf &
            "  clipBoardBox.selected=true;" & vbCrLf &
            "  mouseDownPos.x=mouseMovePos.x;" & vbCrLf &
            "  mouseDownPos.y=mouseMovePos.y;" & vbCrLf &
            "  clipBoardBox.x=mouseMovePos.x;" & vbCrLf &
            "  clipBoardBox.y=mouseMovePos.y;" & vbCrLf &
            "  clipBoardBox.xprev=clipBoardBox.x;" & vbCrLf &
            "  clipBoardBox.yprev=clipBoardBox.y;" & vbCrLf &
            "  activeBox=Sheet[curSheet].TextBox.length;" & vbCrLf &
            "  activeBoxBorder=0;" & vbCrLf &
            "  Sheet[curSheet].TextBox[activeBox]=clipBoardBox;" & vbCrLf &
            "  boxPasteMode=true;" & vbCrLf &
            "  clipBoardBox=null;" & vbCrLf &
            "}" & vbCrLf

            ' Returns the indices of all wire objects on the given sheet whose id equals the net
            ' id. A net drawn as several wires shares one id, so the result can hold several
            ' indices, or none.
            s &= "function getWires4NetId(id,sheet)" & vbCrLf &
            "{ var wireId=new Array();" & vbCrLf &
            "  for(var w=0;w<Sheet[sheet].Wire.length;w++)" & vbCrLf &
            "     {if(Sheet[sheet].Wire[w].id==id) {wireId[wireId.length]=w;}}" & vbCrLf &
            "  return wireId;" & vbCrLf &
            "}" & vbCrLf

            ' Reroutes every wire end attached to the component after its pins have moved. Each
            ' input passes its index and the output passes -1, matching the pin codes stored in
            ' wire.start and wire.end.
            s &= "function moveConnectedWires(comp)" & vbCrLf &
            "{ for(var i=0;i<comp.inport.length;i++)" & vbCrLf &
            "    { updWirePath(comp.inport[i],comp.id,i);}" & vbCrLf &
            "  updWirePath(comp.outport,comp.id,-1);" & vbCrLf &
            "}" & vbCrLf

            ' For each wire of the pin's net on the current sheet, moves only the ends recorded as
            ' this component and pin, so other branches of the same net stay where they are. cnt
            ' is the last point index and tells setOrtoPath which end to move. The result replaces
            ' wire.points because smoothLine builds a new array.
            s &= "function updWirePath(pin,compId,pinId)" & vbCrLf &
            "{ var w=getWires4NetId(pin.id,curSheet);" & vbCrLf &
            "  for(var i=0;i<w.length;i++)" & vbCrLf &
            "     {var wire=Sheet[curSheet].Wire[w[i]];" & vbCrLf &
            "      var cnt=wire.points.length-1;" & vbCrLf &
            "      if(wire.start.comp==compId && wire.start.pin==pinId)" & vbCrLf &
            "        {wire.points=setOrtoPath(wire.points,0,pin.x,pin.y);}" & vbCrLf &
            "      if(wire.end.comp==compId && wire.end.pin==pinId)" & vbCrLf &
            "        {wire.points=setOrtoPath(wire.points,cnt,pin.x,pin.y);}" & vbCrLf &
            "     }" & vbCrLf &
            "}" & vbCrLf

            ' Moves one end of a wire to (x,y) and gives the neighbouring point the same y, so the
            ' end segment stays horizontal. A 2-point wire is first widened to 4 points, with both
            ' middle points at the snapped midpoint; a 3-point wire is widened afterwards with a
            ' vertical middle leg. Any p other than 0 means the last point. Example: moving the
            ' end of (0,0)-(100,0) to (100,40) first gives (0,0),(50,0),(50,0),(100,0). The end
            ' then moves to (100,40) and the neighbour takes y 40, giving
            ' (0,0),(50,0),(50,40),(100,40). smoothLine then drops straight-through points.
            s &= "function setOrtoPath(points,p,x,y)" & vbCrLf &
            "{ if(points.length==2) //bei einer geraden Linie zwei Punkte in der Mitte hinzufügen" & vbCrLf &
            "    {points[3]={x:points[1].x,y:points[1].y};" & vbCrLf &
            "     points[1]={x:toGrid((points[0].x+points[3].x)/2),y:toGrid((points[0].y+points[3].y)/2)};" & vbCrLf &
            "     points[2]={x:points[1].x,y:points[1].y};" & vbCrLf &
            "    }" & vbCrLf &
            "  if(p==0)" & vbCrLf &
            "    {points[0].x=x;" & vbCrLf &
            "     points[0].y=y;" & vbCrLf &
            "     points[1].y=points[0].y;" & vbCrLf &
            "    }" & vbCrLf &
            "  else" & vbCrLf &
            "    {p=points.length-1;" & vbCrLf &
            "     points[p].x=x;" & vbCrLf &
            "     points[p].y=y;" & vbCrLf &
            "     points[p-1].y=points[p].y;" & vbCrLf &
            "    }" & vbCrLf &
            "    if(points.length==3) " & vbCrLf &
            "    {points[3]={x:points[2].x,y:points[2].y};" & vbCrLf &
            "     var x=toGrid((points[0].x+points[3].x)/2);" & vbCrLf &
            "     points[1]={x:x,y:points[0].y};" & vbCrLf &
            "     points[2]={x:x,y:points[3].y};" & vbCrLf &
            "    }" & vbCrLf &
            "  points=smoothLine(points);" & vbCrLf &
            "  return points;" & vbCrLf &
            "}" & vbCrLf

            ' Returns a new array holding the first and last points and every middle point that
            ' forms a corner. A middle point is dropped when it and both neighbours share the same
            ' x or the same y. (0,0),(50,0),(100,0),(100,40) becomes (0,0),(100,0),(100,40).
            ' xprev/yprev are copied along, and callers must store the returned array.
            s &= "function smoothLine(points)" & vbCrLf &
            "{ var pt=new Array();" & vbCrLf &
            "  pt[0]={x:points[0].x,y:points[0].y,xprev:points[0].xprev,yprev:points[0].yprev};" & vbCrLf &
            "  for(var i=1;i<points.length-1;i++)" & vbCrLf &
            "     {var v=((points[i-1].x==points[i].x) && (points[i].x==points[i+1].x));" & vbCrLf &
            "      var h=((points[i-1].y==points[i].y) && (points[i].y==points[i+1].y));" & vbCrLf &
            "      //wenn 3 aufeinanderfolgende Punkte die selben x oder y werte haben, den mittleren Punkt nicht übernehmen" & vbCrLf &
            "      if(!h && !v)" & vbCrLf &
            "        {pt[pt.length]={x:points[i].x,y:points[i].y,xprev:points[i].xprev,yprev:points[i].yprev};}" & vbCrLf &
            "     }" & vbCrLf &
            "  pt[pt.length]={x:points[points.length-1].x,y:points[points.length-1].y,xprev:points[points.length-1].xprev,yprev:points[points.length-1].yprev};" & vbCrLf &
            "  return pt;  " & vbCrLf &
            "}" & vbCrLf

            ' Reshapes the last two points of the wire in progress into an L from the fixed point
            ' before them to the snapped pointer. dir false runs horizontally first, true
            ' vertically first. From (0,0) with the pointer at (100,50), false puts the corner at
            ' (100,0) and true at (0,50); the end point becomes (100,50) in both cases. It needs
            ' at least three points, which createWirePointArray(pin,3) provides.
            s &= "function toggleNewWireDir()" & vbCrLf &
            "{ var p=newWire.points.length-1;" & vbCrLf &
            "  var x=toGrid(mouseMovePos.x);" & vbCrLf &
            "  var y=toGrid(mouseMovePos.y);" & vbCrLf &
            "  if(newWire.dir)" & vbCrLf &
            "    {newWire.points[p-1].x=newWire.points[p-2].x;" & vbCrLf &
            "     newWire.points[p-1].y=y;}" & vbCrLf &
            "  else" & vbCrLf &
            "    {newWire.points[p-1].x=x;" & vbCrLf &
            "     newWire.points[p-1].y=newWire.points[p-2].y;}" & vbCrLf &
            "     newWire.points[p].x=x;" & vbCrLf &
            "     newWire.points[p].y=y;" & vbCrLf &
            "}" & vbCrLf

            ' After a drop, connects the active component to other components whose pins lie
            ' exactly on its own. Its output is checked against every input of the others, and its
            ' inputs against every output. connectPins decides whether to create the wire. Only
            ' the active component is checked, so components moved by pushing are not connected
            ' here.
            s &= "function autoConnectComp()" & vbCrLf &
            "{ if(activeComp>=0)" & vbCrLf &
            "    { var aComp=Sheet[curSheet].Component[activeComp];" & vbCrLf &
            "      for(var i=0;i<Sheet[curSheet].Component.length;i++)" & vbCrLf &
            "         {if(i!=activeComp)" & vbCrLf &
            "            {var iComp=Sheet[curSheet].Component[i];" & vbCrLf &
            "             for(var ip=0;ip<iComp.inport.length;ip++)" & vbCrLf &
            "                {connectPins(aComp,aComp.outport,-1,iComp,iComp.inport[ip],ip);}" & vbCrLf &
            "             for(var ap=0;ap<aComp.inport.length;ap++)" & vbCrLf &
            "                {connectPins(aComp,aComp.inport[ap],ap,iComp,iComp.outport,-1);}" & vbCrLf &
            "            }" & vbCrLf &
            "         }" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf

            ' Creates a 2-point wire at pin1's position when both pins are connectable, both
            ' unconnected (negative id) and at identical coordinates. Both pins receive a fresh
            ' net id. The wire takes its value from whichever side is an output (pin code -1) and
            ' ORs the two signal types. wireValueChanged then pushes that value into the input
            ' side, so a dropped component immediately sees its driver.
            s &= "function connectPins(comp1,pin1,id1,comp2,pin2,id2)" & vbCrLf &
            "{ if(pin1.connectable && pin2.connectable && pin1.id<0 && pin2.id<0)" & vbCrLf &
            "    {if(pin1.x==pin2.x && pin1.y==pin2.y)" & vbCrLf &
            "       {var netId=getFreeWireId();" & vbCrLf &
            "        pin1.id=netId;" & vbCrLf &
            "        pin2.id=netId;" & vbCrLf &
            "        var value=0;" & vbCrLf &
            "        if(id1==-1){value=pin1.value;}" & vbCrLf &
            "        if(id2==-1){value=pin2.value;}" & vbCrLf &
            "        Sheet[curSheet].Wire[Sheet[curSheet].Wire.length]=" & vbCrLf &
            "           {start:{comp:comp1.id,pin:id1},end:{comp:comp2.id,pin:id2}," & vbCrLf &
            "            selected:false,value:value,signalTyp:pin1.signalTyp|pin2.signalTyp,id:netId,dir:false," & vbCrLf &
            "            points:createWirePointArray(pin1,2)};" & vbCrLf &
            "        wireValueChanged(Sheet[curSheet].Wire[Sheet[curSheet].Wire.length-1]);" & vbCrLf &
            "       }" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf

            ' Draws one component in canvas pixels. The footprint is the body plus one pin length
            ' on each side. Types 'Wert', 'Sensor', 'Kontakt', 'Taster', 'Signal_In' and 'Zeit'
            ' widen the body over the side away from the output, and the second group widens it
            ' over the side away from the inputs, with mirror deciding which side that is. The
            ' gradient shows state: grey when disabled, orange-red for 'Kontakt', 'Taster',
            ' 'Aktor' or 'Meldung' with a non-zero output, green for signal types, otherwise
            ' yellow-gold. Labels are centred vertically, and the ID appears only with showID and
            ' Zoom above 1.
            s &= "function DrawComp(comp,ctx,Zoom,Origin)" & vbCrLf &
            "{ var sBlur=(comp.selected?20:15)*Zoom;" & vbCrLf &
            "  var sOffset=(comp.selected?10:5)*Zoom;" & vbCrLf &
            "  var alpha=(comp.selected?0.6:0.75);" & vbCrLf &
            "  ctx.shadowBlur=sBlur;" & vbCrLf &
            "  ctx.shadowOffsetX=sOffset;" & vbCrLf &
            "  ctx.shadowOffsetY=sOffset;" & vbCrLf &
            "  ctx.shadowColor='rgba(0,0,0,'+alpha+')';" & vbCrLf &
            "  var pl=PinLength*Zoom;" & vbCrLf &
            "  var compX=(comp.x+Origin.x)*Zoom;" & vbCrLf &
            "  var compY=(comp.y+Origin.y)*Zoom;" & vbCrLf &
            "  var compW=BodyWidth*Zoom+2*pl;" & vbCrLf &
            "  var compH=PinOffset*comp.inport.length*Zoom;" & vbCrLf &
            "  var bodyX=compX+pl;" & vbCrLf &
            "  var bodyW=BodyWidth*Zoom;" & vbCrLf &
            "  var bodyY=compY;" & vbCrLf &
            "  var bodyH=compH;" & vbCrLf &
            "  switch(comp.typ)" & vbCrLf &
            "     {case 'Wert':" & vbCrLf &
            "      case 'Sensor':" & vbCrLf &
            "      case 'Kontakt':" & vbCrLf &
            "      case 'Taster':" & vbCrLf &
            "      case 'Signal_In':" & vbCrLf &
            "      case 'Zeit':bodyX=compX+(comp.mirror?pl:0);bodyY=compY+4*Zoom;bodyW+=pl;bodyH=compH-8*Zoom;" & vbCrLf &
            "         break;" & vbCrLf &
            "      case 'Aktor':" & vbCrLf &
            "      case 'Motor':" & vbCrLf &
            "      case 'Macro':" & vbCrLf &
            "      case 'Meldung':" & vbCrLf &
            "      case 'Signal_Out':bodyX=compX+(comp.mirror?0:pl);bodyY=compY+4*Zoom;bodyW+=pl;bodyH=compH-8*Zoom;" & vbCrLf &
            "         break;" & vbCrLf &
            "     }" & vbCrLf &
            "  var grd=ctx.createLinearGradient(bodyX,bodyY,bodyX+bodyW,bodyY+bodyH);" & vbCrLf &
            "  if(!comp.enabled)" & vbCrLf &
            "    {grd.addColorStop(0,'rgba(230,230,230,1)');" & vbCrLf &
            "	   grd.addColorStop(1,'rgba(170,170,170,1)');}" & vbCrLf &
            "  else if(comp.outport.value && (comp.typ=='Kontakt' || comp.typ=='Taster' || comp.typ=='Aktor' || comp.typ=='Meldung'))" & vbCrLf &
            "    {grd.addColorStop(0,'rgba(255,165,0,1)');" & vbCrLf &
            "	   grd.addColorStop(1,'rgba(255,0,0,1)');}" & vbCrLf &
            "  else" & vbCrLf &
            "    {if(comp.typ=='Signal_In' || comp.typ=='Signal_Out')" & vbCrLf &
            "        {grd.addColorStop(0,'rgba(0,255,0,1)');" & vbCrLf &
            "         grd.addColorStop(1,'rgba(0,128,0,1)');}" & vbCrLf &
            "     else" & vbCrLf &
            "        {grd.addColorStop(0,'rgba(255,255,224,1)');" & vbCrLf &
            "	       grd.addColorStop(1,'rgba(218,165,32,1)');}" & vbCrLf &
            "    }" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.fillStyle=grd;" & vbCrLf &
            "  ctx.rect(bodyX,bodyY,bodyW,bodyH);" & vbCrLf &
            "  ctx.fill();" & vbCrLf &
            "  //Pins Zeichnen" & vbCrLf &
            "  var mir=(comp.mirror?-1:1);" & vbCrLf &
            "  for(var i=0;i<comp.inport.length;i++)" & vbCrLf &
            "     {DrawCompPin((comp.inport[i].x+Origin.x)*Zoom,(comp.inport[i].y+Origin.y)*Zoom,1,mir,comp.inport[i],comp.typ,comp.selected,ctx,Zoom,Origin);}" & vbCrLf &
            "  DrawCompPin((comp.outport.x+Origin.x)*Zoom,(comp.outport.y+Origin.y)*Zoom,-1,mir,comp.outport,comp.typ,comp.selected,ctx,Zoom,Origin);" & vbCrLf &
            "  //nochmal Body zeichnen, sonst ist Schatten über dem outport" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.shadowColor='transparent';" & vbCrLf &
            "  ctx.fillStyle=grd;" & vbCrLf &
            "  ctx.rect(bodyX,bodyY,bodyW,bodyH);" & vbCrLf &
            "  ctx.fill();" & vbCrLf &
            "  //Ränder zeichnen" & vbCrLf &
            "  var lx=bodyX+0.25*Zoom,ly=bodyY+0.25*Zoom;" & vbCrLf &
            "  ctx.lineWidth=0.5*Zoom;" & vbCrLf &
            "  ctx.shadowColor='transparent';" & vbCrLf &
            "  //links und oben" & vbCrLf &
            "  ctx.strokeStyle='rgba(255,255,249,1)';" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.moveTo(lx,ly+bodyH);" & vbCrLf &
            "  ctx.lineTo(lx,ly);" & vbCrLf &
            "  ctx.lineTo(lx+bodyW,ly);" & vbCrLf &
            "  ctx.stroke();" & vbCrLf &
            "  //rechts und unten" & vbCrLf &
            "  ctx.strokeStyle='rgba(44,33,6,1)';" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.moveTo(lx,ly+bodyH);" & vbCrLf &
            "  ctx.lineTo(lx+bodyW,ly+bodyH);" & vbCrLf &
            "  ctx.lineTo(lx+bodyW,ly);" & vbCrLf &
            "  ctx.stroke();" & vbCrLf &
            "  //Rahmen für Selection zeichnen" & vbCrLf &
            "  if(comp.selected)" & vbCrLf &
            "    {ctx.lineWidth=1;" & vbCrLf &
            "     ctx.shadowColor='transparent';" & vbCrLf &
            "     ctx.strokeStyle='white';" & vbCrLf &
            "     ctx.beginPath();" & vbCrLf &
            "     ctx.rect(parseInt(compX)-0.5,parseInt(compY)-0.5,parseInt(compW+Zoom),parseInt(compH+Zoom));" & vbCrLf &
            "	   ctx.stroke();	" & vbCrLf &
            "    }" & vbCrLf &
            "  //ID zeichnen" & vbCrLf &
            "  var fs1,fs2;" & vbCrLf &
            "  ctx.fillStyle='black';" & vbCrLf &
            "  ctx.textBaseline='top';" & vbCrLf &
            "  ctx.textAlign='left';" & vbCrLf &
            "  fs1=5*Zoom;" & vbCrLf &
            "  if(fs1>5 && showID)" & vbCrLf &
            "    {ctx.font=fs1+'px Arial';" & vbCrLf &
            "     ctx.shadowColor='transparent';" & vbCrLf &
            "     ctx.fillText('ID:'+comp.id,bodyX+Zoom,bodyY+2);" & vbCrLf &
            "    }" & vbCrLf &
            "  ctx.shadowBlur=0.5*Zoom;" & vbCrLf &
            "  ctx.shadowOffsetX=0.35*Zoom;" & vbCrLf &
            "  ctx.shadowOffsetY=0.35*Zoom;" & vbCrLf &
            "  ctx.shadowColor='white';" & vbCrLf &
            "  fs1=10*Zoom;" & vbCrLf &
            "  fs2=7*Zoom;" & vbCrLf &
            "  var txt1=new Array();" & vbCrLf &
            "  var txt2=new Array();" & vbCrLf &
            "  ctx.textAlign='center';" & vbCrLf &
            "  txt1[0]=comp.typ;" & vbCrLf &
            "  switch(comp.typ)" & vbCrLf &
            "     {case 'Wert':" & vbCrLf &
            "      case 'Sensor':" & vbCrLf &
            "      case 'Kontakt': if(comp.sensor!='') {getCompBreakString(txt2,comp.sensor);};break;" & vbCrLf &
            "      case 'Taster': txt1[0]='Start';break;" & vbCrLf &
            "      case 'Aktor':" & vbCrLf &
            "      case 'Macro':" & vbCrLf &
            "      case 'Motor': if(comp.aktor!='') {txt2[0]=comp.aktor};break;" & vbCrLf &
            "      case 'ZeitZähler':   txt1[0]='Zeit';txt1[1]='Zähler';break;" & vbCrLf &
            "      case 'ZeitZählerAna':txt1[0]='Zeit';txt1[1]='Zähler';txt1[2]='Analog';break;" & vbCrLf &
            "      case 'AnaZähler':    txt1[0]='Analog';txt1[1]='Zähler';break;" & vbCrLf &
            "      case 'AnaSwitch':    txt1[0]='Analog';txt1[1]='Schalter';break;" & vbCrLf &
            "      case 'AnaControl':   txt1[0]='Analog';txt1[1]='Control';break;" & vbCrLf &
            "      case 'Multiplexer':  txt1[0]='Multi';txt1[1]='plexer';break;" & vbCrLf &
            "      case 'P_Regler':     txt1[0]='P';txt1[1]='Regler';break;" & vbCrLf &
            "      case 'I_Regler':     txt1[0]='I';txt1[1]='Regler';break;" & vbCrLf &
            "      case 'D_Regler':     txt1[0]='D';txt1[1]='Regler';break;" & vbCrLf &
            "      case 'FS':           txt1[0]='Flanken';txt1[1]='Schalter';break;" & vbCrLf &
            "      case 'Signal_In':" & vbCrLf &
            "      case 'Signal_Out':   txt1[0]='Signal';break;" & vbCrLf &
            "      case 'Meldung': if(comp.message!='') {getCompBreakString(txt2,comp.message);};break;" & vbCrLf &
            "     }" & vbCrLf &
            "  switch(comp.typ)" & vbCrLf &
            "     {case 'DIF':          txt2[0]='A:'+comp.inport[0].value.toFixed(1);txt2[1]='B:'+comp.inport[1].value.toFixed(1);break;" & vbCrLf &
            "      case 'OP':           txt2[0]='Gain:'+comp.gain;break;" & vbCrLf &
            "      case 'Zähler':       txt2[0]='Cnt:'+comp.counter;txt2[1]='Max:'+comp.max;break;" & vbCrLf &
            "      case 'ZeitZähler':   txt2[0]='Zeit:'+comp.counter;txt2[1]='Max:'+comp.max;break;" & vbCrLf &
            "      case 'ZeitZählerAna':txt2[0]='Zeit:'+comp.counter;txt2[1]='Max:'+comp.max;break;" & vbCrLf &
            "      case 'AnaZähler':    txt2[0]='Cnt:'+comp.counter;txt2[1]='Max:'+comp.max;break;" & vbCrLf &
            "      case 'AnaSwitch':    txt2[0]=(comp.inport[2].value)?'B=>O':'A=>O';break;" & vbCrLf &
            "      case 'AnaControl':   txt2[0]='Max:'+comp.max;txt2[1]='Min:'+comp.min;break;" & vbCrLf &
            "      case 'Verz':         txt2[0]='Rest:'+(comp.rest).toFixed(0);txt2[1]='Ein:'+comp.on;txt2[2]='Aus:'+comp.off;break;" & vbCrLf &
            "      case 'Impuls':       txt2[0]='Ein:'+comp.on;txt2[1]='Aus:'+comp.off;;break;" & vbCrLf &
            "      case 'PWM':          txt2[0]='Interval:'+comp.pwmi;break;" & vbCrLf &
            "      case 'P_Regler':     txt2[0]='Gain:'+comp.gain;break;" & vbCrLf &
            "      case 'I_Regler':     txt2[0]='Zeit:'+comp.tn;break;" & vbCrLf &
            "      case 'D_Regler':     txt2[0]='Zeit:'+comp.tn;break;" & vbCrLf &
            "      case 'SMT':          txt2[0]='Max:'+comp.max;txt2[1]='Min:'+comp.min;break;" & vbCrLf &
            "      case 'FS':           txt2[0]='steigend: '+(comp.edgeUp?'Ein':'Aus');txt2[1]='fallend: '+(comp.edgeDown?'Ein':'Aus');break;" & vbCrLf &
            "      case 'Signal_In':    txt2[0]=comp.sensor;break;" & vbCrLf &
            "      case 'Signal_Out':   txt2[0]=comp.aktor;break;" & vbCrLf &
            "     }" & vbCrLf &
            "  var h1=txt1.length*fs1;" & vbCrLf &
            "  var h2=txt2.length*fs2;   " & vbCrLf &
            "  ctx.font='bold '+fs1+'px Arial';" & vbCrLf &
            "  var ty=bodyY+bodyH*0.5-h1/2-h2/2;" & vbCrLf &
            "  for(var i=0;i<txt1.length;i++)" & vbCrLf &
            "     {ctx.fillText(txt1[i],bodyX+bodyW/2,ty);" & vbCrLf &
            "      ty+=fs1+1;}" & vbCrLf &
            "  ctx.font=fs2+'px Arial';" & vbCrLf &
            "  for(var i=0;i<txt2.length;i++)" & vbCrLf &
            "     {ctx.fillText(txt2[i],bodyX+bodyW/2,ty);" & vbCrLf &
            "      ty+=fs2;}" & vbCrLf &
            "}" & vbCrLf

            ' Draws one pin of PinLength pointing toward the body; dir = io*mir is +1 for an
            ' unmirrored input and -1 for an unmirrored output. signalTyp 0 pins are red when
            ' their value is non-zero and black otherwise; other signal types are magenta. The
            ' white triangle sits on the body-side half for inputs and on the outer half for
            ' outputs, so it points the way the signal travels. Most inputs show pin.name, outputs
            ' show the value from getFormatedValue, and the text is aligned toward the body.
            s &= "function DrawCompPin(x,y,io,mir,pin,compTyp,selected,ctx,Zoom,Origin) //io: inport=1, outport=-1, mir: normal=1, mirrored=-1" & vbCrLf &
            "{ var dir=io*mir;" & vbCrLf &
            "  var sBlur=(selected?20:15)*Zoom;" & vbCrLf &
            "  var sOffset=(selected?10:5)*Zoom;" & vbCrLf &
            "  var alpha=(selected?0.6:0.75);" & vbCrLf &
            "  ctx.shadowBlur=sBlur;" & vbCrLf &
            "  ctx.shadowOffsetX=sOffset;" & vbCrLf &
            "  ctx.shadowOffsetY=sOffset;" & vbCrLf &
            "  ctx.shadowColor='rgba(0,0,0,'+alpha+')';" & vbCrLf &
            "  ctx.lineWidth=PinWidth*Zoom;" & vbCrLf &
            "  if(pin.signalTyp==0)" & vbCrLf &
            "    {ctx.strokeStyle=(pin.value?'red':'black');}" & vbCrLf &
            "  else" & vbCrLf &
            "    {ctx.strokeStyle='magenta';}" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.moveTo(x,y);" & vbCrLf &
            "  ctx.lineTo(x+PinLength*Zoom*dir,y);" & vbCrLf &
            "  ctx.stroke();" & vbCrLf &
            "  //Pfeil" & vbCrLf &
            "  if(io==1) //inport" & vbCrLf &
            "    {var baseX=x+PinLength*Zoom/2*mir;" & vbCrLf &
            "     var peekX=x+PinLength*Zoom*mir;}" & vbCrLf &
            "  else      //outport" & vbCrLf &
            "    {var baseX=x-PinLength*Zoom*mir;" & vbCrLf &
            "     var peekX=x-PinLength*Zoom/2*mir;}" & vbCrLf &
            "  ctx.fillStyle='white';" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.moveTo(baseX,y-3.5*Zoom);" & vbCrLf &
            "  ctx.lineTo(baseX,y+3.5*Zoom);" & vbCrLf &
            "  ctx.lineTo(peekX,y);" & vbCrLf &
            "  ctx.closePath();" & vbCrLf &
            "  ctx.fill();" & vbCrLf &
            "  //Text" & vbCrLf &
            "  ctx.shadowBlur=0.5*Zoom;" & vbCrLf &
            "  ctx.shadowOffsetX=0.35*Zoom;" & vbCrLf &
            "  ctx.shadowOffsetY=0.35*Zoom;" & vbCrLf &
            "  ctx.shadowColor='white';" & vbCrLf &
            "  var PinText='';" & vbCrLf &
            "  if(io==1)" & vbCrLf &
            "    {switch(compTyp)" & vbCrLf &
            "        {case 'Motor':" & vbCrLf &
            "         case 'Aktor':PinText=Math.abs(PinText);break;" & vbCrLf &
            "         default :PinText=pin.name;break;" & vbCrLf &
            "        }" & vbCrLf &
            "    }" & vbCrLf &
            "  else" & vbCrLf &
            "    {switch(compTyp)" & vbCrLf &
            "        {case 'Aktor':PinText=Math.abs(getFormatedValue(pin.value));break;" & vbCrLf &
            "         default :PinText=getFormatedValue(pin.value);break;" & vbCrLf &
            "        }" & vbCrLf &
            "    }" & vbCrLf &
            "  ctx.font=parseInt(12*Zoom)+'px Arial';" & vbCrLf &
            "  ctx.fillStyle='black';" & vbCrLf &
            "  ctx.textBaseline='top';" & vbCrLf &
            "  ctx.textAlign=(dir==1?'right':'left');" & vbCrLf &
            "  ctx.fillText(PinText,x+15*Zoom*dir,y+4*Zoom);" & vbCrLf &
            "}" & vbCrLf

            ' Strokes a wire through its points in canvas pixels. A selected wire is first stroked
            ' 5*Zoom wide in white as a halo, and its shadow is then turned off. The coloured line
            ' of 2*Zoom goes on top: for signalTyp 0 red when the value is non-zero and blue
            ' otherwise, magenta for other signal types. isNewWire removes the shadow; DrawSheet
            ' passes it only for the wire in progress, and undefined counts as false. With showID,
            ' once parseInt(7*Zoom) exceeds 5, the net id is written at the first point, aligned
            ' away from the first segment.
            s &= "function DrawWire(wire,ctx,Zoom,Origin,isNewWire)" & vbCrLf &
            "{ var sBlur=(wire.selected?12:6)*Zoom;" & vbCrLf &
            "  var sOffset=(wire.selected?4:2)*Zoom;" & vbCrLf &
            "  var alpha=(wire.selected?0.6:0.75);" & vbCrLf &
            "  var shadowColor=(isNewWire?'transparent':'rgba(0,0,0,'+alpha+')')" & vbCrLf &
            "  ctx.shadowBlur=sBlur;" & vbCrLf &
            "  ctx.shadowOffsetX=sOffset;" & vbCrLf &
            "  ctx.shadowOffsetY=sOffset;" & vbCrLf &
            "  ctx.shadowColor=shadowColor;" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.moveTo((wire.points[0].x+Origin.x)*Zoom,(wire.points[0].y+Origin.y)*Zoom);" & vbCrLf &
            "  for(var i=1;i<wire.points.length;i++)" & vbCrLf &
            "     {ctx.lineTo((wire.points[i].x+Origin.x)*Zoom,(wire.points[i].y+Origin.y)*Zoom);}" & vbCrLf &
            "  if(wire.selected)" & vbCrLf &
            "    {ctx.lineWidth=5*Zoom;" & vbCrLf &
            "     ctx.strokeStyle='white';" & vbCrLf &
            "	   ctx.stroke();" & vbCrLf &
            "	   ctx.shadowColor='transparent';" & vbCrLf &
            "	  }" & vbCrLf &
            "  else" & vbCrLf &
            "	  {ctx.shadowColor=shadowColor;" & vbCrLf &
            "    }" & vbCrLf &
            "  ctx.lineWidth=2*Zoom;" & vbCrLf &
            "  if(wire.signalTyp==0)" & vbCrLf &
            "    {ctx.strokeStyle=(wire.value?'red':'blue');}" & vbCrLf &
            "  else" & vbCrLf &
            "    {ctx.strokeStyle='magenta';}" & vbCrLf &
            "  ctx.stroke();" & vbCrLf &
            "  var fs=parseInt(7*Zoom);" & vbCrLf &
            "  if(fs>5 && showID)" & vbCrLf &
            "    {ctx.font=fs+'px Arial';" & vbCrLf &
            "     ctx.shadowBlur=0.5*Zoom;" & vbCrLf &
            "     ctx.shadowOffsetX=0.25*Zoom;" & vbCrLf &
            "     ctx.shadowOffsetY=0.25*Zoom;" & vbCrLf &
            "     ctx.shadowColor='white';" & vbCrLf &
            "     ctx.fillStyle='black';" & vbCrLf &
            "     ctx.textBaseline='bottom';" & vbCrLf &
            "     if(wire.points[0].x > wire.points[1].x)" & vbCrLf &
            "       {ctx.textAlign='right';}" & vbCrLf &
            "     else" & vbCrLf &
            "       {ctx.textAlign='left';}" & vbCrLf &
            "     ctx.fillText('ID:'+wire.id,(wire.points[0].x+Origin.x)*Zoom,(wire.points[0].y+Origin.y)*Zoom);" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf

            ' Draws a text box: its back colour filled with a drop shadow, then a white frame
            ' 1.5*Zoom outside when selected. The 20-unit title bar is then filled twice without
            ' shadow; with a semi-transparent back colour the two fills stack, so the bar looks
            ' denser than the body. A light top-left edge and a dark bottom-right edge give a
            ' raised look. The title is centred in the bar in the fore colour. getTxtBox4Pos uses
            ' the same 20-unit bar as the move handle.
            s &= "function DrawTextBox(txtBox,ctx,Zoom,Origin)" & vbCrLf &
            "{ ctx.shadowBlur=15*Zoom;" & vbCrLf &
            "  ctx.shadowOffsetX=5*Zoom;" & vbCrLf &
            "  ctx.shadowOffsetY=5*Zoom;" & vbCrLf &
            "  ctx.shadowColor='rgba(0,0,0,0.75)';" & vbCrLf &
            "  var tbX=(txtBox.x+Origin.x)*Zoom;" & vbCrLf &
            "  var tbY=(txtBox.y+Origin.y)*Zoom;" & vbCrLf &
            "  var tbW=txtBox.w*Zoom;" & vbCrLf &
            "  var tbH=txtBox.h*Zoom;" & vbCrLf &
            "  ctx.fillStyle=txtBox.backColor;" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.rect(tbX,tbY,tbW,tbH);" & vbCrLf &
            "  ctx.fill();" & vbCrLf &
            "  if(txtBox.selected)" & vbCrLf &
            "    {ctx.lineWidth=1;" & vbCrLf &
            "     ctx.strokeStyle='white';" & vbCrLf &
            "	 ctx.beginPath();" & vbCrLf &
            "     ctx.rect(tbX-1.5*Zoom,tbY-1.5*Zoom,tbW+3*Zoom,tbH+3*Zoom);" & vbCrLf &
            "     ctx.stroke();" & vbCrLf &
            "    }" & vbCrLf &
            "  ctx.shadowColor='transparent';" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.rect(tbX,tbY,tbW,20*Zoom);" & vbCrLf &
            "  ctx.fill();" & vbCrLf &
            "  ctx.fill();" & vbCrLf &
            "  ctx.lineWidth=Zoom;" & vbCrLf &
            "  ctx.strokeStyle='rgba(255,255,255,0.75)';" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.moveTo(tbX,tbY+tbH);" & vbCrLf &
            "  ctx.lineTo(tbX,tbY);" & vbCrLf &
            "  ctx.lineTo(tbX+tbW,tbY);" & vbCrLf &
            "  ctx.stroke();" & vbCrLf &
            "  ctx.strokeStyle='rgba(0,0,0,0.75)';" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.moveTo(tbX+tbW,tbY);" & vbCrLf &
            "  ctx.lineTo(tbX+tbW,tbY+tbH);" & vbCrLf &
            "  ctx.lineTo(tbX,tbY+tbH);" & vbCrLf &
            "  ctx.stroke();" & vbCrLf &
            "  ctx.textBaseline='middle';" & vbCrLf &
            "  ctx.textAlign='center';" & vbCrLf &
            "  ctx.fillStyle=txtBox.foreColor;" & vbCrLf &
            "  ctx.font='bold '+parseInt(12*Zoom)+'px Arial';" & vbCrLf &
            "  ctx.fillText(txtBox.title,tbX+tbW/2,tbY+10*Zoom);" & vbCrLf &
            "}" & vbCrLf

            ' Draws a possibly multi-line text string with its top-left corner at the anchor
            ' point. Newlines are swapped for the '%DA%' marker and the text is split on it, so
            ' the stored text may use either. The box width is the widest line measured in the
            ' final font, and its height is one font size per line: two lines at fontSize 24 and
            ' Zoom 1 give 48 px. The back colour fills that box, padded by Zoom on each side, a
            ' white frame marks selection, and the lines are drawn fontSize*Zoom apart.
            s &= "function DrawTextString(txtStr,ctx,Zoom,Origin)" & vbCrLf &
            "{ var tsX=(txtStr.x+Origin.x)*Zoom;" & vbCrLf &
            "  var tsY=(txtStr.y+Origin.y)*Zoom;" & vbCrLf &
            "  var lf='%DA%';" & vbCrLf &
            "  var txt=txtStr.text;" & vbCrLf &
            "  txt=txt.replace(/\n/g, lf);" & vbCrLf &
            "  txt=txt.split(lf);" & vbCrLf &
            "  ctx.textBaseline='top';" & vbCrLf &
            "  ctx.textAlign='left';" & vbCrLf &
            "  var fs=parseInt(txtStr.fontSize*Zoom);" & vbCrLf &
            "  ctx.font=txtStr.fontStyle+' '+fs+'px '+txtStr.font;" & vbCrLf &
            "  var w=0,tsW=0;" & vbCrLf &
            "  for(var i=0;i<txt.length;i++)" & vbCrLf &
            "     {var w=ctx.measureText(txt[i]).width;" & vbCrLf &
            "      if(w>tsW) {tsW=w;}" & vbCrLf &
            "     }" & vbCrLf &
            "  var h=parseInt(txtStr.fontSize*Zoom);" & vbCrLf &
            "  var tsH=h*txt.length;" & vbCrLf &
            "  ctx.fillStyle=txtStr.backColor;" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.rect(tsX-Zoom,tsY-Zoom,tsW+Zoom*2,tsH+Zoom*2);" & vbCrLf &
            "  ctx.fill();" & vbCrLf &
            "  if(txtStr.selected)" & vbCrLf &
            "    {ctx.lineWidth=1;" & vbCrLf &
            "     ctx.strokeStyle='white';" & vbCrLf &
            "	 ctx.beginPath();" & vbCrLf &
            "     ctx.rect(tsX-1.5*Zoom,tsY-1.5*Zoom,tsW+3*Zoom,tsH+3*Zoom);" & vbCrLf &
            "     ctx.stroke();" & vbCrLf &
            "    }" & vbCrLf &
            "  ctx.fillStyle=txtStr.foreColor;" & vbCrLf &
            "  for(var i=0;i<txt.length;i++)" & vbCrLf &
            "     {ctx.fillText(txt[i],tsX,tsY+i*h);}" & vbCrLf &
            "}" & vbCrLf

            ' Draws the paper and its drawing frame in canvas pixels, covering SheetWidth by
            ' SheetHeight from Origin. border is 10 units. The outer frame starts 5 borders in on
            ' the left and 1 border in on the other sides, and the thick inner frame sits 1.5
            ' borders inside it. The strips between the frames carry 8 numbered columns and 6
            ' lettered rows (A to F via fromCharCode). At Zoom 1 and Origin 0, x1 = 50 and x4 =
            ' 1475, so each column is 1425/8 ≈ 178 units wide, and rows are ≈ 172 high. A 450 by
            ' 50 title block in the lower-right corner holds the sheet name, sheet number, sheet
            ' total and NowDate.
            s &= "function DrawSheetPaper()" & vbCrLf &
            "{ var ctx=SheetCtx;" & vbCrLf &
            "  ctx.shadowBlur=15*Zoom;" & vbCrLf &
            "  ctx.shadowOffsetX=5*Zoom;" & vbCrLf &
            "  ctx.shadowOffsetY=5*Zoom;" & vbCrLf &
            "  ctx.shadowColor='rgba(0,0,0,0.75)';" & vbCrLf &
            "  var x=Origin.x*Zoom;" & vbCrLf &
            "  var y=Origin.y*Zoom;" & vbCrLf &
            "  var w=SheetWidth*Zoom;" & vbCrLf &
            "  var h=SheetHeight*Zoom;" & vbCrLf &
            "  ctx.fillStyle='rgba(255,255,255,0.75)';" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.rect(x,y,w,h);" & vbCrLf &
            "  ctx.fill();" & vbCrLf &
            "  ctx.shadowColor='transparent';" & vbCrLf &
            "  ctx.lineWidth=Zoom;" & vbCrLf &
            "  ctx.strokeStyle='rgba(220,220,220,1)';" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.moveTo(x,y+h);" & vbCrLf &
            "  ctx.lineTo(x,y);" & vbCrLf &
            "  ctx.lineTo(x+w,y);" & vbCrLf &
            "  ctx.stroke();" & vbCrLf &
            "  var border=10*Zoom;" & vbCrLf &
            "  var x1=x+5*border;" & vbCrLf &
            "  var x2=x1+1.5*border;" & vbCrLf &
            "  var x4=x+w-border;" & vbCrLf &
            "  var x3=x4-1.5*border;" & vbCrLf &
            "  var y1=y+border;" & vbCrLf &
            "  var y2=y1+1.5*border;" & vbCrLf &
            "  var y4=y+h-border;" & vbCrLf &
            "  var y3=y4-1.5*border;" & vbCrLf &
            "  ctx.strokeStyle='rgba(50,50,50,1)';" & vbCrLf &
            "  ctx.fillStyle='rgba(50,50,50,1)';" & vbCrLf &
            "  ctx.lineWidth=Zoom;" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.rect(x1,y1,x4-x1,y4-y1);" & vbCrLf &
            "  ctx.stroke();" & vbCrLf &
            "  ctx.lineWidth=3*Zoom;" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.rect(x2,y2,x3-x2,y3-y2);" & vbCrLf &
            "  ctx.stroke();" & vbCrLf &
            "  const HorizontalLines=6;" & vbCrLf &
            "  const VerticalLines=8;" & vbCrLf &
            "  var SpaceX=(x4-x1)/VerticalLines;" & vbCrLf &
            "  var SpaceY=(y4-y1)/HorizontalLines;" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.lineWidth=Zoom;" & vbCrLf &
            "  ctx.textBaseline='middle';" & vbCrLf &
            "  ctx.textAlign='center';" & vbCrLf &
            "  ctx.font=parseInt(11*Zoom)+'px Arial';" & vbCrLf &
            "  for(var i=0;i<VerticalLines;i++)" & vbCrLf &
            "     {var lx=x1+i*SpaceX;" & vbCrLf &
            "      if(i>0)" & vbCrLf &
            "        {ctx.moveTo(lx,y1);" & vbCrLf &
            "         ctx.lineTo(lx,y2);" & vbCrLf &
            "         ctx.moveTo(lx,y3);" & vbCrLf &
            "         ctx.lineTo(lx,y4);" & vbCrLf &
            "         ctx.stroke();" & vbCrLf &
            "        }" & vbCrLf &
            "        ctx.fillText(i+1,lx+SpaceX/2,(y1+y2)/2);" & vbCrLf &
            "        ctx.fillText(i+1,lx+SpaceX/2,(y3+y4)/2);" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var i=0;i<HorizontalLines;i++)" & vbCrLf &
            "     {var ly=y1+i*SpaceY;" & vbCrLf &
            "      if(i>0)" & vbCrLf &
            "        {ctx.moveTo(x1,ly);" & vbCrLf &
            "         ctx.lineTo(x2,ly);" & vbCrLf &
            "         ctx.moveTo(x3,ly);" & vbCrLf &
            "         ctx.lineTo(x4,ly);" & vbCrLf &
            "         ctx.stroke();" & vbCrLf &
            "        }" & vbCrLf &
            "        ctx.fillText(String.fromCharCode(i+65),(x1+x2)/2,ly+SpaceY/2);" & vbCrLf &
            "        ctx.fillText(String.fromCharCode(i+65),(x3+x4)/2,ly+SpaceY/2);" & vbCrLf &
            "     }" & vbCrLf &
            "  var headerW=450*Zoom,headerH=50*Zoom;" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.lineWidth=Zoom;" & vbCrLf &
            "  ctx.moveTo(x3-headerW*0.65,y3);" & vbCrLf &
            "  ctx.lineTo(x3-headerW*0.65,y3-headerH);" & vbCrLf &
            "  ctx.moveTo(x3-headerW*0.125,y3);" & vbCrLf &
            "  ctx.lineTo(x3-headerW*0.125,y3-headerH);" & vbCrLf &
            "  ctx.moveTo(x3-headerW*0.65,y3-headerH/2);" & vbCrLf &
            "  ctx.lineTo(x3,y3-headerH/2);" & vbCrLf &
            "  ctx.stroke();" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.lineWidth=3*Zoom;" & vbCrLf &
            "  ctx.moveTo(x3-headerW,y3);" & vbCrLf &
            "  ctx.lineTo(x3-headerW,y3-headerH);" & vbCrLf &
            "  ctx.lineTo(x3,y3-headerH);" & vbCrLf &
            "  ctx.stroke();" & vbCrLf &
            "  ctx.textBaseline='top';" & vbCrLf &
            "  ctx.textAlign='left';" & vbCrLf &
            "  ctx.font=parseInt(12*Zoom)+'px Arial';" & vbCrLf &
            "  ctx.fillText(Sheet[curSheet].name,x3-headerW*0.64,y3-headerH*0.4);" & vbCrLf &
            "  ctx.fillText('Blatt '+(curSheet+1),x3-50*Zoom,y3-headerH*0.85);" & vbCrLf &
            "  ctx.fillText('von  '+Sheet.length,x3-50*Zoom,y3-headerH*0.4);" & vbCrLf &
            "  ctx.font=parseInt(11*Zoom)+'px Arial';" & vbCrLf &
            "  ctx.fillText('Ausgedruckt am: '+NowDate,x3-headerW*0.99,y3-headerH*0.4);" & vbCrLf &
            "  ctx.font='bold '+parseInt(24*Zoom)+'px Arial';" & vbCrLf &
            "  ctx.fillText('DalmeRex',x3-headerW*0.99,y3-headerH*0.99);" & vbCrLf &
            "}" & vbCrLf

            ' Repaints the current sheet from scratch in a fixed layer order: paper, text boxes,
            ' components, wires, the wire in progress, text strings, and last the rubber band.
            ' Later layers cover earlier ones, so wires show over pins and text strings over
            ' everything else. Shadow settings left by the earlier draws stay on the context,
            ' which is why the band clears the offsets and blur before drawing.
            s &= "function DrawSheet()" & vbCrLf &
            "{ var ctx=SheetCtx;" & vbCrLf &
            "  ctx.clearRect(0,0,SheetCanvas.width,SheetCanvas.height);" & vbCrLf &
            "  DrawSheetPaper();" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].TextBox.length;i++)" & vbCrLf &
            "	   {DrawTextBox(Sheet[curSheet].TextBox[i],ctx,Zoom,Origin);}" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].Component.length;i++)" & vbCrLf &
            "	   {DrawComp(Sheet[curSheet].Component[i],ctx,Zoom,Origin);}" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].Wire.length;i++)" & vbCrLf &
            "     {DrawWire(Sheet[curSheet].Wire[i],ctx,Zoom,Origin);}" & vbCrLf &
            "  if(newWire!=null)" & vbCrLf &
            "    {DrawWire(newWire,ctx,Zoom,Origin,true);}" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].TextString.length;i++)" & vbCrLf &
            "	   {DrawTextString(Sheet[curSheet].TextString[i],ctx,Zoom,Origin);}" & vbCrLf &
            "  if(selectingBox.activ)" & vbCrLf &
            "    {ctx.beginPath();" & vbCrLf &
            "     ctx.fillStyle='rgba(0,0,255,0.1)';" & vbCrLf &
            "     ctx.strokeStyle='blue';" & vbCrLf &
            "     ctx.lineWidth=1;" & vbCrLf &
            "     ctx.shadowOffsetX=0;" & vbCrLf &
            "     ctx.shadowOffsetY=0;" & vbCrLf &
            "     ctx.shadowBlur=0;" & vbCrLf &
            "     createSelectingBoxPath(ctx);" & vbCrLf &
            "     ctx.fill();" & vbCrLf &
            "     ctx.stroke();" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf

            ' Runs every second for the enabled components on every sheet. 'Zeit' follows
            ' getDayTime. 'ZeitZähler' counts seconds while S is on and R is off, and outputs 1 on
            ' reaching max; 'ZeitZählerAna' outputs the count itself. 'Verz' counts seconds since
            ' compExecute last reset its counter. With on = 5, its output goes to 1 five ticks
            ' after the input rose, while rest shows 4, 3, 2, 1, 0. 'Impuls' alternates while its
            ' input is on, staying on for on ticks and off for off ticks. 'Taster' drops its
            ' output once its counter passes 1. The sheet is redrawn each tick.
            s &= "function timerTick()" & vbCrLf &
            "{ var out=0;" & vbCrLf &
            "  for(var s=0;s<Sheet.length;s++)" & vbCrLf &
            "     {for(var c=0;c<Sheet[s].Component.length;c++)" & vbCrLf &
            "         {var comp=Sheet[s].Component[c];" & vbCrLf &
            "          if(comp.enabled)" & vbCrLf &
            "            {switch(comp.typ)" & vbCrLf &
            "               {case 'Zeit':" & vbCrLf &
            "                   out=getDayTime(comp.Tcl);" & vbCrLf &
            "                   if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "                   break;" & vbCrLf &
            "                case 'ZeitZähler':" & vbCrLf &
            "                   if(comp.inport[0].value && !comp.inport[1].value)" & vbCrLf &
            "                     {comp.counter++;" & vbCrLf &
            "                      if(comp.counter>=comp.max) " & vbCrLf &
            "                        {comp.counter=comp.max;" & vbCrLf &
            "                         if(comp.outport.value!=1) {comp.outport.value=1;compOutChanged(comp);}" & vbCrLf &
            "                        }" & vbCrLf &
            "                     }" & vbCrLf &
            "                   break;" & vbCrLf &
            "                case 'ZeitZählerAna':" & vbCrLf &
            "                   if(comp.inport[0].value && !comp.inport[1].value)" & vbCrLf &
            "                     {comp.counter++;" & vbCrLf &
            "                      if(comp.counter>=comp.max) {comp.counter=comp.max;}" & vbCrLf &
            "                      if(comp.outport.value!=comp.counter) {comp.outport.value=comp.counter;compOutChanged(comp);}" & vbCrLf &
            "                     }" & vbCrLf &
            "                   break;" & vbCrLf &
            "                case 'Verz':" & vbCrLf &
            "                   comp.counter++;" & vbCrLf &
            "                   if(comp.inport[0].value)" & vbCrLf &
            "                     {comp.rest=comp.on-comp.counter;" & vbCrLf &
            "                      if(comp.counter>=comp.on)" & vbCrLf &
            "                        {comp.counter=comp.on;out=1;comp.rest=0;" & vbCrLf &
            "                         if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "                        }" & vbCrLf &
            "                     }" & vbCrLf &
            "                   else" & vbCrLf &
            "                     {comp.rest=comp.off-comp.counter;" & vbCrLf &
            "                      if(comp.counter>=comp.off) " & vbCrLf &
            "                        {comp.counter=comp.off;out=0;comp.rest=0;" & vbCrLf &
            "                         if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "                        }" & vbCrLf &
            "                     }" & vbCrLf &
            "                   break;" & vbCrLf &
            "                case 'Impuls':" & vbCrLf &
            "                   if(comp.inport[0].value)" & vbCrLf &
            "                     {comp.counter++;" & vbCrLf &
            "                      if(comp.outport.value) " & vbCrLf &
            "                        {if(comp.counter>=comp.on) {comp.counter=0;comp.outport.value=0;compOutChanged(comp);}}" & vbCrLf &
            "                      else " & vbCrLf &
            "                        {if(comp.counter>=comp.off) {comp.counter=0;comp.outport.value=1;compOutChanged(comp);}}" & vbCrLf &
            "                     }" & vbCrLf &
            "                   break;" & vbCrLf &
            "                case 'Taster':" & vbCrLf &
            "                   comp.counter++;" & vbCrLf &
            "                   if(comp.counter>1) {comp.outport.value=0;compOutChanged(comp);}" & vbCrLf &
            "                   break;" & vbCrLf &
            "                case 'PWM':" & vbCrLf &
            "                case 'I_Regler':" & vbCrLf &
            "                case 'D_Regler':" & vbCrLf &
            "               }" & vbCrLf &
            "            }" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "  DrawSheet();" & vbCrLf &
            "}" & vbCrLf

            ' Recomputes a component after input pin changed; disabled components do nothing. Most
            ' cases call compOutChanged only when the output differs, which ends propagation where
            ' nothing changes. 'Und' outputs 1 when the input sum equals the input count, 'Oder'
            ' the sign of the sum, and 'XOder' 1 when the sum is 1. 'Zähler' steps by counterDir =
            ' 1 - 2*D, so D = 1 counts down, and is kept within 0..max by setLimit. 'Multiplexer'
            ' adds 2^i per active input, so inputs 0 and 2 give 5. 'Flip' sets on S and clears on
            ' R. 'Signal_Out' forwards its input to matching 'Signal_In' components on all sheets.
            s &= "function compExecute(comp,pin)" & vbCrLf &
            "{ var inValue=0,out=0;" & vbCrLf &
            "  if(!comp.enabled) {return;}" & vbCrLf &
            "  switch(comp.typ)" & vbCrLf &
            "    {case 'Wert':" & vbCrLf &
            "        break;  " & vbCrLf &
            "     case 'Und':" & vbCrLf &
            "        for(var i=0;i<comp.inport.length;i++)" & vbCrLf &
            "           {inValue+=comp.inport[i].value;}" & vbCrLf &
            "        out=(inValue==comp.inport.length)?1:0;" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;  " & vbCrLf &
            "     case 'Oder':" & vbCrLf &
            "        for(var i=0;i<comp.inport.length;i++)" & vbCrLf &
            "           {inValue+=comp.inport[i].value;}" & vbCrLf &
            "        out=Math.sign(inValue);" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'XOder':" & vbCrLf &
            "        for(var i=0;i<comp.inport.length;i++)" & vbCrLf &
            "           {inValue+=comp.inport[i].value;}" & vbCrLf &
            "        out=(inValue==1)?1:0;" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Addier':" & vbCrLf &
            "        for(var i=0;i<comp.inport.length;i++)" & vbCrLf &
            "           {inValue+=comp.inport[i].value;}" & vbCrLf &
            "        if(comp.outport.value!=inValue) {comp.outport.value=inValue;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'DIF':" & vbCrLf &
            "        out=(comp.inport[0].value>comp.inport[1].value)?1:0;" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'OP':" & vbCrLf &
            "        out=(comp.inport[0].value-comp.inport[1].value)*comp.gain;" & vbCrLf &
            "        out=Math.round(out*100)/100;" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Zähler':" & vbCrLf &
            "        comp.counterDir=-comp.inport[2].value*2+1;" & vbCrLf &
            "        if(comp.inport[1].value) {comp.counter=0;}" & vbCrLf &
            "        if(comp.inport[0].value) {comp.counter+=comp.counterDir;}" & vbCrLf &
            "        comp.counter=setLimit(comp.counter,0,comp.max);" & vbCrLf &
            "        out=(comp.counter==comp.max)?1:0;" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'ZeitZähler':" & vbCrLf &
            "        if(comp.inport[1].value)" & vbCrLf &
            "          {comp.counter=0;if(comp.outport.value) {comp.outport.value=0;compOutChanged(comp);}}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'ZeitZählerAna':" & vbCrLf &
            "        if(comp.inport[1].value)" & vbCrLf &
            "          {comp.counter=0;if(comp.outport.value) {comp.outport.value=0;compOutChanged(comp);}}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'AnaZähler':" & vbCrLf &
            "        comp.counterDir=-comp.inport[2].value*2+1;" & vbCrLf &
            "        if(comp.inport[1].value) {comp.counter=0;}" & vbCrLf &
            "        if(comp.inport[0].value) {comp.counter+=comp.counterDir;}" & vbCrLf &
            "        comp.counter=setLimit(comp.counter,0,comp.max);" & vbCrLf &
            "        if(comp.outport.value!=comp.counter) {comp.outport.value=comp.counter;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'AnaSwitch':" & vbCrLf &
            "        out=(comp.inport[2].value)?comp.inport[1].value:comp.inport[0].value;" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'AnaControl':" & vbCrLf &
            "        out=(comp.inport[0].value>=comp.min && comp.inport[0].value<=comp.max)?1:0;" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Merker':" & vbCrLf &
            "        if(comp.inport[pin].value)" & vbCrLf &
            "          {out=pin+1; if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Multiplexer':" & vbCrLf &
            "        for(var i=0;i<comp.inport.length;i++)" & vbCrLf &
            "           {if(comp.inport[i].value) {out+=Math.pow(2,i);}}" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Flip':" & vbCrLf &
            "        if(comp.inport[pin].value)" & vbCrLf &
            "          {out=1-pin; if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'TFlip':" & vbCrLf &
            "        if(comp.inport[0].value) " & vbCrLf &
            "          {comp.outport.value=1-comp.outport.value;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Nicht':" & vbCrLf &
            "        var out=Math.abs(comp.inport[0].value-1);" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'FS':" & vbCrLf &
            "        if(comp.inport[0].value && comp.edgeUp) {comp.outport.value=1;compOutChanged(comp);}" & vbCrLf &
            "        if(comp.inport[0].value==0 && comp.edgeDown) {comp.outport.value=0;compOutChanged(comp);}" & vbCrLf &
            "        if(comp.inport[1].value) {comp.outport.value=0;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Neg':" & vbCrLf &
            "        out=-comp.inport[0].value;" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Verz':" & vbCrLf &
            "        comp.counter=0;" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Impuls':" & vbCrLf &
            "        if(comp.inport[0].value) " & vbCrLf &
            "          {comp.counter=0;}" & vbCrLf &
            "        else" & vbCrLf &
            "          {if(comp.outport.value) {comp.outport.value=0;compOutChanged(comp);}}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'PWM':" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'P_Regler':" & vbCrLf &
            "        out=comp.inport[0].value*comp.gain;" & vbCrLf &
            "        out=Math.round(out*1000)/1000;" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'I_Regler':" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'SMT':" & vbCrLf &
            "        if(comp.inport[0].value>=comp.max && comp.outport.value==0) {comp.outport.value=1;compOutChanged(comp);}" & vbCrLf &
            "        if(comp.inport[0].value<comp.min && comp.outport.value==1) {comp.outport.value=0;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Aktor':" & vbCrLf &
            "        out=setLimit(comp.inport[0].value,0,1);" & vbCrLf &
            "        comp.inport[0].value=out;" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Motor':" & vbCrLf &
            "        out=setLimit(comp.inport[0].value,0,100);" & vbCrLf &
            "        comp.inport[0].value=out;" & vbCrLf &
            "        if(comp.outport.value!=out) {comp.outport.value=out;compOutChanged(comp);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Meldung':" & vbCrLf &
            "        comp.outport.value=comp.inport[0].value;" & vbCrLf &
            "        if(comp.inport[0].value)" & vbCrLf &
            "          {DrawSheet();" & vbCrLf &
            "           alert(comp.message);}" & vbCrLf &
            "        break;" & vbCrLf &
            "     case 'Signal_Out':" & vbCrLf &
            "        out=comp.inport[0].value;" & vbCrLf &
            "        for(var s=0;s<Sheet.length;s++)" & vbCrLf &
            "           {for(var c=0;c<Sheet[s].Component.length;c++)" & vbCrLf &
            "               {var comp2=Sheet[s].Component[c];" & vbCrLf &
            "                if(comp2.typ=='Signal_In' && comp2.sensor==comp.aktor)" & vbCrLf &
            "                  {if(comp2.outport.value!=out) {comp2.outport.value=out;compOutChanged(comp2);}}" & vbCrLf &
            "               }" & vbCrLf &
            "           }" & vbCrLf &
            "        break;" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf

            ' Pushes a component's output value into its net. It first looks up the sheet holding
            ' the component, because simulation can reach components on any sheet. Every wire on
            ' that sheet carrying the outport's net id then takes the value, and wireValueChanged
            ' passes it on to the attached inputs. The sheet is redrawn after each call, so a long
            ' cascade redraws many times.
            s &= "function compOutChanged(comp)" & vbCrLf &
            "{ var sheet=getSheet4CompId(comp.id);" & vbCrLf &
            "  var wires=getWires4NetId(comp.outport.id,sheet);" & vbCrLf &
            "  for(var i=0;i<wires.length;i++)" & vbCrLf &
            "     {var wire=Sheet[sheet].Wire[wires[i]];" & vbCrLf &
            "      wire.value=comp.outport.value;" & vbCrLf &
            "      wireValueChanged(wire);" & vbCrLf &
            "     }" & vbCrLf &
            "  DrawSheet();" & vbCrLf &
            "}" & vbCrLf

            ' Copies a wire's value into every input pin, on every sheet, whose id equals the
            ' wire's net id, and runs compExecute for that component with the pin index.
            ' Propagation is depth-first: a changed output recurses through compOutChanged before
            ' the next pin in this scan is visited. Net ids from getFreeWireId are checked against
            ' all sheets before use.
            s &= "function wireValueChanged(wire)" & vbCrLf &
            "{ for(var s=0;s<Sheet.length;s++)" & vbCrLf &
            "     {for(var c=0;c<Sheet[s].Component.length;c++)" & vbCrLf &
            "         {var comp=Sheet[s].Component[c];" & vbCrLf &
            "          for(var p=0;p<comp.inport.length;p++)" & vbCrLf &
            "             {var pin=comp.inport[p];" & vbCrLf &
            "              if(pin.id==wire.id)" & vbCrLf &
            "                {pin.value=wire.value;" & vbCrLf &
            "                 compExecute(comp,p);" & vbCrLf &
            "                }" & vbCrLf &
            "             }" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "}" & vbCrLf

            ' Returns 1 when the current time falls within any entry of the time program, and 0
            ' otherwise. (getDay()+6)%7 renumbers weekdays from Monday 0 to Sunday 6, and the time
            ' is counted in minutes since midnight. Both ranges are inclusive: an entry with days
            ' 0 to 4 and minutes 480 to 1200 gives 1 on a Wednesday at 12:30 (day 2, minute 750).
            ' When tcl is null, nothing is returned.
            s &= "function getDayTime(tcl)" & vbCrLf &
            "{ if(tcl!=null)" & vbCrLf &
            "    {var d=new Date();" & vbCrLf &
            "     var wd=(d.getDay()+ 6) % 7;" & vbCrLf &
            "     var m=d.getMinutes()+d.getHours()*60;" & vbCrLf &
            "     for(var i=0;i<tcl.length;i++)" & vbCrLf &
            "        {if(tcl[i].StartDay<=wd && tcl[i].EndDay>=wd && tcl[i].StartTime<=m && tcl[i].EndTime>=m) return 1;}" & vbCrLf &
            "     return 0;" & vbCrLf &
            "    }" & vbCrLf &
            "}" & vbCrLf

            ' Moves other components out of the way of the component at index, recursively. Each
            ' component except the mover and the one being dragged (pushCompId) is tested against
            ' the mover with isShapeCollision. In eSpringback mode the test uses the other
            ' component's home position xprev/yprev, so parts spring back once the mover leaves.
            ' On a hit, the direction from the mover's centre to the other's centre picks a side,
            ' and the other part is placed flush against the mover: a mover at x 0 with width 90
            ' pushes a part on its right to x 90. The pushed part pushes others in turn, with
            ' pushCount capping nesting at 1000. Displaced parts with no collision return home
            ' through verifyCompPos.
            s &= "function pushComponents(index)" & vbCrLf &
            "{ pushCount++;" & vbCrLf &
            "  var moveComp=Sheet[curSheet].Component[index];" & vbCrLf &
            "  var moveBodyRec={x:moveComp.x,y:moveComp.y,w:moveComp.w,h:moveComp.h};" & vbCrLf &
            "  var moveBodyCenter={x:moveBodyRec.x+moveBodyRec.w/2,y:moveBodyRec.y+moveBodyRec.h/2};" & vbCrLf &
            "  var angle=0" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].Component.length;i++)" & vbCrLf &
            "     {if(i!=pushCompId && i!=index)" & vbCrLf &
            "        { var pushComp=Sheet[curSheet].Component[i];" & vbCrLf &
            "          var pushBodyRec;" & vbCrLf &
            "          if(pushCompMode==eSpringback)" & vbCrLf &
            "            {pushBodyRec={x:pushComp.xprev,y:pushComp.yprev,w:pushComp.w,h:pushComp.h}}" & vbCrLf &
            "          else" & vbCrLf &
            "            {pushBodyRec={x:pushComp.x,y:pushComp.y,w:pushComp.w,h:pushComp.h}}" & vbCrLf &
            "          if(isShapeCollision(moveBodyRec,pushBodyRec))" & vbCrLf &
            "            { var newPos;" & vbCrLf &
            "              var pushBodyCenter={x:pushComp.x+pushComp.w/2,y:pushComp.y+pushComp.h/2};" & vbCrLf &
            "              angle=getPointAngle(moveBodyCenter, pushBodyCenter);" & vbCrLf &
            "              if(angle>=315 || angle<45) //rechts" & vbCrLf &
            "                 {newPos={x:moveBodyRec.x+moveBodyRec.w,y:pushComp.y};}" & vbCrLf &
            "              else if(angle>=45 && angle<135) //unten" & vbCrLf &
            "                 {newPos={x:pushComp.x,y:moveBodyRec.y+moveBodyRec.h};}" & vbCrLf &
            "              else if(angle>=135 && angle<225) //links" & vbCrLf &
            "                 {newPos={x:moveBodyRec.x-pushBodyRec.w,y:pushComp.y};}" & vbCrLf &
            "              else if(angle>=225 && angle<315) //oben" & vbCrLf &
            "                 {newPos={x:pushComp.x,y:moveBodyRec.y-pushBodyRec.h};}" & vbCrLf &
            "              pushComp.x=newPos.x;" & vbCrLf &
            "              pushComp.y=newPos.y;" & vbCrLf &
            "              updateGraphics(pushComp);" & vbCrLf &
            "              moveConnectedWires(pushComp);" & vbCrLf &
            "              if(pushCount<1000)" & vbCrLf &
            "                {pushComponents(i);}" & vbCrLf &
            "              else" & vbCrLf &
            "                {break;}" & vbCrLf &
            "            }" & vbCrLf &
            "          else if(pushCompMode==eSpringback && !(pushComp.x==pushComp.xprev && pushComp.y==pushComp.yprev))" & vbCrLf &
            "            { var newPos=verifyCompPos(i,{x:pushComp.xprev,y:pushComp.yprev});" & vbCrLf &
            "              pushComp.x=newPos.x;" & vbCrLf &
            "              pushComp.y=newPos.y;" & vbCrLf &
            "              updateGraphics(pushComp);" & vbCrLf &
            "              moveConnectedWires(pushComp);" & vbCrLf &
            "            }" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  pushCount--;" & vbCrLf &
            "}" & vbCrLf

            ' Returns a position for the component at index near newPos. In eWalkaround mode, any
            ' overlap with another component returns the component's current position, so the move
            ' is refused. In the other modes, each overlapping component, checked once in array
            ' order, shifts newPos to its side facing the candidate, chosen from the angle between
            ' the two centres. Every component has width 90 from updateGraphics, so the left case,
            ' which subtracts the obstacle's width, also clears the mover's own width.
            s &= "function verifyCompPos(index,newPos)" & vbCrLf &
            "{ for(var i=0;i<Sheet[curSheet].Component.length;i++)" & vbCrLf &
            "     {//das bewegte Teil nicht berücksichtigen" & vbCrLf &
            "      if(i!=index)" & vbCrLf &
            "        {var compRec={x:Sheet[curSheet].Component[i].x,y:Sheet[curSheet].Component[i].y,w:Sheet[curSheet].Component[i].w,h:Sheet[curSheet].Component[i].h};" & vbCrLf &
            "         var compCenter={x:compRec.x+compRec.w/2,y:compRec.y+compRec.h/2};" & vbCrLf &
            "         var moveBodyRec={x:newPos.x,y:newPos.y,w:Sheet[curSheet].Component[index].w,h:Sheet[curSheet].Component[index].h};" & vbCrLf &
            "         var moveBodyCenter={x:moveBodyRec.x+moveBodyRec.w/2,y:moveBodyRec.y+moveBodyRec.h/2};" & vbCrLf &
            "         if(isShapeCollision(compRec,moveBodyRec))" & vbCrLf &
            "           {var angle;" & vbCrLf &
            "            if(pushCompMode==eWalkaround)" & vbCrLf &
            "              {return {x:Sheet[curSheet].Component[index].x,y:Sheet[curSheet].Component[index].y}}" & vbCrLf &
            "            angle=getPointAngle(compCenter,moveBodyCenter);" & vbCrLf &
            "            if(angle>=315 || angle<45) //rechts" & vbCrLf &
            "               {newPos={x:compRec.x+compRec.w,y:newPos.y};}" & vbCrLf &
            "            else if(angle>=45 && angle<135) //unten" & vbCrLf &
            "               {newPos={x:newPos.x,y:compRec.y+compRec.h};}" & vbCrLf &
            "            else if(angle>=135 && angle<225) //links" & vbCrLf &
            "               {newPos={x:compRec.x-compRec.w,y:newPos.y};}" & vbCrLf &
            "            else if(angle>=225 && angle<315) //oben" & vbCrLf &
            "               {newPos={x:newPos.x,y:compRec.y-compRec.h};}" & vbCrLf &
            "           }" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  return {x:newPos.x,y:newPos.y};" & vbCrLf &
            "}" & vbCrLf

            ' Tests two rectangles in sheet units for overlap by building a canvas path and
            ' sampling points against it. Each rectangle is shrunk by 1 unit per side, so
            ' rectangles that only share an edge, such as x 0..90 and x 90..180, do not count. The
            ' four corners and four edge midpoints of each rectangle are tested against the other
            ' one, and only these sixteen points decide the result. The call replaces SheetCtx's
            ' current path, so drawing code must start its own path afterwards.
            s &= "function isShapeCollision(rec1,rec2)" & vbCrLf &
            "{ SheetCtx.beginPath();" & vbCrLf &
            "  SheetCtx.rect(rec1.x+1,rec1.y+1,rec1.w-2,rec1.h-2);" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec2.x,rec2.y)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec2.x+rec2.w,rec2.y)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec2.x+rec2.w,rec2.y+rec2.h)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec2.x,rec2.y+rec2.h)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec2.x+rec2.w/2,rec2.y)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec2.x+rec2.w,rec2.y+rec2.h/2)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec2.x+rec2.w/2,rec2.y+rec2.h)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec2.x,rec2.y+rec2.h/2)) return true;" & vbCrLf &
            "  SheetCtx.beginPath();" & vbCrLf &
            "  SheetCtx.rect(rec2.x+1,rec2.y+1,rec2.w-2,rec2.h-2);" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec1.x,rec1.y)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec1.x+rec1.w,rec1.y)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec1.x+rec1.w,rec1.y+rec1.h)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec1.x,rec1.y+rec1.h)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec1.x+rec1.w/2,rec1.y)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec1.x+rec1.w,rec1.y+rec1.h/2)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec1.x+rec1.w/2,rec1.y+rec1.h)) return true;" & vbCrLf &
            "  if(SheetCtx.isPointInPath(rec1.x,rec1.y+rec1.h/2)) return true;" & vbCrLf &
            "  return false;" & vbCrLf &
            "}" & vbCrLf

            ' Returns the direction from pt0 to pt1, normalised into the range 0 up to 360;
            ' coincident points give 0. Math.atan covers only half a turn, so when pt1 lies left
            ' of pt0 the result is turned by 180. Callers read it in degrees with 0 to the right.
            ' Canvas y grows downward, so the 45 to 135 range means below, as the comments in
            ' pushComponents state.
            s &= "function getPointAngle(pt0,pt1)" & vbCrLf &
            "{ var dx = pt1.x - pt0.x;" & vbCrLf &
            "  var dy = pt1.y - pt0.y;" & vbCrLf &
            "  if(dx==0 && dy==0) {return 0;}" & vbCrLf &
            "  var angle = Math.atan(dy/dx)/rad;" & vbCrLf &
            "  if(pt0.x > pt1.x) {angle -= 180;}" & vbCrLf &
            "  return (360 + angle) % 360;" & vbCrLf &
            "}" & vbCrLf

            ' Splits a label into at most two lines in txt. A label under 20 characters stays on
            ' one line. Otherwise the code looks leftward from the middle m = floor(length/2), up
            ' to 0.7*m positions, for a space, and splits there so the space starts the second
            ' line. Failing that, it looks for a character code below 91, a range that includes
            ' capitals, digits and the space; failing that, it splits exactly at the middle. A
            ' 24-character label with a space at index 10 has m = 12, finds the space at i = 2,
            ' and splits into 10 and 14 characters.
            s &= "function getCompBreakString(txt,s)" & vbCrLf &
            "{ var l=s.length;" & vbCrLf &
            "  if(l<20) {txt[0]=s;return;}" & vbCrLf &
            "  var m=Math.floor(l/2);" & vbCrLf &
            "  for(var i=0;i<m*0.7;i++)" & vbCrLf &
            "     {if(s.substr(m-i,1)==' ')" & vbCrLf &
            "        {txt[0]=s.substr(0,m-i);" & vbCrLf &
            "         txt[1]=s.substr(m-i);" & vbCrLf &
            "         return;" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "     {if(s.substr(m+i,1)==' ')" & vbCrLf &
            "        {txt[0]=s.substr(0,m+i);" & vbCrLf &
            "         txt[1]=s.substr(m+i);" & vbCrLf &
            "         return;" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var i=0;i<m*0.7;i++)" & vbCrLf &
            "     {if(s.charCodeAt(m-i)<91)" & vbCrLf &
            "        {txt[0]=s.substr(0,m-i);" & vbCrLf &
            "         txt[1]=s.substr(m-i);" & vbCrLf &
            "         return;" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "     {if(s.charCodeAt(m+i)<91)" & vbCrLf &
            "        {txt[0]=s.substr(0,m+i);" & vbCrLf &
            "         txt[1]=s.substr(m+i);" & vbCrLf &
            "         return;" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  txt[0]=s.substr(0,m);" & vbCrLf &
            "  txt[1]=s.substr(m);" & vbCrLf &
            "}" & vbCrLf

            ' Formats a value for pin labels to about three significant digits. Under 10 it keeps
            ' two decimals (3.14159 → 3.14), under 100 one decimal (42.37 → 42.4), and under 1000
            ' none (512.6 → 513). Larger values become strings with a suffix: 2345 → '2.35k',
            ' 45678 → '45.7k', 456789 → '457k', 2345678 → '2.35M'. The absolute value chooses the
            ' range, so a negative value formats like a positive one and keeps its sign.
            s &= "function getFormatedValue(value)" & vbCrLf &
            "{ var v=Math.abs(value);" & vbCrLf &
            "  if(v < 10)" & vbCrLf &
            "    {return Math.round(value*100)/100;}" & vbCrLf &
            "  else if(v < 100)" & vbCrLf &
            "    {return Math.round(value*10)/10;}" & vbCrLf &
            "  else if(v < 1000)" & vbCrLf &
            "    {return Math.round(value);}" & vbCrLf &
            "  else if(v < 10000)" & vbCrLf &
            "    {return Math.round(value/10)/100+'k';}" & vbCrLf &
            "  else if(v < 100000)" & vbCrLf &
            "    {return Math.round(value/100)/10+'k';}" & vbCrLf &
            "  else if(v < 1000000)" & vbCrLf &
            "    {return Math.round(value/1000)+'k';}" & vbCrLf &
            "  else" & vbCrLf &
            "    {return Math.round(value/10000)/100+'M';}" & vbCrLf &
            "}" & vbCrLf

            ' Returns the info text of the first library entry with the component's type, or an
            ' empty string when none matches. SheetCanvasMouseMove shows this text while the
            ' pointer is over a component body.
            s &= "function getCompInfo(comp)" & vbCrLf &
            "{ for(var i=0;i<LibComp.length;i++)" & vbCrLf &
            "     {if(LibComp[i].typ==comp.typ) {return LibComp[i].info};}" & vbCrLf &
            "  return '';" & vbCrLf &
            "}" & vbCrLf

            ' Returns the index of the sheet holding the component with this id, or -1.
            ' compOutChanged needs it because components on any sheet can change, not only the
            ' sheet on screen.
            s &= "function getSheet4CompId(id)" & vbCrLf &
            "{for(var s=0;s<Sheet.length;s++)" & vbCrLf &
            "    {for(var i=0;i<Sheet[s].Component.length;i++)" & vbCrLf &
            "        {if(Sheet[s].Component[i].id==id) return s;}" & vbCrLf &
            "    }" & vbCrLf &
            " return -1;" & vbCrLf &
            "}" & vbCrLf

            ' Changes a component's input count, kept within 2..10. When shrinking, the net of
            ' each dropped pin is removed from the current sheet with removeWire, which drops
            ' every wire of that net, and the pins are then cut off. When growing, fresh pins from
            ' createInportArray are appended so their names fit the type. setCompDefaultPar then
            ' rebuilds the pin-to-wire ids, and updateGraphics recomputes the height and output
            ' position. Input y positions depend only on their index, so existing inputs stay put.
            ' The output moves, though: going from 2 to 3 inputs shifts it from y+40 to y+60.
            s &= "function setCompInportCount(comp,cnt)" & vbCrLf &
            "{ if(cnt<2) {cnt=2;}" & vbCrLf &
            "  if(cnt>10) {cnt=10;}" & vbCrLf &
            "  if(cnt<comp.inport.length)" & vbCrLf &
            "    {for(var i=cnt;i<comp.inport.length;i++)" & vbCrLf &
            "        {var wire=getWire4Id(comp.inport[i].id);" & vbCrLf &
            "         if(wire>=0)" & vbCrLf &
            "           {removeWire(Sheet[curSheet].Wire[wire].id);}" & vbCrLf &
            "        } " & vbCrLf &
            "     comp.inport.splice(cnt,comp.inport.length-cnt);" & vbCrLf &
            "    }" & vbCrLf &
            "  if(cnt>comp.inport.length)" & vbCrLf &
            "    {var inp=createInportArray(comp.typ,cnt);" & vbCrLf &
            "     for(var i=comp.inport.length;i<cnt;i++)" & vbCrLf &
            "        {comp.inport[i]=inp[i];}" & vbCrLf &
            "    }" & vbCrLf &
            "  comp=setCompDefaultPar(curSheet,comp);" & vbCrLf &
            "  comp=updateGraphics(comp);" & vbCrLf &
            "  return comp;" & vbCrLf &
            "}" & vbCrLf

            ' Deletes a component from the current sheet. Wires touching it at either end are
            ' removed first, scanning backward because removeWire splices the array; this also
            ' resets the inputs those wires fed and re-executes their components. An interval
            ' stored in comp.timer is cleared before the component is spliced out. activeComp is
            ' reset because the indices after the removed component shift down.
            s &= "function removeComponent(id)" & vbCrLf &
            "{ for(var i=Sheet[curSheet].Wire.length-1;i>=0;i--)" & vbCrLf &
            "     {if(Sheet[curSheet].Wire[i].start.comp==id || Sheet[curSheet].Wire[i].end.comp==id)" & vbCrLf &
            "        {removeWire(Sheet[curSheet].Wire[i].id);}" & vbCrLf &
            "     }" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].Component.length;i++)" & vbCrLf &
            "     {if(Sheet[curSheet].Component[i].id==id)" & vbCrLf &
            "        {if(Sheet[curSheet].Component[i].timer) {window.clearInterval(Sheet[curSheet].Component[i].timer);}" & vbCrLf &
            "         Sheet[curSheet].Component.splice(i,1);break;" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  activeComp=-1;" & vbCrLf &
            "}" & vbCrLf

            ' Returns the smallest component id above 100 that no sheet uses, so ids of deleted
            ' components are reused. Ids stay unique across sheets, which getComp4Id and
            ' getSheet4CompId rely on.
            s &= "function getFreeCompId()" & vbCrLf &
            "{ var id=100;" & vbCrLf &
            "  do {id++;} while(isUsedCompId(id));" & vbCrLf &
            "  return id;" & vbCrLf &
            "}" & vbCrLf

            ' Checks every sheet, not only the current one, for a component with this id.
            s &= "function isUsedCompId(id)" & vbCrLf &
            "{ for(var s=0;s<Sheet.length;s++)" & vbCrLf &
            "    {for(var i=0;i<Sheet[s].Component.length;i++)" & vbCrLf &
            "        {if(Sheet[s].Component[i].id==id) {return true;}}" & vbCrLf &
            "    }" & vbCrLf &
            "    return false;" & vbCrLf &
            "}" & vbCrLf

            ' Finds a component by id across all sheets and returns null when none matches, so
            ' callers that read fields from the result need an id that exists.
            s &= "function getComp4Id(id)" & vbCrLf &
            "{ for(var s=0;s<Sheet.length;s++)" & vbCrLf &
            "     {for(var i=0;i<Sheet[s].Component.length;i++)" & vbCrLf &
            "       {if(Sheet[s].Component[i].id==id) " & vbCrLf &
            "          {return Sheet[s].Component[i];}" & vbCrLf &
            "       }" & vbCrLf &
            "    }" & vbCrLf &
            "  return null;" & vbCrLf &
            "}" & vbCrLf

            ' Hit-tests component bodies in canvas pixels. The test area starts PinLength to the
            ' right of comp.x and spans BodyWidth, so the pin strips are excluded and a press on a
            ' pin falls through to getPin4Pos. The first component in array order that contains
            ' the point is returned; otherwise the result is null.
            s &= "function getComp4Pos(pos)" & vbCrLf &
            "{ for(var i=0;i<Sheet[curSheet].Component.length;i++)" & vbCrLf &
            "     {var comp=Sheet[curSheet].Component[i];" & vbCrLf &
            "      var x=(comp.x+Origin.x+PinLength)*Zoom;" & vbCrLf &
            "      var y=(comp.y+Origin.y)*Zoom;" & vbCrLf &
            "      var w=BodyWidth*Zoom;" & vbCrLf &
            "      var h=PinOffset*comp.inport.length*Zoom;" & vbCrLf &
            "      SheetCtx.beginPath();" & vbCrLf &
            "      SheetCtx.rect(x,y,w,h);" & vbCrLf &
            "      if(SheetCtx.isPointInPath(pos.x,pos.y))" & vbCrLf &
            "        {return comp;}" & vbCrLf &
            "     }" & vbCrLf &
            "  return null;" & vbCrLf &
            "}" & vbCrLf

            ' Finds the pin lying exactly on a sheet point; initParts uses it when resolving wire
            ' ends. Each component's inputs are checked before its output. The result holds the
            ' component id and the pin index, with -1 for the output. When no pin matches it
            ' returns {comp:-1,pin:-2}, the same code a wire in progress uses for its open end.
            s &= "function getCompPin4Pos(sheet,pos)" & vbCrLf &
            "{ for(var i=0;i<sheet.Component.length;i++)" & vbCrLf &
            "    {for(var p=0;p<sheet.Component[i].inport.length;p++)" & vbCrLf &
            "        {if(sheet.Component[i].inport[p].x==pos.x && sheet.Component[i].inport[p].y==pos.y)" & vbCrLf &
            "            {return {comp:sheet.Component[i].id,pin:p};}" & vbCrLf &
            "        }" & vbCrLf &
            "     if(sheet.Component[i].outport.x==pos.x && sheet.Component[i].outport.y==pos.y)" & vbCrLf &
            "       {return {comp:sheet.Component[i].id,pin:-1};}" & vbCrLf &
            "    }" & vbCrLf &
            "  return {comp:-1,pin:-2};" & vbCrLf &
            "}" & vbCrLf

            ' Hit-tests connectable pins in canvas pixels, using a 10 by 10 unit square around
            ' each pin point from setPinArea. Components are checked in array order, each one's
            ' inputs before its output. The first hit returns the component, the pin object and
            ' its code (index, or -1 for the output); otherwise the result is null.
            s &= "function getPin4Pos(pos)" & vbCrLf &
            "{ for(var i=0;i<Sheet[curSheet].Component.length;i++)" & vbCrLf &
            "     {var comp=Sheet[curSheet].Component[i];" & vbCrLf &
            "      for(var p=0;p<comp.inport.length;p++)" & vbCrLf &
            "         {if(comp.inport[p].connectable)" & vbCrLf &
            "            {SheetCtx.beginPath();" & vbCrLf &
            "             setPinArea(SheetCtx,comp.inport[p]);" & vbCrLf &
            "             if(SheetCtx.isPointInPath(pos.x,pos.y))" & vbCrLf &
            "               {return {comp:comp,pin:comp.inport[p],pinId:p};}" & vbCrLf &
            "            }" & vbCrLf &
            "         }" & vbCrLf &
            "      if(comp.outport.connectable)" & vbCrLf &
            "        {setPinArea(SheetCtx,comp.outport);" & vbCrLf &
            "         if(SheetCtx.isPointInPath(pos.x,pos.y))" & vbCrLf &
            "           {return {comp:comp,pin:comp.outport,pinId:-1};}" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  return null;" & vbCrLf &
            "}" & vbCrLf

            ' Starts a path holding the square from 5 units before to 5 units after the pin point
            ' on each axis, scaled to canvas pixels; at Zoom 2 that is a 20 px square.
            s &= "function setPinArea(ctx,pin)" & vbCrLf &
            "{ var x=(pin.x+Origin.x-5)*Zoom;" & vbCrLf &
            "  var y=(pin.y+Origin.y-5)*Zoom;" & vbCrLf &
            "  ctx.beginPath();" & vbCrLf &
            "  ctx.rect(x,y,Zoom*10,Zoom*10);" & vbCrLf &
            "}" & vbCrLf

            ' Recomputes each pin's net id from the wires of the given sheet and fills in missing
            ' fields. Every pin is first reset to -2, then takes the id of the first wire whose
            ' first or last point lies exactly on it, so pin coordinates must already be current.
            ' Connectability comes from the component type. Fields absent on loaded or new
            ' components get defaults: counterDir 1, rest 0, TcOn true, and a time program holding
            ' one TimeProg(480,1200,2,4). Existing fields are kept, so a loaded Tcl string
            ' survives until initParts converts it.
            s &= "function setCompDefaultPar(sheet,comp)" & vbCrLf &
            "{ var out=0;" & vbCrLf &
            "  for(var i=0;i<comp.inport.length;i++)" & vbCrLf &
            "    { comp.inport[i].id=-2;" & vbCrLf &
            "      comp.inport[i].connectable=isInportConnectable(comp.typ);" & vbCrLf &
            "      for(var w=0;w<Sheet[sheet].Wire.length;w++)" & vbCrLf &
            "        {var wire=Sheet[sheet].Wire[w];" & vbCrLf &
            "         var pl=wire.points.length-1;" & vbCrLf &
            "         if((wire.points[0].x==comp.inport[i].x && wire.points[0].y==comp.inport[i].y) || (wire.points[pl].x==comp.inport[i].x && wire.points[pl].y==comp.inport[i].y))" & vbCrLf &
            "           {comp.inport[i].id=wire.id;break;}" & vbCrLf &
            "        }" & vbCrLf &
            "    }" & vbCrLf &
            "  comp.outport.id=-2;" & vbCrLf &
            "  comp.outport.connectable=isOutportConnectable(comp.typ);" & vbCrLf &
            "  for(var w=0;w<Sheet[sheet].Wire.length;w++)" & vbCrLf &
            "     {var wire=Sheet[sheet].Wire[w];" & vbCrLf &
            "      var pl=wire.points.length-1;" & vbCrLf &
            "      if((wire.points[0].x==comp.outport.x && wire.points[0].y==comp.outport.y) || (wire.points[pl].x==comp.outport.x && wire.points[pl].y==comp.outport.y))" & vbCrLf &
            "        {comp.outport.id=wire.id;break;}" & vbCrLf &
            "     }" & vbCrLf &
            "  if(typeof(comp.counterDir)=='undefined') {comp.counterDir=1;}" & vbCrLf &
            "  if(typeof(comp.rest)=='undefined') {comp.rest=0;}" & vbCrLf &
            "  if(typeof(comp.Tcl)=='undefined') {comp.Tcl=new Array();comp.Tcl[0]=new TimeProg(480,1200,2,4);}" & vbCrLf &
            "  if(typeof(comp.TcOn)=='undefined') {comp.TcOn=true;}" & vbCrLf &
            "  return comp;" & vbCrLf &
            "}" & vbCrLf

            ' Lists the types whose inputs cannot take wires, namely 'Wert', 'Sensor', 'Kontakt',
            ' 'Zeit' and 'Signal_In'. getPin4Pos and connectPins skip such pins. Any other type,
            ' including an unknown one, returns true.
            s &= "function isInportConnectable(typ)" & vbCrLf &
            "{ switch(typ)" & vbCrLf &
            "     {case 'Wert':" & vbCrLf &
            "      case 'Sensor':" & vbCrLf &
            "      case 'Kontakt':" & vbCrLf &
            "      case 'Zeit':" & vbCrLf &
            "      case 'Signal_In':" & vbCrLf &
            "         return false;" & vbCrLf &
            "     }" & vbCrLf &
            "  return true;" & vbCrLf &
            "}" & vbCrLf

            ' Lists the types whose output cannot take wires, namely 'Aktor', 'Motor', 'Macro' and
            ' 'Signal_Out'. Any other type returns true.
            s &= "function isOutportConnectable(typ)" & vbCrLf &
            "{ switch(typ)" & vbCrLf &
            "     {case 'Aktor':" & vbCrLf &
            "      case 'Motor':" & vbCrLf &
            "      case 'Macro':" & vbCrLf &
            "      case 'Signal_Out':" & vbCrLf &
            "         return false;" & vbCrLf &
            "     }" & vbCrLf &
            "  return true;" & vbCrLf &
            "}" & vbCrLf

            ' Derives pin positions and size from comp.x, comp.y and the input count. Width is
            ' BodyWidth + 2*PinLength = 90, and height is 40 per input. Input i sits at y +
            ' (i+0.5)*40 and the output at half height, with mirror swapping the input and output
            ' sides. A component at (100,200) with 2 inputs gets inputs at (100,220) and
            ' (100,260), its output at (190,240), and h = 80. The same object is returned, so
            ' calls can be chained.
            s &= "function updateGraphics(comp)" & vbCrLf &
            "{ var xIn,xOut;" & vbCrLf &
            "  if(comp.mirror) " & vbCrLf &
            "    {xIn=comp.x+BodyWidth+2*PinLength;" & vbCrLf &
            "     xOut=comp.x;}" & vbCrLf &
            "  else " & vbCrLf &
            "    {xIn=comp.x;" & vbCrLf &
            "     xOut=comp.x+BodyWidth+2*PinLength;}" & vbCrLf &
            "  for(var i=0;i<comp.inport.length;i++)" & vbCrLf &
            "	{comp.inport[i].x=xIn;" & vbCrLf &
            "     comp.inport[i].y=comp.y+(i+0.5)*PinOffset;" & vbCrLf &
            "	}" & vbCrLf &
            "  comp.w=BodyWidth+2*PinLength;" & vbCrLf &
            "  comp.h=comp.inport.length*PinOffset;" & vbCrLf &
            "  comp.outport.x=xOut;" & vbCrLf &
            "  comp.outport.y=comp.y+comp.h/2;" & vbCrLf &
            "  return comp;" & vbCrLf &
            "}" & vbCrLf

            ' Removes every wire object of a net from the current sheet, scanning backward so
            ' splice skips no entries. For each removed wire, inputs carrying the net id are reset
            ' to -2 and value 0 and re-executed, so downstream logic sees the signal drop. Outputs
            ' with the id only lose it. A second wire of the same net finds those pins already
            ' reset. Only components on the current sheet are scanned, and activeWire is reset
            ' because indices shift.
            s &= "function removeWire(id)" & vbCrLf &
            "{ for(var i=Sheet[curSheet].Wire.length-1;i>=0;i--)" & vbCrLf &
            "     {if(Sheet[curSheet].Wire[i].id==id)" & vbCrLf &
            "        {for(var c=0;c<Sheet[curSheet].Component.length;c++)" & vbCrLf &
            "            {var comp=Sheet[curSheet].Component[c];" & vbCrLf &
            "             for(var p=0;p<comp.inport.length;p++)" & vbCrLf &
            "                {if(comp.inport[p].id==id) {comp.inport[p].id=-2;comp.inport[p].value=0;compExecute(comp,p);}" & vbCrLf &
            "                }" & vbCrLf &
            "             if(comp.outport.id==id) {comp.outport.id=-2;}" & vbCrLf &
            "            }" & vbCrLf &
            "         Sheet[curSheet].Wire.splice(i,1);" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  activeWire=-1;" & vbCrLf &
            "}" & vbCrLf

            ' Returns the smallest net id above 100 that no wire on any sheet uses, so net ids
            ' stay unique across sheets and ids of deleted nets are reused.
            s &= "function getFreeWireId()" & vbCrLf &
            "{ var id=100;" & vbCrLf &
            "  do {id++;} while(isUsedWireId(id));" & vbCrLf &
            "  return id;" & vbCrLf &
            "}" & vbCrLf

            ' Checks the wires of every sheet, not only the current one, for this id.
            s &= "function isUsedWireId(id)" & vbCrLf &
            "{ for(var s=0;s<Sheet.length;s++)" & vbCrLf &
            "    {for(var i=0;i<Sheet[s].Wire.length;i++)" & vbCrLf &
            "        {if(Sheet[s].Wire[i].id==id) {return true;}}" & vbCrLf &
            "    }" & vbCrLf &
            "    return false;" & vbCrLf &
            "}" & vbCrLf

            ' Returns the index of the first wire on the current sheet with this net id, or -1.
            ' setCompInportCount uses it to find a net before removing it.
            s &= "function getWire4Id(id)" & vbCrLf &
            "{ for(var i=0;i<Sheet[curSheet].Wire.length;i++)" & vbCrLf &
            "    {if(Sheet[curSheet].Wire[i].id==id) " & vbCrLf &
            "       {return i;}" & vbCrLf &
            "    }" & vbCrLf &
            "  return -1;" & vbCrLf &
            "}" & vbCrLf

            ' Hit-tests wire segments in canvas pixels and, on a hit, records activeWire and
            ' activeSegment as side effects. Where the context offers isPointInStroke, each
            ' segment is stroked with a 10*Zoom line width, so the pointer may be up to 5 units
            ' away. Otherwise a thin quadrilateral offset ±3 units on both axes stands in for the
            ' stroke. Each visited point also gets its xprev/yprev refreshed from x/y, so a
            ' following segment drag starts from the current shape. The lineWidth change stays on
            ' SheetCtx, and drawing code sets its own width.
            s &= "function getWire4Pos(pos)" & vbCrLf &
            "{ for(var w=0;w<Sheet[curSheet].Wire.length;w++)" & vbCrLf &
            "     {var wire=Sheet[curSheet].Wire[w];" & vbCrLf &
            "      SheetCtx.lineWidth=10*Zoom;" & vbCrLf &
            "      for(var i=0;i<wire.points.length-1;i++)" & vbCrLf &
            "         {wire.points[i].xprev=wire.points[i].x;" & vbCrLf &
            "          wire.points[i].yprev=wire.points[i].y;" & vbCrLf &
            "          SheetCtx.beginPath();" & vbCrLf &
            "          //Chrome und ander anständige Browser" & vbCrLf &
            "          if(SheetCtx.isPointInStroke)" & vbCrLf &
            "            {SheetCtx.moveTo((wire.points[i].x+Origin.x)*Zoom,(wire.points[i].y+Origin.y)*Zoom);" & vbCrLf &
            "             SheetCtx.lineTo((wire.points[i+1].x+Origin.x)*Zoom,(wire.points[i+1].y+Origin.y)*Zoom);" & vbCrLf &
            "             if(SheetCtx.isPointInStroke(pos.x,pos.y))" & vbCrLf &
            "               {activeSegment=i;" & vbCrLf &
            "                activeWire=w;" & vbCrLf &
            "                return wire;" & vbCrLf &
            "               }" & vbCrLf &
            "            }" & vbCrLf &
            "          //Edge kann kein isPointInStroke, deshalb mit isPointInPath" & vbCrLf &
            "          else" & vbCrLf &
            "            {SheetCtx.moveTo((wire.points[i].x-3+Origin.x)*Zoom,(wire.points[i].y-3+Origin.y)*Zoom);" & vbCrLf &
            "             SheetCtx.lineTo((wire.points[i+1].x-3+Origin.x)*Zoom,(wire.points[i+1].y-3+Origin.y)*Zoom);" & vbCrLf &
            "             SheetCtx.lineTo((wire.points[i+1].x+3+Origin.x)*Zoom,(wire.points[i+1].y+3+Origin.y)*Zoom);" & vbCrLf &
            "             SheetCtx.lineTo((wire.points[i].x+3+Origin.x)*Zoom,(wire.points[i].y+3+Origin.y)*Zoom);" & vbCrLf &
            "             SheetCtx.closePath();" & vbCrLf &
            "             if(SheetCtx.isPointInPath(pos.x,pos.y))" & vbCrLf &
            "               {activeSegment=i;" & vbCrLf &
            "                activeWire=w;" & vbCrLf &
            "                return wire;" & vbCrLf &
            "               }" & vbCrLf &
            "            }" & vbCrLf &
            "         }" & vbCrLf &
            "     }" & vbCrLf &
            "  return null;" & vbCrLf &
            "}" & vbCrLf

            ' Returns cnt points that all lie on the pin, with snapshots equal to the position. A
            ' new wire starts as 3 such points, so toggleNewWireDir has one fixed point and two
            ' movable ones; an auto-connected wire starts with 2.
            s &= "function createWirePointArray(pin,cnt)" & vbCrLf &
            "{ var points=new Array();" & vbCrLf &
            "  for(var i=0;i<cnt;i++)" & vbCrLf &
            "     {points[points.length]={x:pin.x,y:pin.y,xprev:pin.x,yprev:pin.y};}" & vbCrLf &
            "  return points;" & vbCrLf &
            "}" & vbCrLf

            ' Hit-tests text strings with the same measurement as DrawTextString: the widest line
            ' in the zoomed font, times the number of lines for the height. Here lines are split
            ' only on the '%DA%' marker. On a hit it records activeString as a side effect and
            ' returns the string; otherwise it returns null. The font, baseline and alignment set
            ' on SheetCtx remain until later drawing code overrides them.
            s &= "function getTxtString4Pos(pos)" & vbCrLf &
            "{ SheetCtx.textBaseline='top';" & vbCrLf &
            "  SheetCtx.textAlign='left';" & vbCrLf &
            "  var lf='%DA%';" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].TextString.length;i++)" & vbCrLf &
            "     {var txt=Sheet[curSheet].TextString[i];" & vbCrLf &
            "      var txtX=(txt.x+Origin.x)*Zoom;" & vbCrLf &
            "      var txtY=(txt.y+Origin.y)*Zoom;" & vbCrLf &
            "      var t=txt.text,w=0,txtW=0;" & vbCrLf &
            "      t=t.split(lf);" & vbCrLf &
            "      SheetCtx.font=txt.fontStyle+' '+parseInt(txt.fontSize*Zoom)+'px '+txt.font;" & vbCrLf &
            "      for(var p=0;p<t.length;p++)" & vbCrLf &
            "         {var w=SheetCtx.measureText(t[p]).width;" & vbCrLf &
            "          if(w>txtW) {txtW=w;}" & vbCrLf &
            "         }" & vbCrLf &
            "      var txtH=parseInt(txt.fontSize*Zoom)*t.length;" & vbCrLf &
            "      SheetCtx.beginPath();" & vbCrLf &
            "      SheetCtx.rect(txtX,txtY,txtW,txtH);" & vbCrLf &
            "      if(SheetCtx.isPointInPath(pos.x,pos.y))" & vbCrLf &
            "        {activeString=i;" & vbCrLf &
            "         return txt;" & vbCrLf &
            "        }" & vbCrLf &
            "     }" & vbCrLf &
            "  return null;" & vbCrLf &
            "}" & vbCrLf

            ' Hit-tests text boxes and records which part was hit in activeBoxBorder. The 20-unit
            ' title bar gives 0 (move), the right edge 1 (width), the bottom edge 2 (height), and
            ' the left edge 3 (x and width together). Edges use isPointInStroke with a 10*Zoom
            ' line width, so the pointer may be 5 units off. The interior below the title bar is
            ' not a hit, so a press there reaches objects beneath or starts a rubber band.
            s &= "function getTxtBox4Pos(pos)" & vbCrLf &
            "{ SheetCtx.lineWidth=Zoom*10;" & vbCrLf &
            "  for(var i=0;i<Sheet[curSheet].TextBox.length;i++)" & vbCrLf &
            "     {var tb=Sheet[curSheet].TextBox[i];" & vbCrLf &
            "      var tbX=(tb.x+Origin.x)*Zoom;" & vbCrLf &
            "      var tbY=(tb.y+Origin.y)*Zoom;" & vbCrLf &
            "      var tbW=tb.w*Zoom;" & vbCrLf &
            "      var tbH=tb.h*Zoom;" & vbCrLf &
            "      SheetCtx.beginPath(); //oben" & vbCrLf &
            "      SheetCtx.rect(tbX,tbY,tbW,20*Zoom);" & vbCrLf &
            "      if(SheetCtx.isPointInPath(pos.x,pos.y)) {activeBoxBorder=0;return tb;}" & vbCrLf &
            "      SheetCtx.beginPath(); //rechts" & vbCrLf &
            "      SheetCtx.moveTo(tbX+tbW,tbY);" & vbCrLf &
            "      SheetCtx.lineTo(tbX+tbW,tbY+tbH);" & vbCrLf &
            "      if(SheetCtx.isPointInStroke(pos.x,pos.y)) {activeBoxBorder=1;return tb;}" & vbCrLf &
            "      SheetCtx.beginPath(); //unten" & vbCrLf &
            "      SheetCtx.moveTo(tbX,tbY+tbH);" & vbCrLf &
            "      SheetCtx.lineTo(tbX+tbW,tbY+tbH);" & vbCrLf &
            "      if(SheetCtx.isPointInStroke(pos.x,pos.y)) {activeBoxBorder=2;return tb;}" & vbCrLf &
            "      SheetCtx.beginPath(); //links" & vbCrLf &
            "      SheetCtx.moveTo(tbX,tbY);" & vbCrLf &
            "      SheetCtx.lineTo(tbX,tbY+tbH);" & vbCrLf &
            "      if(SheetCtx.isPointInStroke(pos.x,pos.y)) {activeBoxBorder=3;return tb;}" & vbCrLf &
            "      }" & vbCrLf &
            "  return null;" & vbCrLf &
            "}" & vbCrLf

            ' Returns the index of the first flagged text box, or -1. SheetCanvasMouseDown calls
            ' it right after flagging the hit box, with all other flags already cleared, so it
            ' yields that box.
            s &= "function getSelectedTextBox()" & vbCrLf &
            "{ for(var i=0;i<Sheet[curSheet].TextBox.length;i++)" & vbCrLf &
            "    {if(Sheet[curSheet].TextBox[i].selected) {return i;}}" & vbCrLf &
            "  return -1;" & vbCrLf &
            "}" & vbCrLf

            ' Handles a setting change for entry id of LichtPar; id -1 returns false. For 'LiOn'
            ' it stores the value and then, on all sheets, drives input 0 of each 'Kontakt' or
            ' 'Aktor' component whose aktor name matches the entry's Aktor. The input is set to 1
            ' or 0 and the component is re-executed. 'Lw' only stores the value, and other element
            ' ids change nothing.
            s &= "function setLichtPar(id,elemId,value)" & vbCrLf &
            "{ if(id==-1) {return false;}" & vbCrLf &
            "  switch(elemId)" & vbCrLf &
            "   {case 'LiOn': " & vbCrLf &
            "       LichtPar[id].LiOn=value;" & vbCrLf &
            "       for(var s=0;s<Sheet.length;s++)" & vbCrLf &
            "          {for(var c=0;c<Sheet[s].Component.length;c++)" & vbCrLf &
            "              {var comp=Sheet[s].Component[c];" & vbCrLf &
            "               switch(comp.typ)" & vbCrLf &
            "                 {case 'Kontakt':" & vbCrLf &
            "                  case 'Aktor':" & vbCrLf &
            "                     if(comp.aktor==LichtPar[id].Aktor)" & vbCrLf &
            "                       {comp.inport[0].value=(value ? 1:0);" & vbCrLf &
            "                        compExecute(comp,0);}" & vbCrLf &
            "                     break;" & vbCrLf &
            "                  case 'Leistun___':" & vbCrLf &
            "                     if(comp.aktor==LichtPar[id].Aktor)" & vbCrLf &
            "                       {comp.outValue=value;}" & vbCrLf &
            "                     break;" & vbCrLf &
            "                  case 'Sensor':" & vbCrLf &
            "                     break;" & vbCrLf &
            "                 }" & vbCrLf &
            "              }" & vbCrLf &
            "          }" & vbCrLf &
            "       break;" & vbCrLf &
            "    case 'Lw':   LichtPar[id].Lw=value;break;" & vbCrLf &
            "   }" & vbCrLf &
            "}" & vbCrLf

            s &= "function setRaumPar(a,b,c)" & vbCrLf &
            "{" & vbCrLf &
            "}" & vbCrLf

            s &= "function setFensterPar(a,b,c)" & vbCrLf &
            "{" & vbCrLf &
            "}" & vbCrLf

        Catch ex As Exception
            ' Hands the exception to modTools.storeException without rethrowing, so the caller
            ' still receives s as far as it was built.
            modTools.storeException(ex, "")
        End Try

        ' Returns the complete script text, or the partial text when an exception was stored.
        Return s
    End Function

End Module
