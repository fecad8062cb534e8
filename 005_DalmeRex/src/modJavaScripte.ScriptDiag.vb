' Builds, as one string, the browser script for a diagram page that can be zoomed and panned and
' shows several graphs. writeScriptDiag reads the graph settings and the recorded time range from
' the diagram held by public_frmDiagramm, writes them as literal arrays and variables, and then
' appends fixed script functions. When the page runs the script, Init wires the mouse, touch and
' resize handlers, restores zoom and pan through getLocalPar and, outside demo mode, asks the
' server for each graph's points through readGraphData. Each data arrival and each interaction
' ends in DrawDiag, which redraws everything from the shared globals Zoom, OffsetX, ActivGraph and
' LineData. Any exception goes to storeException, and the text built up to that point is still
' returned.
Imports DalmeRex.clsInit

Partial Module modJavaScripte

    ''' <summary>
    ''' Returns the script text. Init() and windowResize() are called as plain statements before
    ''' their function blocks are appended, which works because JavaScript hoists function
    ''' declarations in the same script. Blocks can therefore be reordered, but the globals and the
    ''' top-level calls must stay ahead of any code that uses them at run time.
    ''' </summary>
    Friend Function writeScriptDiag() As String
        ' Starts empty so that, if the very first diagram read throws, the caller gets an empty
        ' string and not Nothing.
        Dim Str As String = ""
        Dim clist As List(Of clJSGraph)

        Try
            ' Inside this With block, each leading dot refers to the diagram, except within the
            ' clJSGraph object initializer below.
            With public_frmDiagramm.csDiagramm
                Dim Color As String
                ' Both record times are day counts with a fractional part. DataMin and DataMax
                ' round them outward to whole days, so Graphspan is a whole number of days. For
                ' example, 45000.3 and 45010.6 give DataMin 45000, DataMax 45011 and Graphspan 11.
                Dim lastTime As Double = .getLastRecordTime
                Dim firstTime As Double = .getFirstRecordTime

                ' Column indexes into each Graph row. They must match the order of the row literal
                ' written by the second loop below: name, Ymax, Ymin, Ycnt, color, visible, sensor
                ' type, tariff.
                Str = "const eGraphName=0,eGraphYmax=1,eGraphYmin=2,eGraphYcnt=3,eGraphColor=4,eGraphVisible=5,eGraphSensorTyp=6,eTarif=7;" & vbCrLf &
                      "var Graph=new Array();" & vbCrLf

                ' Collects one clJSGraph per graph, carrying the same values as the script rows.
                ' The color is passed through Color2HashColor, as it is for the script rows.
                clist = New List(Of clJSGraph)
                ' Inside the object initializer a leading dot names the new clJSGraph, so the
                ' diagram is reached through its own variable.
                Dim Diagr As csDiagramm = public_frmDiagramm.csDiagramm
                For i = 0 To .GraphCount - 1
                    clist.Add(New clJSGraph With {.Name = Diagr.GraphName(i),
                                                  .Ymax = Diagr.Ymax(i),
                                                  .Ymin = Diagr.Ymin(i),
                                                  .Ycnt = Diagr.Ycnt(i),
                                                  .Visible = Diagr.GraphVisible(i),
                                                  .SensorTyp = Diagr.SensorTyp(i),
                                                  .Tarif = Diagr.Tarif(i),
                                                  .color = Color2HashColor(Diagr.GraphColor(i))})
                Next
                Newtonsoft.Json.JsonConvert.SerializeObject(clist)

                For i = 0 To .GraphCount - 1
                    Color = Color2HashColor(.GraphColor(i))
                    ' Writes one array literal per graph. The name goes through
                    ' JsonConvert.ToString with a single-quote delimiter and HTML escaping, so
                    ' quotes or angle brackets inside a name stay inside the literal. The Boolean
                    ' is lowercased because VB writes True/False, which the script would read as
                    ' undefined identifiers.
                    Str &= "Graph[" & i.ToString & "] = [" & Newtonsoft.Json.JsonConvert.ToString(.GraphName(i), "'"c, Newtonsoft.Json.StringEscapeHandling.EscapeHtml) & "," & .Ymax(i).ToString & "," & .Ymin(i).ToString & "," & .Ycnt(i).ToString & ",'" & Color & "'," & .GraphVisible(i).ToString.ToLower & ",'" & .SensorTyp(i).ToString & "'," & .Tarif(i).ToString & "];" & vbCrLf
                Next
                ' Zoom 1 means the whole Graphspan fills CanvasWidth, because every drawing
                ' routine scales time by CanvasWidth/Graphspan*Zoom. OffsetX is the pixel position
                ' of DataMin. OffsetXOld and ZoomOld hold the values at the start of a drag, so a
                ' drag always measures from its starting point. mouseMoveMode 0 means undecided, 1
                ' means pan and 2 means zoom.
                Str &= "var GraphCount=" & .GraphCount.ToString & ";" & vbCrLf &
                       "var LineData=new Array();" & vbCrLf &
                       "var DayName=['So','Mo','Di','Mi','Do','Fr','Sa'];" & vbCrLf &
                       "var Body;" & vbCrLf &
                       "var DivDiagLeft;" & vbCrLf &
                       "var DiagCanvas;" & vbCrLf &
                       "var DiagXCanvas;" & vbCrLf &
                       "var DiagYCanvas;" & vbCrLf &
                       "var DiagCtx;" & vbCrLf &
                       "var DiagXCtx;" & vbCrLf &
                       "var DiagYCtx;" & vbCrLf &
                       "var CanvasWidth;" & vbCrLf &
                       "var CanvasHeight;" & vbCrLf &
                       "var CanvasXWidth;" & vbCrLf &
                       "var CanvasXHeight;" & vbCrLf &
                       "var CanvasYWidth;" & vbCrLf &
                       "var CanvasYHeight;" & vbCrLf &
                       "var DataMin=" & Math.Floor(firstTime).ToString & ";" & vbCrLf &
                       "var DataMax=" & Math.Ceiling(lastTime).ToString & ";" & vbCrLf &
                       "var Graphspan=DataMax-DataMin;" & vbCrLf &
                       "var OffsetX=0;" & vbCrLf &
                       "var OffsetY=0;" & vbCrLf &
                       "var OffsetXOld=0;" & vbCrLf &
                       "var ActivGraph=0;" & vbCrLf &
                       "var mouseButtonPressed=false;" & vbCrLf &
                       "var mouseUpPos={x:0,y:0};" & vbCrLf &
                       "var mouseDownPos={x:0,y:0};" & vbCrLf &
                       "var mouseMovePos={x:0,y:0};" & vbCrLf &
                       "var mouseMoveMode=0;" & vbCrLf &
                       "var Zoom=1;" & vbCrLf &
                       "var ZoomOld=Zoom;" & vbCrLf &
                       "var ZoomMin=0.9;" & vbCrLf &
                       "var ZoomMax=250;" & vbCrLf &
                       "var showDetail=false;" & vbCrLf &
                       "var showMinMax=false;" & vbCrLf &
                       "var measuring=false;" & vbCrLf &
                       "var measureStart=-1;" & vbCrLf &
                       "var measureEnd=-1;" & vbCrLf &
                       "var tMover;" & vbCrLf &
                       "var tMoverActiv=false;" & vbCrLf &
                       "var kWhPreis=new Array();" & vbCrLf
                ' kWhPreis is indexed by a graph's eTarif column when the cost of a measured span
                ' is computed.
                For i = 0 To KiloWattStundenPreis.Count - 1
                    ' A decimal comma is changed to a dot because the script would otherwise parse
                    ' "kWhPreis[0]=0,32;" as a comma expression, storing 0 and discarding 32. With
                    ' the replacement, 0,32 becomes 0.32.
                    Str &= "kWhPreis[" & i.ToString & "]=" & Replace(KiloWattStundenPreis(i).ToString, ",", ".") & ";" & vbCrLf
                Next

                ' These top-level calls run as soon as the script is evaluated. The elements with
                ' ids body, DiagLeft, DiagCanvas, DiagXCanvas, DiagYCanvas, chk<n> and ank<n> must
                ' already exist by then. windowResize sizes the canvases and draws the first frame
                ' before any graph data has arrived.
                Str &= "window.addEventListener('orientationchange', ScreenRotate);" & vbCrLf &
                       "Init();" & vbCrLf &
                       "windowResize();" & vbCrLf &
                       "ScreenRotate();" & vbCrLf &
                       "function Init()" & vbCrLf &
                       "{ Body=document.getElementById('body');" & vbCrLf &
                       "  DivDiagLeft=document.getElementById('DiagLeft');" & vbCrLf &
                       "  DiagCanvas=document.getElementById('DiagCanvas');" & vbCrLf &
                       "  DiagXCanvas=document.getElementById('DiagXCanvas');" & vbCrLf &
                       "  DiagYCanvas=document.getElementById('DiagYCanvas');" & vbCrLf &
                       "  DiagCtx=DiagCanvas.getContext('2d');" & vbCrLf &
                       "  DiagXCtx=DiagXCanvas.getContext('2d');" & vbCrLf &
                       "  DiagYCtx=DiagYCanvas.getContext('2d');" & vbCrLf &
                       "  DiagXCtx.font='12px Arial';" & vbCrLf &
                       "  DiagXCtx.fillStyle='rgb(255,255,255)';" & vbCrLf &
                       "  DiagYCtx.font='12px Arial';" & vbCrLf &
                       "  DiagYCtx.fillStyle='rgb(255,255,255)';" & vbCrLf &
                       "  CanvasWidth=DiagCanvas.width;" & vbCrLf &
                       "  CanvasHeight=DiagCanvas.height;" & vbCrLf &
                       "  CanvasXWidth=DiagXCanvas.width;" & vbCrLf &
                       "  CanvasXHeight=DiagXCanvas.height;" & vbCrLf &
                       "  CanvasYWidth=DiagYCanvas.width;" & vbCrLf &
                       "  CanvasYHeight=DiagYCanvas.height;" & vbCrLf &
                       "  var ccZoom=getLocalPar('GraphZoom',null);" & vbCrLf &
                       "  if(ccZoom!=null)" & vbCrLf &
                       "    {Zoom=Number(ccZoom);}" & vbCrLf &
                       "  var ccOffsetX=getLocalPar('GraphLeft',null);" & vbCrLf &
                       "  if(ccOffsetX!=null)" & vbCrLf &
                       "    {OffsetX=Number(ccOffsetX);}" & vbCrLf &
                       "  if(isDemo)" & vbCrLf &
                       "    {Zoom=10;" & vbCrLf &
                       "     OffsetX=-5800;" & vbCrLf &
                       "    }" & vbCrLf &
                       "  ZoomOld=Zoom;" & vbCrLf &
                       "  OffsetXOld=OffsetX;" & vbCrLf

                ' Touch events go to the same handlers as the mouse, so one drag, click and edge
                ' logic serves both input types.
                Str &= "  DiagCanvas.addEventListener('touchstart',CanvasMouseDown,false);" & vbCrLf &
                       "  DiagCanvas.addEventListener('touchmove',CanvasMouseMove,false);" & vbCrLf &
                       "  DiagCanvas.addEventListener('touchend',CanvasMouseUp,false);" & vbCrLf

                ' mouseup and mousemove are bound to the document, not the canvas, so a drag that
                ' leaves the canvas still updates and still ends through mouseReset.
                Str &= "  document.onmouseup=CanvasMouseUp;" & vbCrLf &
                       "  document.onmousemove=CanvasMouseMove;" & vbCrLf &
                       "  DiagCanvas.onmousedown=CanvasMouseDown;" & vbCrLf &
                       "  DiagCanvas.ondblclick=CanvasDblClick;" & vbCrLf &
                       "  DiagCanvas.onwheel=CanvasMouseWheel;" & vbCrLf &
                       "  DiagCanvas.onmouseleave=CanvasMouseLeave;" & vbCrLf &
                       "  window.onresize=windowResize;" & vbCrLf &
                       "  for(var i=0;i<Graph.length;i++)" & vbCrLf &
                       "     {LineData[i]=new Array();" & vbCrLf &
                       "      var chk=document.getElementById('chk'+i);" & vbCrLf &
                       "      var ank=document.getElementById('ank'+i);" & vbCrLf &
                       "      Graph[i][eGraphVisible]=chk.checked;" & vbCrLf &
                       "      ank.style.color=Graph[i][eGraphColor];" & vbCrLf &
                       "     }" & vbCrLf &
                       "  if(!isDemo)" & vbCrLf &
                       "    {for(var i=0;i<GraphCount;i++)" & vbCrLf &
                       "        {readGraphData(i," & CInt(Math.Floor(firstTime)).ToString & "," & CInt(lastTime + 1).ToString & ");}" & vbCrLf &
                       "    }" & vbCrLf &
                       "}" & vbCrLf

                ' Requests one graph's points asynchronously from the relative URL
                ' getGraphData_<id>_<start>_<end>. Its two branches differ only in the request
                ' object and in which completion event they listen to. Both hand the response text
                ' and the graph id to GraphDataOnload.
                Str &= "function readGraphData(id,startDay,endDay)" & vbCrLf &
                       "{ var req,fileContent;" & vbCrLf &
                       "  var fileUrl='getGraphData_'+id+'_'+startDay+'_'+endDay;" & vbCrLf &
                       "  if(window.XMLHttpRequest)" & vbCrLf &
                       "    {req = new XMLHttpRequest();" & vbCrLf &
                       "     req.open('GET', fileUrl, true);" & vbCrLf &
                       "     req.setRequestHeader('charset', 'ISO-8859-1');" & vbCrLf &
                       "     req.setRequestHeader('content', 'text/html');" & vbCrLf &
                       "     req.onload = function()" & vbCrLf &
                       "         {if(req.readyState==4)" & vbCrLf &
                       "            {GraphDataOnload(req.responseText,id);}" & vbCrLf &
                       "         }" & vbCrLf &
                       "     req.send(null);" & vbCrLf &
                       "    }" & vbCrLf &
                       "  else if(window.ActiveXObject)" & vbCrLf &
                       "    {req = new ActiveXObject('Microsoft.XMLHTTP');" & vbCrLf &
                       "     req.open('GET', fileUrl, true);" & vbCrLf &
                       "     req.setRequestHeader('charset', 'ISO-8859-1');" & vbCrLf &
                       "     req.setRequestHeader('content', 'text/html');" & vbCrLf &
                       "     req.onreadystatechange=function()" & vbCrLf &
                       "        {if(req.readyState==4)" & vbCrLf &
                       "           {GraphDataOnload(req.responseText,id);}" & vbCrLf &
                       "        }" & vbCrLf &
                       "     req.send(null);" & vbCrLf &
                       "    }" & vbCrLf &
                       "}" & vbCrLf

                ' The response is a flat comma-separated list read in pairs: even indexes are
                ' times in days, odd indexes are values. Each arrival replaces that graph's array
                ' and redraws, so graphs appear one by one as their requests complete. An empty
                ' response gives a single NaN entry.
                Str &= "function GraphDataOnload(data,id)" & vbCrLf &
                       "{ LineData[id]=new Array();" & vbCrLf &
                       "  var lst=data.split(',');" & vbCrLf &
                       "  for(var i=0;i<lst.length;i++)" & vbCrLf &
                       "     {LineData[id][i]=parseFloat(lst[i]);}" & vbCrLf &
                       "  DrawDiag();" & vbCrLf &
                       "}" & vbCrLf

                Str &= "function CanvasMouseLeave()" & vbCrLf &
                       "{ document.body.style.cursor = 'default';" & vbCrLf &
                       "}" & vbCrLf

                ' A release within 10 px of the press on both axes counts as a click, but only
                ' when no edge mover, detail view or measurement is active. A click selects the
                ' visible graph under the press point, or -1 to deselect, and scrolls its legend
                ' entry into view on desktop. mouseReset then makes the current pan and zoom the
                ' base for the next drag, and both are saved so Init can restore them on the next
                ' load.
                Str &= "function CanvasMouseUp(e) " & vbCrLf &
                       "{ mouseUpPos=getMousePos(DiagCanvas,e);" & vbCrLf &
                       "  if(Math.abs(mouseUpPos.x-mouseDownPos.x)<10 && Math.abs(mouseUpPos.y-mouseDownPos.y)<10 && !tMoverActiv && !showDetail && !measuring)" & vbCrLf &
                       "    {var ag=isPathVisible(mouseDownPos);" & vbCrLf &
                       "     setActivGraph(ag);" & vbCrLf &
                       "     var elem=document.getElementById('ank'+ag);" & vbCrLf &
                       "     if(elem!=null && !isMobil()) {elem.scrollIntoView();}" & vbCrLf &
                       "    }" & vbCrLf &
                       "  mouseReset();" & vbCrLf &
                       "  setLocalPar('GraphZoom',Zoom);" & vbCrLf &
                       "  setLocalPar('GraphLeft',OffsetX);" & vbCrLf &
                       "}" & vbCrLf

                ' A press in an edge zone starts DisplayMover every 50 ms until release, giving
                ' continuous scrolling or zooming. A press in the centre arms dragging, or starts
                ' a measurement at the press x. preventDefault stops text selection and touch
                ' scrolling from competing with the drag.
                Str &= "function CanvasMouseDown(e)" & vbCrLf &
                       "{ mouseDownPos=getMousePos(DiagCanvas,e);" & vbCrLf &
                       "  e.preventDefault();" & vbCrLf &
                       "  if(getClickPos(mouseDownPos)!='c')" & vbCrLf &
                       "    {tMover=setInterval(function(){DisplayMover(mouseDownPos)}, 50);tMoverActiv=true;}" & vbCrLf &
                       "  else" & vbCrLf &
                       "    {mouseButtonPressed=true;" & vbCrLf &
                       "     if(measuring)" & vbCrLf &
                       "       {measureStart=mouseDownPos.x;" & vbCrLf &
                       "        measureEnd=measureStart;" & vbCrLf &
                       "       }" & vbCrLf &
                       "    }" & vbCrLf &
                       "}" & vbCrLf

                ' A measuring drag only moves measureEnd and returns early, so the view does not
                ' pan while measuring. Without a button held, the cursor shows a resize arrow for
                ' the edge zone under the pointer.
                Str &= "function CanvasMouseMove(e) " & vbCrLf &
                       "{ if(isMobil()){e.preventDefault();}" & vbCrLf &
                       "  mouseMovePos=getMousePos(DiagCanvas,e);" & vbCrLf &
                       "  if(measuring && mouseButtonPressed)" & vbCrLf &
                       "    {measureEnd=mouseMovePos.x;" & vbCrLf &
                       "     DrawDiag();" & vbCrLf &
                       "     return;" & vbCrLf &
                       "    }" & vbCrLf &
                       "  if(mouseMoveMode==0)" & vbCrLf &
                       "    {var cur='default';" & vbCrLf &
                       "     switch(getClickPos(mouseMovePos))" & vbCrLf &
                       "        {case 'l':{cur='w-resize';break;}" & vbCrLf &
                       "         case 'r':{cur='e-resize';break;}" & vbCrLf &
                       "         case 't':{cur='n-resize';break;}" & vbCrLf &
                       "         case 'b':{cur='s-resize';break;}" & vbCrLf &
                       "        }" & vbCrLf &
                       "     document.body.style.cursor = cur;" & vbCrLf &
                       "    }" & vbCrLf &
                       "  if(mouseButtonPressed)" & vbCrLf &
                       "    {e.preventDefault();" & vbCrLf &
                       "     if(mouseMoveMode==0)" & vbCrLf &
                       "       {var xd=Math.abs(mouseMovePos.x-mouseDownPos.x);" & vbCrLf &
                       "        var yd=Math.abs(mouseMovePos.y-mouseDownPos.y);" & vbCrLf &
                       "        if(xd<20 && yd < 20) {return false;}" & vbCrLf &
                       "        if(xd>yd) {mouseMoveMode=1;return false;}" & vbCrLf &
                       "        if(xd<yd) {mouseMoveMode=2;return false;}" & vbCrLf &
                       "       }" & vbCrLf &
                       "     else if(mouseMoveMode==1)" & vbCrLf &
                       "       {OffsetX=mouseMovePos.x-mouseDownPos.x+OffsetXOld;" & vbCrLf &
                       "       }" & vbCrLf &
                       "     else" & vbCrLf &
                       "       {OffsetY=mouseMovePos.y-mouseDownPos.y;" & vbCrLf &
                       "        setZoom(ZoomOld-OffsetY/(300/ZoomOld));" & vbCrLf &
                       "       }" & vbCrLf &
                       "     setDisplayLimits();" & vbCrLf &
                       "    }" & vbCrLf &
                       "  if(showDetail || mouseButtonPressed) {DrawDiag();}" & vbCrLf &
                       "}" & vbCrLf

                ' Uses the position of the preceding mousedown. Left jumps to the start, and right
                ' sets a very negative offset that setDisplayLimits then clamps to the end of the
                ' data. Top and bottom jump to the zoom limits, and the centre resets to Zoom 1.
                ' Any measurement is cleared.
                Str &= "function CanvasDblClick()" & vbCrLf &
                       "{ switch(getClickPos(mouseDownPos))" & vbCrLf &
                       "    {case 'l':{OffsetX=0;break;}" & vbCrLf &
                       "     case 'r':{OffsetX=-100000;break;}" & vbCrLf &
                       "     case 't':{Zoom=ZoomMax;break;}" & vbCrLf &
                       "     case 'b':{Zoom=ZoomMin;break;}" & vbCrLf &
                       "     case 'c':{Zoom=1;break;}" & vbCrLf &
                       "    }" & vbCrLf &
                       "  setDisplayLimits();" & vbCrLf &
                       "  mouseReset();" & vbCrLf &
                       "  measureStart=-1;" & vbCrLf &
                       "  measureEnd=-1;" & vbCrLf &
                       "  DrawDiag();" & vbCrLf &
                       "}" & vbCrLf

                ' In pixel mode (deltaMode 0) the wheel delta is halved, and in line mode
                ' (deltaMode 1) it is multiplied by 13. For example, deltaY 100 px gives d=50, and
                ' from ZoomOld 1 the result 0.833 is clamped to 0.9. Scrolling down zooms out.
                ' ZoomOld is committed at once because a wheel step has no release.
                Str &= "function CanvasMouseWheel(e)" & vbCrLf &
                       "{ var d=e.deltaY * (e.deltaMode*25+1)/2;" & vbCrLf &
                       "  setZoom(ZoomOld-d/(300/ZoomOld));" & vbCrLf &
                       "  setDisplayLimits();" & vbCrLf &
                       "  ZoomOld=Zoom;" & vbCrLf &
                       "  measureStart=-1;" & vbCrLf &
                       "  measureEnd=-1;" & vbCrLf &
                       "  DrawDiag();" & vbCrLf &
                       "}" & vbCrLf

                ' Ends any drag or edge movement. The current Zoom and OffsetX become the base
                ' values, and the repeating DisplayMover timer stops.
                Str &= "function mouseReset()" & vbCrLf &
                       "{ mouseButtonPressed=false;" & vbCrLf &
                       "  mouseMoveMode=0;" & vbCrLf &
                       "  OffsetXOld=OffsetX;" & vbCrLf &
                       "  ZoomOld=Zoom;" & vbCrLf &
                       "  document.body.style.cursor = 'default';" & vbCrLf &
                       "  clearInterval(tMover);" & vbCrLf &
                       "  tMoverActiv=false;" & vbCrLf &
                       "}" & vbCrLf

                ' Acts only on mobile devices, where rotation triggers setViewPortZoom.
                Str &= "function ScreenRotate()" & vbCrLf &
                       "{if(! isMobil()) {return;}" & vbCrLf &
                       " setViewPortZoom();" & vbCrLf &
                       "}" & vbCrLf

                ' On desktop, the diagram container follows the body height minus 250 px, and the
                ' control panel is 75 px shorter still. The main canvas leaves 35 px for the 30 px
                ' wide Y label canvas and 18 px for the 17 px high X label canvas. The cached size
                ' globals are refreshed because every drawing routine reads them rather than the
                ' elements.
                Str &= "function windowResize()" & vbCrLf &
                       "{ mainMenuResize();" & vbCrLf &
                       "  var h=document.body.clientHeight-250;" & vbCrLf &
                       "  if(! isMobil())" & vbCrLf &
                       "    {document.getElementById('DiagLeft').style.height=h;" & vbCrLf &
                       "     document.getElementById('DiagCtrlDiv1').style.height=h-75;" & vbCrLf &
                       "    }" & vbCrLf &
                       "  var w=DivDiagLeft.clientWidth;" & vbCrLf &
                       "  var h=DivDiagLeft.clientHeight;" & vbCrLf &
                       "  DiagCanvas.width=w-35;" & vbCrLf &
                       "  DiagCanvas.height=h-18;" & vbCrLf &
                       "  DiagXCanvas.width=DiagCanvas.width;" & vbCrLf &
                       "  DiagXCanvas.height=17;" & vbCrLf &
                       "  DiagYCanvas.width=30;" & vbCrLf &
                       "  DiagYCanvas.height=DiagCanvas.height;" & vbCrLf &
                       "  CanvasWidth=DiagCanvas.width;" & vbCrLf &
                       "  CanvasHeight=DiagCanvas.height;" & vbCrLf &
                       "  CanvasXWidth=DiagXCanvas.width;" & vbCrLf &
                       "  CanvasXHeight=DiagXCanvas.height;" & vbCrLf &
                       "  CanvasYWidth=DiagYCanvas.width;" & vbCrLf &
                       "  CanvasYHeight=DiagYCanvas.height;" & vbCrLf &
                       "  DrawDiag();" & vbCrLf &
                       "}" & vbCrLf

                ' Clamps the zoom. Only when setDisplayLimits changed nothing does it shift
                ' OffsetX so the time under mouseDownPos stays under the pointer. For example,
                ' with width 1000, ZoomOld 1, Zoom 2, OffsetXOld 0 and press x 500: rel is 0.5, so
                ' OffsetX = 0-(2000-1000)*0.5 = -500, and that time point is again drawn at
                ' -500+0.5*2000 = 500.
                Str &= "function setZoom(newZoom)" & vbCrLf &
                       "{ Zoom=newZoom;" & vbCrLf &
                       "  if(Zoom<ZoomMin) {Zoom=ZoomMin;}" & vbCrLf &
                       "  if(Zoom>ZoomMax) {Zoom=ZoomMax;}" & vbCrLf &
                       "  if(!setDisplayLimits())" & vbCrLf &
                       "    {var dwo=ZoomOld*CanvasWidth;" & vbCrLf &
                       "     var dwn=Zoom*CanvasWidth;" & vbCrLf &
                       "     var rp=mouseDownPos.x-OffsetXOld;" & vbCrLf &
                       "     var rel=rp/dwo;" & vbCrLf &
                       "     OffsetX=OffsetXOld-(dwn-dwo)*rel;" & vbCrLf &
                       "    }" & vbCrLf &
                       "}" & vbCrLf

                ' Formats a span in days as d:hh:mm:ss by peeling off whole days, then hours,
                ' minutes and seconds from the remaining fraction. For example, 0.25 gives
                ' "0:06:00:00".
                Str &= "function time2String(t)" & vbCrLf &
                       "{ var d=Math.floor(t);" & vbCrLf &
                       "  t-=d;t*=24;" & vbCrLf &
                       "  var h=Math.floor(t);" & vbCrLf &
                       "  t-=h;t*=60;" & vbCrLf &
                       "  var m=Math.floor(t);" & vbCrLf &
                       "  t-=m;t*=60;" & vbCrLf &
                       "  var s=Math.floor(t);" & vbCrLf &
                       "  h=('0'+h).slice(-2);" & vbCrLf &
                       "  m=('0'+m).slice(-2);" & vbCrLf &
                       "  s=('0'+s).slice(-2);" & vbCrLf &
                       "  return d+':'+h+':'+m+':'+s;" & vbCrLf &
                       "}" & vbCrLf

                ' Hit test for a click. Each visible graph's polyline is rebuilt with a 10 px line
                ' width but never stroked, so isPointInStroke accepts points within about 5 px of
                ' the line. Where isPointInStroke is missing, isPointInPath tests the area the
                ' polyline encloses. The first matching graph in index order wins, and -1 means no
                ' match.
                Str &= "function isPathVisible(pos)" & vbCrLf &
                       "{ DiagCtx.lineWidth=10;" & vbCrLf &
                       "  var z=CanvasWidth/Graphspan*Zoom;" & vbCrLf &
                       "  for(g=0;g < GraphCount;g++)" & vbCrLf &
                       "     {if(Graph[g][eGraphVisible]==true)" & vbCrLf &
                       "        {DiagCtx.beginPath();" & vbCrLf &
                       "         var lo=0;" & vbCrLf &
                       "         var x=OffsetX+(LineData[g][lo++]-DataMin)*z;" & vbCrLf &
                       "         var y=Graph2PixelY(g,LineData[g][lo++]);" & vbCrLf &
                       "         DiagCtx.moveTo(x,y);" & vbCrLf &
                       "         for(var i=lo;i<LineData[g].length;i+=2)" & vbCrLf &
                       "            {x=OffsetX+(LineData[g][i]-DataMin)*z;" & vbCrLf &
                       "             y=Graph2PixelY(g,LineData[g][i+1]);" & vbCrLf &
                       "             DiagCtx.lineTo(x,y);" & vbCrLf &
                       "            }" & vbCrLf &
                       "         if(DiagCtx.isPointInStroke)" & vbCrLf &
                       "           {if(DiagCtx.isPointInStroke(pos.x,pos.y)) {return g;}}" & vbCrLf &
                       "         else" & vbCrLf &
                       "           {if(DiagCtx.isPointInPath(pos.x,pos.y)) {return g;}}" & vbCrLf &
                       "        }" & vbCrLf &
                       "     }" & vbCrLf &
                       "  return -1;" & vbCrLf &
                       "}" & vbCrLf

                ' Maps Ymin to the canvas bottom and Ymax to the top, rounds, then adds half a
                ' pixel for odd line widths so thin lines fall on pixel centres. For example, Ymin
                ' 0, Ymax 100, height 400 and value 25 give 300, plus 0.5 at line width 1, giving
                ' 300.5; at line width 4 nothing is added.
                Str &= "function Graph2PixelY(g,DataY)" & vbCrLf &
                       "{ var min=Graph[g][eGraphYmin];" & vbCrLf &
                       "  var max=Graph[g][eGraphYmax];" & vbCrLf &
                       "  var dif=max-min;" & vbCrLf &
                       "  var PixY=Math.round(CanvasHeight-((DataY-min)/dif)*CanvasHeight);" & vbCrLf &
                       "  var lw=DiagCtx.lineWidth;" & vbCrLf &
                       "  var pixSmooth=((lw+2)%2)/2;" & vbCrLf &
                       "  return PixY+pixSmooth;" & vbCrLf &
                       "}" & vbCrLf

                ' Selecting a graph forces its checkbox and visibility on, so the selection is
                ' always drawn. The legend highlight is set for the selected anchor and cleared on
                ' all others. With g = -1, every highlight is cleared.
                Str &= "function setActivGraph(g)" & vbCrLf &
                       "{ ActivGraph=g;" & vbCrLf &
                       "  if(ActivGraph>=0)" & vbCrLf &
                       "    {document.getElementById('chk'+ActivGraph).checked=true;" & vbCrLf &
                       "     Graph[ActivGraph][eGraphVisible]=true;" & vbCrLf &
                       "    }" & vbCrLf &
                       "  for(var i=0;i<Graph.length;i++)" & vbCrLf &
                       "     {setSelectStyle('ank'+i,(i==ActivGraph));}" & vbCrLf &
                       "  DrawDiag();" & vbCrLf &
                       "}" & vbCrLf

                ' Hiding the active graph also switches off the detail and min/max overlays and
                ' their button highlights, because both overlays draw from ActivGraph.
                Str &= "function showGraph(num,OnOff)" & vbCrLf &
                       "{ Graph[num][eGraphVisible]=OnOff;" & vbCrLf &
                       "  if(!OnOff && ActivGraph==num)" & vbCrLf &
                       "    {showDetail=false;" & vbCrLf &
                       "     showMinMax=false;" & vbCrLf &
                       "     setSelectStyle('switchDetail',showDetail);" & vbCrLf &
                       "     setSelectStyle('switchMinMax',showMinMax);" & vbCrLf &
                       "    }" & vbCrLf &
                       "  DrawDiag();" & vbCrLf &
                       "}" & vbCrLf

                ' Keeps each checkbox in step with the visibility flag. showGraph redraws for
                ' every graph and DrawDiag runs once more at the end.
                Str &= "function showGraphAll(OnOff)" & vbCrLf &
                       "{ for(var i=0;i<Graph.length;i++)" & vbCrLf &
                       "     {document.getElementById('chk'+i).checked=OnOff;" & vbCrLf &
                       "      showGraph(i,OnOff);" & vbCrLf &
                       "     }" & vbCrLf &
                       "  DrawDiag();" & vbCrLf &
                       "}" & vbCrLf

                ' When switched on, this re-applies the active graph so it becomes visible, and
                ' sets mouseMovePos.x to half CanvasWidth so the tooltip appears before the mouse
                ' moves.
                Str &= "function switchDetail()" & vbCrLf &
                       "{ showDetail=!showDetail;" & vbCrLf &
                       "  setSelectStyle('switchDetail',showDetail);" & vbCrLf &
                       "  if(showDetail) " & vbCrLf &
                       "    {setActivGraph(ActivGraph);" & vbCrLf &
                       "     Math.floor(mouseMovePos.x=CanvasWidth/2);" & vbCrLf &
                       "    }" & vbCrLf &
                       "  DrawDiag();" & vbCrLf &
                       "}" & vbCrLf

                Str &= "function switchMinMax()" & vbCrLf &
                       "{ showMinMax=!showMinMax;" & vbCrLf &
                       "  setSelectStyle('switchMinMax',showMinMax);" & vbCrLf &
                       "  if(showMinMax) {setActivGraph(ActivGraph);}" & vbCrLf &
                       "  DrawDiag();" & vbCrLf &
                       "}" & vbCrLf

                ' Accepts #rgb or #rrggbb and returns an rgba string with the given alpha. For
                ' example, '#ff8000' with 0.5 gives 'rgba(255,128,0,0.5)'. DrawDiag uses it to
                ' fade inactive graphs while another graph is selected.
                Str &= "function setAlphaColor(Color,Alpha)" & vbCrLf &
                       "{ var r,g,b;" & vbCrLf &
                       "  switch(Color.length)" & vbCrLf &
                       "    {case 4:r=Color.substr(1,1);g=Color.substr(2,1);b=Color.substr(3,1);break;" & vbCrLf &
                       "     case 7:r=Color.substr(1,2);g=Color.substr(3,2);b=Color.substr(5,2);break;" & vbCrLf &
                       "    }" & vbCrLf &
                       "  var newColor='rgba(' " & vbCrLf &
                       "   + parseInt(r,16).toString() + ',' " & vbCrLf &
                       "   + parseInt(g,16).toString() + ',' " & vbCrLf &
                       "   + parseInt(b,16).toString() + ',' " & vbCrLf &
                       "   + Alpha.toString() + ')';" & vbCrLf &
                       "  return newColor;" & vbCrLf &
                       "}" & vbCrLf

                ' Strength is limited to -1..1. Positive values move each channel toward 255, and
                ' negative values toward 0. For example, '#804020' at 0.75 gives r = 128+127*0.75
                ' = 223, g = 207 and b = 199, so 'rgb(223,207,199)'. This is the halo color drawn
                ' under the active graph.
                Str &= "function getColorLight(Color,strength)" & vbCrLf &
                       "{ var r,g,b;" & vbCrLf &
                       "  switch(Color.length)" & vbCrLf &
                       "    {case 4:r=Color.substr(1,1);g=Color.substr(2,1);b=Color.substr(3,1);break;" & vbCrLf &
                       "     case 7:r=Color.substr(1,2);g=Color.substr(3,2);b=Color.substr(5,2);break;" & vbCrLf &
                       "    }" & vbCrLf &
                       "  if(strength<-1) {strength=-1;}" & vbCrLf &
                       "  if(strength>1) {strength=1;}" & vbCrLf &
                       "  if(strength>0)" & vbCrLf &
                       "    {r=parseInt(r,16); r=Math.floor(r+(255-r)*strength);" & vbCrLf &
                       "     g=parseInt(g,16); g=Math.floor(g+(255-g)*strength);" & vbCrLf &
                       "     b=parseInt(b,16); b=Math.floor(b+(255-b)*strength);" & vbCrLf &
                       "    }" & vbCrLf &
                       "  else" & vbCrLf &
                       "    {r=parseInt(r,16); r=Math.floor(r+r*strength);" & vbCrLf &
                       "     g=parseInt(g,16); g=Math.floor(g+g*strength);" & vbCrLf &
                       "     b=parseInt(b,16); b=Math.floor(b+b*strength);" & vbCrLf &
                       "    }" & vbCrLf &
                       "  var newColor='rgb('+r.toString()+','+g.toString()+','+b.toString()+')';" & vbCrLf &
                       "  return newColor;" & vbCrLf &
                       "}" & vbCrLf

                ' Picks the decimal places for displayed values from the size of the scale: above
                ' 10000 none, above 1000 one, otherwise two. For example, a Ymax of 5000 gives one
                ' decimal.
                Str &= "function getDigitCnt(value)" & vbCrLf &
                       "{ var digits;" & vbCrLf &
                       "  switch(true)" & vbCrLf &
                       "    {case value>10000:digits=0;break;" & vbCrLf &
                       "     case value>1000: digits=1;break;" & vbCrLf &
                       "     default:digits=2;" & vbCrLf &
                       "    }" & vbCrLf &
                       "  return digits;" & vbCrLf &
                       "}" & vbCrLf

                ' Marks an element as selected with a text shadow and a light background, or
                ' removes both. An element with the given id must exist.
                Str &= "function setSelectStyle(element,OnOff)" & vbCrLf &
                       "{ var elem=document.getElementById(element);" & vbCrLf &
                       "  if(OnOff)" & vbCrLf &
                       "    {elem.style.textShadow='2px 2px 3px black';" & vbCrLf &
                       "     elem.style.background='rgba(255,255,255,0.5)';" & vbCrLf &
                       "    }" & vbCrLf &
                       "  else" & vbCrLf &
                       "    {elem.style.textShadow='';" & vbCrLf &
                       "     elem.style.background='';" & vbCrLf &
                       "    }" & vbCrLf &
                       "}" & vbCrLf

                ' Runs every 50 ms while an edge zone is held. Left and right move the view 25 px
                ' per tick. Top multiplies the zoom by 1.05 and bottom by 0.95, so holding the top
                ' edge for one second (20 ticks) zooms by about 1.05^20 ≈ 2.65. The zoom anchor is
                ' the press point at the edge.
                Str &= "function DisplayMover(pos)" & vbCrLf &
                       "{ switch(getClickPos(pos))" & vbCrLf &
                       "    {case 'l':{OffsetX+=25;break;}" & vbCrLf &
                       "     case 'r':{OffsetX-=25;break;}" & vbCrLf &
                       "     case 't':{setZoom(Zoom*1.05);break;}" & vbCrLf &
                       "     case 'b':{setZoom(Zoom*0.95);break;}" & vbCrLf &
                       "    }" & vbCrLf &
                       "  setDisplayLimits();" & vbCrLf &
                       "  DrawDiag();" & vbCrLf &
                       "}" & vbCrLf

                ' Limits the view so the data start sits at most 5% of the width right of the left
                ' edge, and the data end, at OffsetX+Zoom*CanvasWidth, reaches at least 95% of the
                ' width. For example, Zoom 3 and width 1000 allow OffsetX from -2050 to 50. At
                ' Zoom 0.9 both limits equal 0.05*width. Returns true when anything was clamped.
                Str &= "function setDisplayLimits()" & vbCrLf &
                       "{ var b=false;" & vbCrLf &
                       "  if(Zoom<ZoomMin) {Zoom=ZoomMin;b=true;}" & vbCrLf &
                       "  if(Zoom>ZoomMax) {Zoom=ZoomMax;b=true;}" & vbCrLf &
                       "  if(OffsetX>CanvasWidth*0.05){OffsetX=CanvasWidth*0.05;b=true;}" & vbCrLf &
                       "  if(OffsetX<(-Zoom+0.95)*CanvasWidth){OffsetX=(-Zoom+0.95)*CanvasWidth;b=true;}" & vbCrLf &
                       "  return b;" & vbCrLf &
                       "}" & vbCrLf

                ' Edge zones are 4% of the width and 5% of the height. Left and right are tested
                ' first, so corners count as horizontal edges. For example, at width 1000, x<40
                ' gives 'l' and x>960 gives 'r'.
                Str &= "function getClickPos(pos)" & vbCrLf &
                       "{ var x=0.04; " & vbCrLf &
                       "  var y=0.05;" & vbCrLf &
                       "  if(pos.x < CanvasWidth  * x)     {return 'l';}" & vbCrLf &
                       "  if(pos.x > CanvasWidth  * (1-x)){return 'r';}" & vbCrLf &
                       "  if(pos.y < CanvasHeight * y)    {return 't';}" & vbCrLf &
                       "  if(pos.y > CanvasHeight * (1-y)){return 'b';}" & vbCrLf &
                       "  return 'c';" & vbCrLf &
                       "}" & vbCrLf

                ' Gives the spacing in days between vertical grid lines and date labels. The base
                ' is Graphspan/25 rounded down to a quarter day, or 0.1 when that is zero. The
                ' spacing shrinks as the zoom grows, keeping labels roughly evenly spaced on
                ' screen. For example, Graphspan 30 gives base 1, so Zoom 3 gives 2 days and Zoom
                ' 20 gives 0.25 days.
                Str &= "function getZoomStep()" & vbCrLf &
                       "{ var zs;" & vbCrLf &
                       "  var base=Math.floor(4*Graphspan/25)/4;" & vbCrLf &
                       "  if(base==0) {base=0.1;}" & vbCrLf &
                       "  switch(true)" & vbCrLf &
                       "    {case Zoom<1:  zs=base*8;break;" & vbCrLf &
                       "     case Zoom<2:  zs=base*4;break;" & vbCrLf &
                       "     case Zoom<4:  zs=base*2;break;" & vbCrLf &
                       "     case Zoom<8:  zs=base;break;" & vbCrLf &
                       "     case Zoom<16: zs=base/2;break;" & vbCrLf &
                       "     case Zoom<32: zs=base/4;break;" & vbCrLf &
                       "     case Zoom<64: zs=base/8;break;" & vbCrLf &
                       "     case Zoom<128:zs=base/12;break;" & vbCrLf &
                       "     case Zoom<256:zs=base/24;break;" & vbCrLf &
                       "     case Zoom<512:zs=base/48;break;" & vbCrLf &
                       "     case Zoom<1024:zs=base/96;break;" & vbCrLf &
                       "     default:      zs=base/192;" & vbCrLf &
                       "    }" & vbCrLf &
                       "  return zs;" & vbCrLf &
                       "}" & vbCrLf

                ' Switching measuring off clears both measurement ends, so DrawDiag stops shading
                ' and labelling the span.
                Str &= "function switchMeasuring()" & vbCrLf &
                       "{ measuring=!measuring;" & vbCrLf &
                       "  setSelectStyle('switchMeasuring',measuring);" & vbCrLf &
                       "  if(!measuring) {measureStart=-1;measureEnd=-1;}" & vbCrLf &
                       "  DrawDiag();" & vbCrLf &
                       "}" & vbCrLf

                Str &= "function setRaumPar(a,b,c)" & vbCrLf &
                       "{" & vbCrLf &
                       "}" & vbCrLf
                Str &= "function setFensterPar(a,b,c)" & vbCrLf &
                       "{" & vbCrLf &
                       "}" & vbCrLf
                Str &= "function setLichtPar(a,b,c)" & vbCrLf &
                       "{" & vbCrLf &
                       "}" & vbCrLf

                ' Horizontal grid lines follow the scale of the active graph, or of graph 0 when
                ' none is selected, with Ycnt lines from Ymin to Ymax. For example, 0 to 100 with
                ' Ycnt 6 gives a step of 20, so lines at 0, 20 … 100.
                Str &= "function DrawLinesX()" & vbCrLf &
                       "{ DiagCtx.shadowColor='transparent';" & vbCrLf &
                       "  DiagCtx.lineWidth=1;" & vbCrLf &
                       "  DiagCtx.strokeStyle='rgba(255,255,255,0.25)';" & vbCrLf &
                       "  var ag=ActivGraph;" & vbCrLf &
                       "  if(ag<0) {ag=0;}" & vbCrLf &
                       "  var lo=Graph[ag][eGraphYmin];" & vbCrLf &
                       "  var hi=Graph[ag][eGraphYmax];" & vbCrLf &
                       "  var st=(hi-lo)/(Graph[ag][eGraphYcnt]-1);" & vbCrLf &
                       "  DiagCtx.beginPath();" & vbCrLf &
                       "  for(var g=lo;g<=hi;g+=st)" & vbCrLf &
                       "     {var y=Graph2PixelY(ag,g);" & vbCrLf &
                       "      DiagCtx.moveTo(0,y);" & vbCrLf &
                       "      DiagCtx.lineTo(CanvasWidth,y);" & vbCrLf &
                       "     }" & vbCrLf &
                       "  DiagCtx.stroke();" & vbCrLf &
                       "}" & vbCrLf

                ' Vertical grid lines fall every getZoomStep days from DataMin, placed with the
                ' same OffsetX and scale as the graph lines, so they move with panning and
                ' zooming. Lines outside the canvas are simply not visible.
                Str &= "function DrawLinesY()" & vbCrLf &
                       "{ DiagCtx.shadowColor='transparent';" & vbCrLf &
                       "  DiagCtx.lineWidth=1;" & vbCrLf &
                       "  DiagCtx.strokeStyle='rgba(255,255,255,0.25)';" & vbCrLf &
                       "  var dw=Graphspan;" & vbCrLf &
                       "  var z=CanvasWidth / dw * Zoom;" & vbCrLf &
                       "  var st=getZoomStep();" & vbCrLf &
                       "  DiagCtx.beginPath();" & vbCrLf &
                       "  for(var g=0;g < dw+1;g+=st)" & vbCrLf &
                       "     {var x=OffsetX+g*z;" & vbCrLf &
                       "      DiagCtx.moveTo(x,0);" & vbCrLf &
                       "      DiagCtx.lineTo(x,CanvasHeight);" & vbCrLf &
                       "     }" & vbCrLf &
                       "  DiagCtx.stroke();" & vbCrLf &
                       "}" & vbCrLf

                ' Clears the X label strip and writes a date from DateFromOADate for each vertical
                ' grid position, centred on its line by subtracting half the measured text width.
                Str &= "function DrawTextX()" & vbCrLf &
                       "{ DiagXCtx.fillstyle='" & ColBgFrame & "';" & vbCrLf &
                       "  DiagXCtx.clearRect(0,0,CanvasXWidth,CanvasXHeight);" & vbCrLf &
                       "  DiagXCtx.fillStyle='white';" & vbCrLf &
                       "  DiagXCtx.shadowColor='black';" & vbCrLf &
                       "  DiagXCtx.shadowOffsetX=3;" & vbCrLf &
                       "  DiagXCtx.shadowOffsetY=2;" & vbCrLf &
                       "  DiagXCtx.shadowBlur=3;" & vbCrLf &
                       "  var dw=Graphspan;" & vbCrLf &
                       "  var z=CanvasXWidth/dw*Zoom;" & vbCrLf &
                       "  var st=getZoomStep();" & vbCrLf &
                       "  var y=CanvasXHeight-3;" & vbCrLf &
                       "  for(var g=0;g < dw+1;g+=st)" & vbCrLf &
                       "     {var txt=DateFromOADate(DataMin + g,true);" & vbCrLf &
                       "      var w=DiagXCtx.measureText(txt).width;" & vbCrLf &
                       "      var x=OffsetX+g*z-w/2;" & vbCrLf &
                       "      DiagXCtx.fillText(txt,x,y);" & vbCrLf &
                       "     }" & vbCrLf &
                       "}" & vbCrLf

                ' Labels the same values as DrawLinesX. If either end of the scale exceeds 9999,
                ' values are divided by 1000 and given a 'k', so 20000 shows as '20k'. The text
                ' sits 4 px below each line's y, but no higher than 10 and no lower than
                ' CanvasHeight, so the outermost labels stay visible.
                Str &= "function DrawTextY()" & vbCrLf &
                       "{ DiagYCtx.fillstyle='" & ColBgFrame & "';" & vbCrLf &
                       "  DiagYCtx.clearRect(0,0,CanvasYWidth,CanvasYHeight);" & vbCrLf &
                       "  DiagYCtx.fillStyle='white';" & vbCrLf &
                       "  DiagYCtx.shadowColor='black';" & vbCrLf &
                       "  DiagYCtx.shadowOffsetX=3;" & vbCrLf &
                       "  DiagYCtx.shadowOffsetY=2;" & vbCrLf &
                       "  DiagYCtx.shadowBlur=3;" & vbCrLf &
                       "  var ag = ActivGraph;" & vbCrLf &
                       "  if(ag<0) {ag=0;}" & vbCrLf &
                       "  var divisor=1,ext='',x;" & vbCrLf &
                       "  var lo=Graph[ag][eGraphYmin];" & vbCrLf &
                       "  var hi=Graph[ag][eGraphYmax];" & vbCrLf &
                       "  var st=(hi-lo)/(Graph[ag][eGraphYcnt]-1);" & vbCrLf &
                       "  if(hi>9999 || lo>9999) {ext='k';divisor=1000;}" & vbCrLf &
                       "  for(g=lo;g <= hi;g+=st)" & vbCrLf &
                       "     {var y=Graph2PixelY(ag,g);" & vbCrLf &
                       "      var txt=(g/divisor)+ext;" & vbCrLf &
                       "      var w=DiagYCtx.measureText(txt).width;" & vbCrLf &
                       "      var ypos=y+4;" & vbCrLf &
                       "      if(ypos<10) {ypos=10;}" & vbCrLf &
                       "      if(ypos>CanvasHeight) {ypos=CanvasHeight;}" & vbCrLf &
                       "      DiagYCtx.fillText(txt,3,ypos)" & vbCrLf &
                       "     }" & vbCrLf &
                       "}" & vbCrLf

                ' Scans the odd (value) indexes of the whole loaded series, not just the visible
                ' part, starting from ±100000. Horizontal lines at the minimum and maximum leave a
                ' gap for a centred label box. The max box is drawn above its line and the min box
                ' below it, and both are passed through setLimit with 0 and CanvasHeight-14.
                Str &= "function DrawMinMax()" & vbCrLf &
                       "{ if(ActivGraph==-1) {return false;}" & vbCrLf &
                       "  DiagCtx.lineWidth=1;" & vbCrLf &
                       "  DiagCtx.textBaseline='top';" & vbCrLf &
                       "  DiagCtx.strokeStyle='white';" & vbCrLf &
                       "  DiagCtx.shadowColor='transparent';" & vbCrLf &
                       "  var min=100000,max=-100000;" & vbCrLf &
                       "  for(var i=1;i<LineData[ActivGraph].length;i+=2)" & vbCrLf &
                       "     {if(max<LineData[ActivGraph][i]) {max=LineData[ActivGraph][i];}" & vbCrLf &
                       "      if(min>LineData[ActivGraph][i]) {min=LineData[ActivGraph][i];}" & vbCrLf &
                       "     }" & vbCrLf &
                       "  var pmin=Graph2PixelY(ActivGraph,min);" & vbCrLf &
                       "  var pmax=Graph2PixelY(ActivGraph,max);" & vbCrLf &
                       "  var w=0;" & vbCrLf &
                       "  var digits=getDigitCnt(Graph[ActivGraph][eGraphYmax]);" & vbCrLf &
                       "  var txt1=min.toFixed(digits);" & vbCrLf &
                       "  var txt2=max.toFixed(digits);" & vbCrLf &
                       "  var w1=DiagCtx.measureText(txt1).width;" & vbCrLf &
                       "  var w2=DiagCtx.measureText(txt2).width;" & vbCrLf &
                       "  var x1=Math.floor((CanvasWidth-w1)/2)+0.5;" & vbCrLf &
                       "  var x2=Math.floor((CanvasWidth-w2)/2)+0.5;" & vbCrLf &
                       "  DiagCtx.beginPath();" & vbCrLf &
                       "  DiagCtx.moveTo(0,pmin);" & vbCrLf &
                       "  DiagCtx.lineTo(x1-2,pmin);" & vbCrLf &
                       "  DiagCtx.moveTo(x1+w1+4,pmin);" & vbCrLf &
                       "  DiagCtx.lineTo(CanvasWidth,pmin);" & vbCrLf &
                       "  DiagCtx.moveTo(0,pmax);" & vbCrLf &
                       "  DiagCtx.lineTo(x2-2,pmax);" & vbCrLf &
                       "  DiagCtx.moveTo(x2+w2+4,pmax);" & vbCrLf &
                       "  DiagCtx.lineTo(CanvasWidth,pmax);" & vbCrLf &
                       "  DiagCtx.stroke();" & vbCrLf &
                       "  DiagCtx.lineWidth=1;" & vbCrLf &
                       "  DiagCtx.strokeStyle='white';" & vbCrLf &
                       "  DiagCtx.fillStyle='rgba(0,0,0,0.3)';" & vbCrLf &
                       "  pmax-=14;" & vbCrLf &
                       "  pmin=setLimit(pmin,0,CanvasHeight-14);" & vbCrLf &
                       "  pmax=setLimit(pmax,0,CanvasHeight-14);" & vbCrLf &
                       "  DiagCtx.fillRect(x1-2,pmin,w1+6,14);" & vbCrLf &
                       "  DiagCtx.strokeRect(x1-2,pmin,w1+6,14);" & vbCrLf &
                       "  DiagCtx.fillRect(x2-2,pmax,w2+6,14);" & vbCrLf &
                       "  DiagCtx.strokeRect(x2-2,pmax,w2+6,14);" & vbCrLf &
                       "  DiagCtx.fillStyle='#fff';" & vbCrLf &
                       "  DiagCtx.fillText(txt1,x1,pmin-1);" & vbCrLf &
                       "  DiagCtx.fillText(txt2,x2,pmax-1);" & vbCrLf &
                       "}" & vbCrLf

                ' Finds the first segment whose screen x range straddles mouseMovePos.x and
                ' interpolates time and value linearly. For example, x1 100, x2 140 and pointer
                ' 110 give relpos 0.25. It then draws a dot and a callout with value and time.
                Str &= "function DrawDetail()" & vbCrLf &
                       "{ if(ActivGraph==-1) {return false;}" & vbCrLf &
                       "  DiagCtx.lineWidth=1;" & vbCrLf &
                       "  DiagCtx.textBaseline='top';" & vbCrLf &
                       "  DiagCtx.strokeStyle='white';" & vbCrLf &
                       "  DiagCtx.fillStyle='red';" & vbCrLf &
                       "  DiagCtx.shadowColor='transparent';" & vbCrLf &
                       "  var x,x1,x2,y,y1,y2;" & vbCrLf &
                       "  var z=CanvasWidth/Graphspan*Zoom;" & vbCrLf &
                       "  for(var i=0;i<LineData[ActivGraph].length;i+=2)" & vbCrLf &
                       "     {x1=OffsetX+(LineData[ActivGraph][i]-DataMin)*z;" & vbCrLf &
                       "      x2=OffsetX+(LineData[ActivGraph][i+2]-DataMin)*z;" & vbCrLf &
                       "      if(x1<mouseMovePos.x && x2>mouseMovePos.x)" & vbCrLf &
                       "        {var relpos=(mouseMovePos.x-x1)/(x2-x1);" & vbCrLf &
                       "         x=LineData[ActivGraph][i]  +(LineData[ActivGraph][i+2]-LineData[ActivGraph][i])  *relpos;" & vbCrLf &
                       "         y=LineData[ActivGraph][i+1]+(LineData[ActivGraph][i+3]-LineData[ActivGraph][i+1])*relpos;" & vbCrLf &
                       "         var pixY=Graph2PixelY(ActivGraph,y);" & vbCrLf &
                       "         DiagCtx.beginPath();" & vbCrLf &
                       "         DiagCtx.arc(mouseMovePos.x, pixY, 3, 0, 360);" & vbCrLf &
                       "         DiagCtx.fill();" & vbCrLf &
                       "         DiagCtx.lineWidth = 1;" & vbCrLf &
                       "         DiagCtx.stroke();" & vbCrLf &
                       "         var w=100;" & vbCrLf &
                       "         var maxY=Graph[ActivGraph][eGraphYmax];" & vbCrLf &
                       "         var digits=getDigitCnt(maxY);" & vbCrLf &
                       "         var txt1='Wert: '+y.toFixed(digits);" & vbCrLf &
                       "         var txt2='Zeit: '+DateFromOADate(x,false);" & vbCrLf &
                       "         var w1=DiagCtx.measureText(txt1).width;" & vbCrLf &
                       "         var w2=DiagCtx.measureText(txt2).width;" & vbCrLf &
                       "         if(w1>w2) {w=w1+8;} else {w=w2+8;}" & vbCrLf &
                       "         var px=mouseMovePos.x;" & vbCrLf &
                       "         var py=Math.floor(pixY)+0.5;" & vbCrLf &
                       "         var xoff,yoff,txtoff;" & vbCrLf &
                       "         if(px>CanvasWidth*0.5)" & vbCrLf &
                       "           {xoff=-15.5;w=-w;txtoff=w+4;}" & vbCrLf &
                       "         else" & vbCrLf &
                       "           {xoff=15.5;txtoff=2;}" & vbCrLf &
                       "         yoff=Math.floor((py/CanvasHeight-0.5)*-30);" & vbCrLf &
                       "         DiagCtx.beginPath();" & vbCrLf &
                       "         DiagCtx.moveTo(px,py);" & vbCrLf &
                       "         DiagCtx.lineTo(px+xoff,py+yoff-4);" & vbCrLf &
                       "         DiagCtx.lineTo(px+xoff,py+yoff-17);" & vbCrLf &
                       "         DiagCtx.lineTo(px+xoff+w,py+yoff-17);" & vbCrLf &
                       "         DiagCtx.lineTo(px+xoff+w,py+yoff+17);" & vbCrLf &
                       "         DiagCtx.lineTo(px+xoff,py+yoff+17);" & vbCrLf &
                       "         DiagCtx.lineTo(px+xoff,py+yoff+4);" & vbCrLf &
                       "         DiagCtx.closePath();" & vbCrLf &
                       "         DiagCtx.fillStyle='rgba(0,0,0,0.4)';" & vbCrLf &
                       "         DiagCtx.fill();" & vbCrLf &
                       "         DiagCtx.lineWidth=1;" & vbCrLf &
                       "         DiagCtx.strokeStyle='white';" & vbCrLf &
                       "         DiagCtx.stroke();" & vbCrLf &
                       "         DiagCtx.fillStyle='white';" & vbCrLf &
                       "         DiagCtx.fillText(txt1,px+xoff+txtoff,py+yoff-15);" & vbCrLf &
                       "         DiagCtx.fillText(txt2,px+xoff+txtoff,py+yoff);" & vbCrLf &
                       "         break;" & vbCrLf &
                       "        }" & vbCrLf &
                       "      }" & vbCrLf &
                       "}" & vbCrLf

                ' Redraws the main canvas from scratch. The grid is drawn first so graph lines
                ' paint over it.
                Str &= "function DrawDiag()" & vbCrLf &
                       "{ DiagCtx.fillstyle='" & ColBgFrame & "';" & vbCrLf &
                       "  DiagCtx.clearRect(0,0,CanvasWidth,CanvasHeight);" & vbCrLf &
                       "  DiagCtx.lineJoin='round';" & vbCrLf &
                       "  DiagCtx.lineWidth=1;" & vbCrLf &
                       "  DiagCtx.strokeStyle='rgba(255,255,255,0.25)';" & vbCrLf &
                       "  DiagCtx.font='14px Arial';" & vbCrLf &
                       "  DiagCtx.fillStyle='rgb(255,255,255)';" & vbCrLf &
                       "  DrawLinesX();" & vbCrLf &
                       "  DrawLinesY();" & vbCrLf
                ' Inactive graphs are drawn first, 1 px wide. They are half transparent while a
                ' graph is selected and in full color otherwise. DrawLine skips hidden graphs.
                Str &= "  var col='';" & vbCrLf &
                       "  DiagCtx.shadowColor='transparent';" & vbCrLf &
                       "  for(var g=0;g<GraphCount;g++)" & vbCrLf &
                       "     {if(ActivGraph!=g) " & vbCrLf &
                       "        {if(ActivGraph>=0) " & vbCrLf &
                       "           {col=setAlphaColor(Graph[g][eGraphColor],0.5)} " & vbCrLf &
                       "         else " & vbCrLf &
                       "           {col=Graph[g][eGraphColor]};" & vbCrLf &
                       "         DrawLine(g,1,col);}" & vbCrLf &
                       "     }" & vbCrLf
                ' The active graph is drawn last so it lies on top. The measurement area is shaded
                ' before the line, and the info box is drawn after it. Leistung and Leistung3P
                ' sensor types report energy and cost. For example, an area of 2500 shows 2.50
                ' kWh, and at a price of 0.30 a cost of 0.75. Other types report max, min and
                ' average.
                Str &= "  DiagCtx.shadowBlur=6;" & vbCrLf &
                       "  DiagCtx.shadowOffsetX=5;" & vbCrLf &
                       "  DiagCtx.shadowOffsetY=5;" & vbCrLf &
                       "  if((ActivGraph>-1) && (ActivGraph<GraphCount)) " & vbCrLf &
                       "    {if(measuring && measureStart!=measureEnd)" & vbCrLf &
                       "       {var gArea=setGraphLineArea();" & vbCrLf &
                       "        var mtxt=new Array();" & vbCrLf &
                       "        if(gArea) switch(Graph[ActivGraph][eGraphSensorTyp])" & vbCrLf &
                       "           {case 'Leistung':" & vbCrLf &
                       "            case 'Leistung3P':" & vbCrLf &
                       "              mtxt[0]={name:'Zeitraum:',value:gArea.timeSpan};" & vbCrLf &
                       "              mtxt[1]={name:'Verbrauch:',value:(gArea.area/1000).toFixed(2)+' kWh'};" & vbCrLf &
                       "              mtxt[2]={name:'Kosten:',value:(gArea.area/1000*kWhPreis[Graph[ActivGraph][eTarif]]).toFixed(2)+' €'};" & vbCrLf &
                       "              mtxt[3]={name:'Durchschnitt:',value:(gArea.middle/1000).toFixed(2)+' kW'};" & vbCrLf &
                       "              break;" & vbCrLf &
                       "            default:" & vbCrLf &
                       "              mtxt[0]={name:'Zeitraum:',value:gArea.timeSpan};" & vbCrLf &
                       "              mtxt[1]={name:'Max-Wert:',value:gArea.max.toFixed(1)};" & vbCrLf &
                       "              mtxt[2]={name:'Min-Wert:',value:gArea.min.toFixed(1)};" & vbCrLf &
                       "              mtxt[3]={name:'Durchschnitt:',value:gArea.middle.toFixed(1)};" & vbCrLf &
                       "              break;" & vbCrLf &
                       "           }" & vbCrLf &
                       "       }" & vbCrLf &
                       "     DiagCtx.shadowColor='#222';" & vbCrLf &
                       "     DrawLine(ActivGraph,4,getColorLight(Graph[ActivGraph][eGraphColor],0.75));" & vbCrLf &
                       "     DiagCtx.shadowColor='transparent';" & vbCrLf &
                       "     DrawLine(ActivGraph,1.5,Graph[ActivGraph][eGraphColor]);" & vbCrLf &
                       "     if(measuring && measureStart!=measureEnd && gArea)" & vbCrLf &
                       "       {DrawInfoBoxDiag(mtxt,(gArea.left+gArea.right)/2,(gArea.top+gArea.bottom)/2);}" & vbCrLf &
                       "    }" & vbCrLf

                ' The 1 px frame is drawn at half-pixel coordinates so it renders sharp, and the
                ' axis labels are then redrawn for the current view.
                Str &= "  DiagCtx.beginPath();" & vbCrLf &
                       "  DiagCtx.lineWidth=1;" & vbCrLf &
                       "  DiagCtx.strokeStyle='rgba(255,255,255,0.5)';" & vbCrLf &
                       "  DiagCtx.rect(0.5,0.5,CanvasWidth-1,CanvasHeight-1);" & vbCrLf &
                       "  DiagCtx.stroke();" & vbCrLf &
                       "  DrawTextY();" & vbCrLf &
                       "  DrawTextX();" & vbCrLf
                ' Overlays are drawn last so they stay above every graph line.
                Str &= "  DiagCtx.shadowColor='transparent';" & vbCrLf &
                       "  if(showMinMax) {DrawMinMax();}" & vbCrLf &
                       "  if(showDetail) {DrawDetail();}" & vbCrLf &
                       "}" & vbCrLf

                ' Lays out rows of name/value pairs in two columns, sized by the widest name and
                ' widest value, 14 px per row. For example, four rows give a height of 56. The box
                ' is centred on x,y, and only y is kept within the canvas, through setLimit.
                Str &= "function DrawInfoBoxDiag(txt,x,y)" & vbCrLf &
                       "{ var h1=14,h=txt.length*h1,w=0,w1=0,w2=0;" & vbCrLf &
                       "  for(var i=0;i<txt.length;i++)" & vbCrLf &
                       "     {w=DiagCtx.measureText(txt[i].name).width;" & vbCrLf &
                       "      if(w>w1) {w1=w;}" & vbCrLf &
                       "      w=DiagCtx.measureText(txt[i].value).width;" & vbCrLf &
                       "      if(w>w2) {w2=w;}" & vbCrLf &
                       "     }" & vbCrLf &
                       "  w=w1+w2+3;" & vbCrLf &
                       "  x=x-w/2-1;" & vbCrLf &
                       "  y=y-h/2-1;" & vbCrLf &
                       "  y=setLimit(y,2,CanvasHeight-h-2);" & vbCrLf &
                       "  DiagCtx.beginPath();" & vbCrLf &
                       "  DiagCtx.lineWidth=1;" & vbCrLf &
                       "  DiagCtx.strokeStyle='white';" & vbCrLf &
                       "  DiagCtx.shadowColor='transparent';" & vbCrLf &
                       "  DiagCtx.fillStyle='rgba(0,0,0,0.5)';" & vbCrLf &
                       "  DiagCtx.rect(x,y,w+4,h+4);" & vbCrLf &
                       "  DiagCtx.fill();" & vbCrLf &
                       "  DiagCtx.stroke();" & vbCrLf &
                       "  DiagCtx.fillStyle='white';" & vbCrLf &
                       "  DiagCtx.textBaseline='top';" & vbCrLf &
                       "  for(var i=0;i<txt.length;i++)" & vbCrLf &
                       "     {DiagCtx.fillText(txt[i].name,x+2,y+1+i*h1);" & vbCrLf &
                       "      DiagCtx.fillText(txt[i].value,x+3+w1,y+1+i*h1);" & vbCrLf &
                       "     }" & vbCrLf &
                       "}" & vbCrLf

                ' Draws a graph's polyline over all time/value pairs. For example, with DataMin
                ' 45000, Graphspan 10, width 1000, Zoom 2 and OffsetX -500, z is 200 and time
                ' 45003 lands at -500+3*200 = 100 px.
                Str &= "function DrawLine(g,LineWidth,Color)" & vbCrLf &
                       "{ if(Graph[g][eGraphVisible]==false){return false;}" & vbCrLf &
                       "  var z=CanvasWidth/Graphspan*Zoom;" & vbCrLf &
                       "  var x=OffsetX+(LineData[g][0]-DataMin)*z;" & vbCrLf &
                       "  var y=Graph2PixelY(g,LineData[g][1]);" & vbCrLf &
                       "  DiagCtx.beginPath();" & vbCrLf &
                       "  DiagCtx.moveTo(x,y);" & vbCrLf &
                       "  for(var i=2;i < LineData[g].length;i+=2)" & vbCrLf &
                       "     {x=OffsetX+(LineData[g][i]-DataMin)*z;" & vbCrLf &
                       "      y=Graph2PixelY(g,LineData[g][i+1]);" & vbCrLf &
                       "      DiagCtx.lineTo(x,y);" & vbCrLf &
                       "     }" & vbCrLf &
                       "  DiagCtx.lineWidth=LineWidth;" & vbCrLf &
                       "  DiagCtx.strokeStyle=Color;" & vbCrLf &
                       "  DiagCtx.stroke();" & vbCrLf &
                       "}" & vbCrLf

                ' measureStart and measureEnd are canvas x positions and are swapped if the drag
                ' went left. Points strictly between them are joined into a polygon closed down to
                ' the canvas bottom and filled with a gradient.
                Str &= "function setGraphLineArea()" & vbCrLf &
                       "{ if(Graph[ActivGraph][eGraphVisible]==false){return false;}" & vbCrLf &
                       "  var z=CanvasWidth/Graphspan*Zoom;" & vbCrLf &
                       "  var x,lastx,t=CanvasHeight,l=0,max=-1000000,min=1000000,middleVal=0,middleCnt=0,startTime=-1,endTime=-1,area=0;" & vbCrLf &
                       "  var mesStart=measureStart,mesEnd=measureEnd;" & vbCrLf &
                       "  if(mesStart>mesEnd) {mesStart=measureEnd;mesEnd=measureStart;}" & vbCrLf &
                       "  var gdTime,gdVal,gdPrevTime,gdPrevVal;" & vbCrLf &
                       "  for(var i=0;i < LineData[ActivGraph].length;i+=2)" & vbCrLf &
                       "     {gdTime=LineData[ActivGraph][i];gdVal=LineData[ActivGraph][i+1];" & vbCrLf &
                       "      x=OffsetX+(gdTime-DataMin)*z;" & vbCrLf &
                       "      if(x>mesStart && x<mesEnd)" & vbCrLf &
                       "        {if(startTime<0)" & vbCrLf &
                       "           {startTime=gdTime;" & vbCrLf &
                       "            l=x;" & vbCrLf &
                       "            DiagCtx.beginPath();" & vbCrLf &
                       "            DiagCtx.moveTo(x,CanvasHeight);" & vbCrLf &
                       "           }" & vbCrLf &
                       "         endTime=gdTime;" & vbCrLf &
                       "         lastx=x;" & vbCrLf &
                       "         if(gdVal>max) {max=gdVal;}" & vbCrLf &
                       "         if(gdVal<min) {min=gdVal;}" & vbCrLf &
                       "         y=Graph2PixelY(ActivGraph,gdVal);" & vbCrLf &
                       "         if(y<t) {t=y;}" & vbCrLf &
                       "         DiagCtx.lineTo(x,y);" & vbCrLf &
                       "         if(typeof(gdPrevTime)=='undefined' || startTime==gdTime) {gdPrevTime=gdTime;}" & vbCrLf &
                       "         if(typeof(gdPrevVal)=='undefined' || startTime==gdTime) {gdPrevVal=gdVal;}" & vbCrLf &
                       "         area+=(gdTime-gdPrevTime)*24*((gdVal+gdPrevVal)/2);" & vbCrLf &
                       "         middleVal+=gdVal;" & vbCrLf &
                       "         middleCnt++;" & vbCrLf &
                       "        }" & vbCrLf &
                       "      gdPrevTime=gdTime;gdPrevVal=gdVal;" & vbCrLf &
                       "     }" & vbCrLf &
                       "  if(middleCnt==0) {return false;}" & vbCrLf &
                       "  DiagCtx.lineTo(lastx,CanvasHeight);" & vbCrLf &
                       "  DiagCtx.closePath();" & vbCrLf &
                       "  var grd=DiagCtx.createLinearGradient(l,t,l,CanvasHeight);" & vbCrLf &
                       "  grd.addColorStop(0,'rgba(255,255,255,0.7)');" & vbCrLf &
                       "  grd.addColorStop(1,'rgba(255,255,255,0.1)');" & vbCrLf &
                       "  DiagCtx.fillStyle=grd;" & vbCrLf &
                       "  DiagCtx.fill();" & vbCrLf &
                       "  middleVal=middleVal/middleCnt;" & vbCrLf &
                       "  return {left:l,top:t,right:lastx,bottom:CanvasHeight,area:area,min:min,max:max,middle:middleVal,timeSpan:time2String(endTime-startTime)};" & vbCrLf &
                       "}" & vbCrLf

            End With
        Catch ex As Exception
            ' The exception is recorded and the text built so far is still returned.
            storeException(ex, "")
        End Try
        Return Str
    End Function


End Module
