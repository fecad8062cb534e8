' Builds, as one string, the browser script for the media page, filling in the first two tree
' levels of each of the three media lists from mmFileWebList, while deeper levels are fetched
' later through readfile and spliced in by loadmmData. At run time every change of state (mmData,
' selectedNode, mmTyp, the open flags) is followed by DrawTreeView, which rebuilds TvClick, the
' table of visible rows that all mouse, touch and key handlers use for hit tests and selection.
' The photo panel works in two modes on PhotoCanvas: a thumbnail grid built by executeFolder and
' DrawThumbs, and a single letterboxed image drawn by executeFile and DrawImage. jsStringContent
' escapes node names so they can sit inside the script's single-quoted literals.
Imports DalmeRex.modWebServer

Partial Module modJavaScripte

    ''' <summary>
    ''' Returns the whole script as text; it is meant to run after the page elements it looks up by
    ''' id exist, since its top-level statements query them and call Init at once.
    ''' </summary>
    Friend Function writeScriptMM() As String
        Dim strData As String = ""

        Try
            ' typ values stored in each mmData entry; the trailing sentinel row uses typ 0, which
            ' DrawTreeView's switch matches neither way, so that row is never drawn or clickable.
            strData = "const eFolder=1,eFile=2;" & vbCrLf
            ' One array per media type (index 0 to 2), each a flat, depth-first list of tree nodes
            ' where level gives the indent and ref indexes the server-side list.
            strData &= "var mmData=new Array();" & vbCrLf
            ' Rebuilt by every DrawTreeView call with one entry per visible row: ref is the mmData
            ' index, x the indent, y the row top. selectedNode and TreeViewHoverIndex hold indexes
            ' into this array, not into mmData.
            strData &= "var TvClick=new Array();" & vbCrLf
            ' Entries {id, x, y} for the thumbnail grid; id is an mmData index and x, y the drawn
            ' position used for click hit tests.
            strData &= "var ThumbList=new Array();" & vbCrLf
            strData &= "var imgNodeFolder='Folder.png';" & vbCrLf
            strData &= "var imgNodeFolderOpen='FolderOpen.png';" & vbCrLf
            strData &= "var imgNodeFile=['Musik.png','Video.png','Photo.png'];" & vbCrLf
            ' Current media type (0, 1 or 2), chosen by setMmTyp; it selects the mmData list, the
            ' selectedNode slot and the file icon.
            strData &= "var mmTyp=0;" & vbCrLf
            strData &= "var ThumbMode=false;" & vbCrLf
            ' Count of thumbnails that have finished loading, compared with ThumbList.length by
            ' DrawThumbs to decide whether to show the progress box.
            strData &= "var ThumbLoadCnt=0;" & vbCrLf

            'Imagelist
            strData &= "var ImagePathList=[imgNodeFolderOpen,imgNodeFolder,imgNodeFile[0],imgNodeFile[1],imgNodeFile[2]];" & vbCrLf
            ' ImageList follows ImagePathList order: 0 open folder, 1 closed folder, 2 to 4 the
            ' file icon for media types 0 to 2. DrawFolder and DrawFile rely on these positions.
            strData &= "var ImageList=new Array();" & vbCrLf
            ' Incremented by each icon's onload; ImageLoader compares it with ImagePathList.length
            ' to know when drawing can start.
            strData &= "var LoadedImages=0;" & vbCrLf
            strData &= "var tImageLoader;" & vbCrLf
            strData &= "var imgLoadStart,imgLoadTime;" & vbCrLf

            'css Colors
            strData &= "var TextColor='" & ColFgLabel & "';" & vbCrLf
            strData &= "var LineColor='#bbb';" & vbCrLf
            strData &= "var HoverFillColor='rgba(255,255,255,0.4)';" & vbCrLf
            strData &= "var HoverStrokeColor='rgba(20,20,20,0.1)';" & vbCrLf
            strData &= "var SelectedFillColor='rgba(255,255,255,0.2)';" & vbCrLf
            strData &= "var SelectedStrokeColor='rgba(50,50,50,0.1)';" & vbCrLf

            'TreeView Params
            strData &= "var TreeViewDiv=document.getElementById('TreeViewDiv');" & vbCrLf
            strData &= "var TreeViewCanvas=document.getElementById('TreeViewCanvas');" & vbCrLf
            strData &= "var TreeViewCtx=TreeViewCanvas.getContext('2d');" & vbCrLf
            ' Row height in canvas pixels, used for row spacing, icon size and the vertical
            ' hit-test band; TreeViewLevelWidth is the indent per level, so a level-2 node starts
            ' at x = 2*20+2 = 42.
            strData &= "var TreeViewLineHeight=25;" & vbCrLf
            strData &= "var TreeViewLevelWidth=20;" & vbCrLf
            strData &= "var TreeViewTextOffset=3;" & vbCrLf
            ' Index into TvClick of the row under the mouse, or -1 for none.
            strData &= "var TreeViewHoverIndex=-1;" & vbCrLf
            ' One selection slot per media type, so switching types with setMmTyp keeps each
            ' list's selection; -1 means nothing selected.
            strData &= "var selectedNode=[-1,-1,-1];" & vbCrLf

            'Canvas Params
            strData &= "var MusikDiv=document.getElementById('MmRightDiv0');" & vbCrLf
            strData &= "var VideoDiv=document.getElementById('MmRightDiv1');" & vbCrLf
            strData &= "var PhotoDiv=document.getElementById('MmRightDiv2');" & vbCrLf
            strData &= "var PhotoCanvas=document.getElementById('PhotoCanvas');" & vbCrLf
            ' 2D context shared by DrawThumbs and DrawImage; both clear the whole canvas before
            ' drawing.
            strData &= "var PhotoCtx=PhotoCanvas.getContext('2d');" & vbCrLf
            strData &= "var AudioCover;" & vbCrLf
            strData &= "var VideoCover;" & vbCrLf

            'TouchTimeout
            strData &= "var TouchTimer;" & vbCrLf

            'Init Seite
            strData &= "Init();" & vbCrLf
            ' Together with the Init call just before, these statements run as soon as the script
            ' executes; they may precede the function statements below because JavaScript hoists
            ' function declarations. ScreenRotate returns at once unless isMobil() is true.
            strData &= "windowResize();" & vbCrLf
            strData &= "ScreenRotate();" & vbCrLf


            'Init
            strData &= "function Init()" & vbCrLf
            strData &= "{" & vbCrLf
            ' Emits the initial data for media types 0, 1 and 2 as literal assignments inside
            ' Init, so the lists exist before the first draw.
            For typ As Integer = 0 To 2
                strData &= "mmData[" & typ.ToString & "] = new Array;" & vbCrLf
                For f As Integer = 0 To mmFileWebList(typ).Count - 1
                    ' Only levels 0 and 1 are sent with the page; deeper nodes arrive later
                    ' through loadmmData when a folder is opened.
                    If mmFileWebList(typ).Item(f).Level <= 1 Then
                        ' The first item (f = 0) is emitted open and with thumb '.', which the
                        ' open handlers read as already loaded; other entries get thumb '' so the
                        ' first opening requests their children. ref is f, the item's index in
                        ' mmFileWebList(typ), and Boolean.ToString is lowered to give JavaScript
                        ' true/false.
                        strData &= "mmData[" & typ.ToString & "][mmData[" & typ.ToString &
                                   "].length]={name:'" & jsStringContent(mmFileWebList(typ).Item(f).Name) &
                                   "',typ:" & Val(mmFileWebList(typ).Item(f).Typ).ToString &
                                   ",open:" & (f = 0).ToString.ToLower &
                                   ",level:" & mmFileWebList(typ).Item(f).Level.ToString &
                                   ",ref:" & f.ToString &
                                   ",thumb:'" & If(f = 0, ".", "") & "'};" & vbCrLf
                    End If
                Next
                ' Sentinel at level 0 after the real entries: loops that look at entry i+1 (the
                ' collapse skip in DrawTreeView, the '+' key) always find a level not greater than
                ' the current one before running past the end.
                strData &= "mmData[" & typ.ToString & "][mmData[" & typ.ToString & "].length]={name:'',typ:0,open:false,level:0,ref:0};" & vbCrLf
            Next
            strData &= "  AudioPlayer=document.getElementById('audioPlayer');" & vbCrLf
            strData &= "  VideoPlayer=document.getElementById('videoPlayer');" & vbCrLf
            strData &= "  AudioCover=document.getElementById('AudioCover');" & vbCrLf
            strData &= "  VideoCover=document.getElementById('VideoCover');" & vbCrLf
            ' Starts loading each icon and counts completions in LoadedImages; drawing before an
            ' icon has loaded would leave it blank.
            strData &= "  for(var i=0,len=ImagePathList.length;i < len;i++)" & vbCrLf
            strData &= "     {ImageList[i] = new Image();" & vbCrLf
            strData &= "      ImageList[i].onload = function(){LoadedImages++;};" & vbCrLf
            strData &= "      ImageList[i].src=ImagePathList[i];" & vbCrLf
            strData &= "     }" & vbCrLf

            ' Polls every 100 ms; ImageLoader stops the interval and redraws once all icons have
            ' loaded.
            strData &= "  tImageLoader=setInterval(function(){ImageLoader()}, 100);" & vbCrLf

            'Registerd Event Function
            strData &= "  window.addEventListener('keydown',TreeViewOnKeyDown,false);" & vbCrLf
            ' On mobile, touch handlers replace the mouse handlers for the tree, and touchstart on
            ' the photo canvas reuses PhotoCanvasMouseDown; desktop gets click, move and leave
            ' handlers instead.
            strData &= "  if(isMobil())" & vbCrLf
            strData &= "    {TreeViewCanvas.addEventListener('touchstart',TreeViewCanvasTouchStart,false);" & vbCrLf
            strData &= "     TreeViewCanvas.addEventListener('touchmove',TreeViewCanvasTouchMove,false);" & vbCrLf
            strData &= "     TreeViewCanvas.addEventListener('touchend',TreeViewCanvasTouchEnd,false);" & vbCrLf
            strData &= "     PhotoCanvas.addEventListener('touchstart',PhotoCanvasMouseDown,false);" & vbCrLf
            strData &= "     PhotoCanvas.addEventListener('dblclick',PhotoCanvasDblClick,false);" & vbCrLf
            strData &= "    }" & vbCrLf
            strData &= "  else" & vbCrLf
            strData &= "    {TreeViewCanvas.ondblclick=TreeViewCanvasDblClick;" & vbCrLf
            strData &= "     TreeViewCanvas.onmouseup=TreeViewCanvasMouseUp;" & vbCrLf
            strData &= "     TreeViewCanvas.onmousedown=TreeViewCanvasMouseDown;" & vbCrLf
            strData &= "     TreeViewCanvas.onmousemove=TreeViewCanvasMouseMove;" & vbCrLf
            strData &= "     TreeViewCanvas.onmouseleave=TreeViewCanvasMouseLeave;" & vbCrLf
            strData &= "     PhotoCanvas.onmousedown=PhotoCanvasMouseDown;" & vbCrLf
            strData &= "     PhotoCanvas.onmousemove=PhotoCanvasMouseMove;" & vbCrLf
            strData &= "     PhotoCanvas.ondblclick=PhotoCanvasDblClick;" & vbCrLf
            strData &= "    }" & vbCrLf

            'Media Player Events
            strData &= "  AudioPlayer.onended=AudioPlayerEnded;" & vbCrLf
            strData &= "  AudioPlayer.ontimeupdate=AudioPlayerTimeupdate;" & vbCrLf

            'Media Player Setting
            strData &= "  AudioPlayerSlider=document.getElementById('AudioPlayerSlider');" & vbCrLf
            strData &= "  AudioPlayerSlider.innerHTML='00:00';" & vbCrLf

            'Window Resize Event
            strData &= "  window.onresize=windowResize;" & vbCrLf

            strData &= "}" & vbCrLf

            'Rotate Screen
            strData &= "function ScreenRotate()" & vbCrLf
            ' Only acts when isMobil() is true. At orientation angle 0 it hides the banner and
            ' stretches the panels to full size; otherwise it restores the default layout with a
            ' 46px top margin.
            strData &= "{if(! isMobil()) {return;}" & vbCrLf
            strData &= " var banner=document.getElementById('BannerDiv');" & vbCrLf
            strData &= " var footer=document.getElementById('FooterDiv');" & vbCrLf
            strData &= " var mml=document.getElementById('MMLeft');" & vbCrLf
            strData &= " var mmr=document.getElementById('MMRight');" & vbCrLf
            strData &= " var mmc=document.getElementsByClassName('MMRightCtrl');" & vbCrLf
            strData &= " var tvc=document.getElementById('TreeViewCanvas');" & vbCrLf
            strData &= " var tvd=document.getElementById('TreeViewDiv');" & vbCrLf
            strData &= " if(screen.orientation.angle==0)" & vbCrLf
            strData &= "   {banner.style.display='none';" & vbCrLf
            strData &= "    footer.className='FooterDivMobil';" & vbCrLf
            strData &= "    mml.style.width='100%';" & vbCrLf
            strData &= "    mml.style.height='100%';" & vbCrLf
            strData &= "    mmr.style.width='100%';" & vbCrLf
            strData &= "    mmr.style.height='100%';" & vbCrLf
            strData &= "    mmr.style.marginTop='2px';" & vbCrLf
            strData &= "    for(i=0;i<mmc.length;i++)" & vbCrLf
            strData &= "       {mmc[i].style.width='100%';" & vbCrLf
            strData &= "        mmc[i].style.height='100%';}" & vbCrLf
            strData &= "    tvc.style.width='100%';" & vbCrLf
            strData &= "    tvd.style.height='100%';" & vbCrLf
            strData &= "   }" & vbCrLf
            strData &= " else" & vbCrLf
            strData &= "   {banner.style.display='inline';" & vbCrLf
            strData &= "    footer.className='FooterDiv';" & vbCrLf
            strData &= "    mml.style.width='';" & vbCrLf
            strData &= "    mmr.style.marginTop='46px';" & vbCrLf
            strData &= "    mmr.style.width='';" & vbCrLf
            strData &= "    mmr.style.height='initial';" & vbCrLf
            strData &= "    for(i=0;i<mmc.length;i++)" & vbCrLf
            strData &= "       {mmc[i].style.width='';" & vbCrLf
            strData &= "        mmc[i].style.height='';}" & vbCrLf
            strData &= "    tvc.style.width='';" & vbCrLf
            ' In the other orientation the tree area's maximum height is the right panel's height
            ' minus the left panel's top margin; parseInt turns a value such as '10px' into 10.
            strData &= "    tvd.style.maxHeight=mmr.clientHeight-parseInt(mml.style.marginTop);" & vbCrLf
            strData &= "   }" & vbCrLf
            strData &= " setViewPortZoom();" & vbCrLf
            strData &= " SliderRefresh();" & vbCrLf
            strData &= "}" & vbCrLf

            'WindowResize
            strData &= "function windowResize()" & vbCrLf
            ' Leaves 320 pixels of the body height for surrounding content; the fixed panel
            ' heights are only set on non-mobile layouts.
            strData &= "{ var h=document.body.clientHeight-320;" & vbCrLf
            strData &= "  var mml=document.getElementById('MMLeft');" & vbCrLf
            strData &= "  if(! isMobil())" & vbCrLf
            strData &= "    {mml.style.height=h;" & vbCrLf
            strData &= "     var ctrl=document.getElementsByClassName('MMRightCtrl');" & vbCrLf
            strData &= "     for(var i=0;i<ctrl.length;i++)" & vbCrLf
            strData &= "        {ctrl[i].style.height=h+25;}" & vbCrLf
            strData &= "     TreeViewDiv.style.height=mml.clientHeight+25;" & vbCrLf
            strData &= "    }" & vbCrLf
            ' Matching the canvas bitmap width to the div avoids stretched text; DrawTreeView then
            ' resets the height to fit the visible rows.
            strData &= "  TreeViewCanvas.width=TreeViewDiv.clientWidth;" & vbCrLf
            strData &= "  TreeViewCanvas.height=TreeViewDiv.clientHeight" & vbCrLf
            strData &= "  DrawTreeView();" & vbCrLf
            strData &= "  var mm=document.getElementById('MMRight');" & vbCrLf
            strData &= "  var covers=document.getElementsByClassName('Cover');" & vbCrLf
            strData &= "  for(var i=0;i<covers.length;i++)" & vbCrLf
            ' Cover images get the right panel's height less 200 pixels.
            strData &= "     {covers[i].height=mm.clientHeight-200;}" & vbCrLf
            strData &= "}" & vbCrLf

            'playAtHome
            strData &= "function playAtHome()" & vbCrLf
            ' Reports whether the btnMediaHome checkbox is ticked.
            strData &= "{return document.getElementById('btnMediaHome').checked;}" & vbCrLf

            'Image Loading Check
            strData &= "function ImageLoader()" & vbCrLf
            ' Called by the interval from Init; once every icon reports onload the timer is
            ' cleared so the draw happens exactly once here.
            strData &= "{ if(LoadedImages==ImagePathList.length)" & vbCrLf
            strData &= "    {clearInterval(tImageLoader); " & vbCrLf
            strData &= "     DrawTreeView();" & vbCrLf
            strData &= "    }" & vbCrLf
            strData &= "}" & vbCrLf

            'Keyevents für Baumfunktion
            strData &= "function TreeViewOnKeyDown(e)" & vbCrLf
            ' Keyboard navigation for the tree in the current media type; every branch ends with a
            ' full redraw after the switch.
            strData &= "{ var ref;" & vbCrLf
            ' ref is the mmData index of the selected row and stays undefined when nothing is
            ' selected, which the branches that need a node check first.
            strData &= "  if(selectedNode[mmTyp]>-1) {ref=TvClick[selectedNode[mmTyp]].ref;}" & vbCrLf
            strData &= "  switch(e.keyCode)" & vbCrLf
            strData &= "    {case 16: //shift" & vbCrLf                ' nothing
            strData &= "       break; " & vbCrLf
            strData &= "     case 37: //left" & vbCrLf                'close node
            ' Left closes an open folder; on a closed folder or a file it moves the selection to
            ' the parent row instead.
            strData &= "       if(ref===undefined) {break;}" & vbCrLf
            strData &= "       if(mmData[mmTyp][ref].typ==eFolder && mmData[mmTyp][ref].open)" & vbCrLf
            strData &= "         {mmData[mmTyp][ref].open=false;}" & vbCrLf
            strData &= "       else if((mmData[mmTyp][ref].typ==eFolder && !mmData[mmTyp][ref].open) || mmData[mmTyp][ref].typ==eFile)" & vbCrLf
            ' Walks upward until a row with a smaller indent: for a selected row at x = 42 with
            ' rows above at 42, 42, 22, it stops on the row with x = 22.
            strData &= "         {for(var i=selectedNode[mmTyp];i > -1;i--)" & vbCrLf
            strData &= "             {if(TvClick[i].x < TvClick[selectedNode[mmTyp]].x)" & vbCrLf
            strData &= "                {selectedNode[mmTyp]=i;break;}" & vbCrLf
            strData &= "             }" & vbCrLf
            strData &= "         }" & vbCrLf
            ' setSelectNode(0) only clamps the index into the range of visible rows.
            strData &= "       setSelectNode(0);  " & vbCrLf
            strData &= "       break;" & vbCrLf
            strData &= "     case 38: //up" & vbCrLf                  'selected node up
            strData &= "       setSelectNode(-1);" & vbCrLf
            strData &= "       break;" & vbCrLf
            strData &= "     case 39: //right" & vbCrLf                'open node
            strData &= "       if(ref===undefined) {break;}" & vbCrLf
            ' Right opens a closed folder; if it is open already, the selection moves one row
            ' down, onto its first child.
            strData &= "       if(mmData[mmTyp][ref].typ==eFolder && !mmData[mmTyp][ref].open)" & vbCrLf
            strData &= "         {mmData[mmTyp][ref].open=true;" & vbCrLf
            ' The thumb field doubles as a loaded marker: it is set to '.' before the request so a
            ' second press does not fetch the same children again. readfile gets a key built from
            ' the media type and the node's ref, 'loadmmData' and the node index.
            strData &= "          if(mmData[mmTyp][ref].thumb=='') {mmData[mmTyp][ref].thumb='.';readfile('getMmData_'+mmTyp+'_'+mmData[mmTyp][ref].ref,'loadmmData',ref);}}" & vbCrLf
            strData &= "       else if(mmData[mmTyp][ref].typ==eFolder)" & vbCrLf
            strData &= "         {selectedNode[mmTyp]++;}" & vbCrLf
            strData &= "       setSelectNode(0);" & vbCrLf
            strData &= "       break;" & vbCrLf
            strData &= "     case 40: //down" & vbCrLf                'selected node down
            strData &= "       setSelectNode(1);" & vbCrLf
            strData &= "       break;" & vbCrLf
            strData &= "     case 13: //return" & vbCrLf                   'open or play node
            strData &= "     case 32: //space" & vbCrLf                   'open or play node
            ' Enter falls through to Space: both open a closed folder (loading children on first
            ' opening), step into an open one, or run executeFile with the file's server-side ref.
            strData &= "       if(ref===undefined) {break;}" & vbCrLf
            strData &= "       if(mmData[mmTyp][ref].typ==eFolder && !mmData[mmTyp][ref].open)" & vbCrLf
            strData &= "         {mmData[mmTyp][ref].open=true;" & vbCrLf
            strData &= "          if(mmData[mmTyp][ref].thumb=='') {mmData[mmTyp][ref].thumb='.';readfile('getMmData_'+mmTyp+'_'+mmData[mmTyp][ref].ref,'loadmmData',ref);}}" & vbCrLf
            strData &= "       else if(mmData[mmTyp][ref].typ==eFolder)" & vbCrLf
            strData &= "         {selectedNode[mmTyp]++;}" & vbCrLf
            strData &= "       else if(mmData[mmTyp][ref].typ==eFile)" & vbCrLf
            strData &= "         {executeFile(mmData[mmTyp][ref].ref);}" & vbCrLf
            strData &= "       break;" & vbCrLf
            strData &= "     case 27: //escape" & vbCrLf                  'Node unselect
            ' Esc clears the selection; the redraw after the switch removes the highlight.
            strData &= "       selectedNode[mmTyp]=-1;" & vbCrLf
            strData &= "       break;" & vbCrLf
            strData &= "     case 107:" & vbCrLf
            strData &= "     case 187: //+" & vbCrLf                  'open all files from selected node
            ' Shift with '+' opens every already loaded folder from the selected node up to the
            ' next visible row with the same or smaller indent, whose ref becomes the end bound.
            strData &= "       if(e.shiftKey)" & vbCrLf
            ' en starts at the last mmData index, so when no later row is shallower, everything up
            ' to the sentinel is opened.
            strData &= "         {var st=ref,en=mmData[mmTyp].length-1,x=TvClick[selectedNode[mmTyp]].x;" & vbCrLf
            strData &= "          for(var i=selectedNode[mmTyp]+1,len=TvClick.length;i < len;i++)" & vbCrLf
            strData &= "             {if(TvClick[i].x<=x) {en=TvClick[i].ref;break;}" & vbCrLf
            strData &= "             }" & vbCrLf
            strData &= "          for(var i=st,len=mmData[mmTyp].length;i < en;i++)" & vbCrLf
            strData &= "             {if(mmData[mmTyp][i].typ==eFolder)" & vbCrLf
            strData &= "                {mmData[mmTyp][i].open=true;}" & vbCrLf
            strData &= "             }" & vbCrLf
            strData &= "         }" & vbCrLf
            strData &= "       else  " & vbCrLf
            ' Without Shift, a next entry no deeper than this one means no children are loaded
            ' yet, so they are requested; the node is marked open either way. The sentinel row
            ' guarantees ref+1 exists.
            strData &= "         {if(mmData[mmTyp][ref+1].level<=mmData[mmTyp][ref].level)" & vbCrLf
            strData &= "            {if(mmData[mmTyp][ref].typ==eFolder) {mmData[mmTyp][ref].thumb='.';} readfile('getMmData_'+mmTyp+'_'+mmData[mmTyp][ref].ref,'loadmmData',ref);}" & vbCrLf
            strData &= "          mmData[mmTyp][ref].open=true;" & vbCrLf
            strData &= "         }" & vbCrLf
            strData &= "       setSelectNode(0);" & vbCrLf
            strData &= "       break;" & vbCrLf
            strData &= "     case 109:" & vbCrLf
            strData &= "     case 189: //-" & vbCrLf                  'close all folders
            ' Shift with '-' closes every visible node and selects the top row; plain '-' closes
            ' only the selected node.
            strData &= "       if(e.shiftKey)" & vbCrLf
            strData &= "         {for(var i=0,len=TvClick.length;i < len;i++)" & vbCrLf
            strData &= "             {mmData[mmTyp][TvClick[i].ref].open=false;}" & vbCrLf
            strData &= "          selectedNode[mmTyp]=0;   " & vbCrLf
            strData &= "         }" & vbCrLf
            strData &= "       else  " & vbCrLf
            strData &= "         {mmData[mmTyp][ref].open=false;}" & vbCrLf
            strData &= "       setSelectNode(0);  " & vbCrLf
            strData &= "       break;" & vbCrLf
            strData &= "     case 8: //Backspace, übergeordeten Ordner selektieren" & vbCrLf
            ' Backspace selects the parent row using the same upward indent search as the Left
            ' key.
            strData &= "       for(var i=selectedNode[mmTyp];i > -1;i--)" & vbCrLf
            strData &= "          {if(TvClick[i].x < TvClick[selectedNode[mmTyp]].x)" & vbCrLf
            strData &= "             {selectedNode[mmTyp]=i;break;}" & vbCrLf
            strData &= "          }" & vbCrLf
            strData &= "       setSelectNode(0);" & vbCrLf
            strData &= "       break;" & vbCrLf
            strData &= "     default: //irgendeine Taste, nach Anfangsbuchstaben suchen und selektieren" & vbCrLf
            ' Any other key is taken as a letter: the search runs forward from the row after the
            ' selection, or backward with Shift, and stops on the first name for which startWith
            ' is true.
            strData &= "       var key=String.fromCharCode(e.keyCode);" & vbCrLf
            strData &= "       if(e.shiftKey)" & vbCrLf
            strData &= "         {for(var i=selectedNode[mmTyp]-1;i > -1;i--)" & vbCrLf
            strData &= "             {if(startWith(mmData[mmTyp][TvClick[i].ref].name,key))" & vbCrLf
            strData &= "                {selectedNode[mmTyp]=i;break;}" & vbCrLf
            strData &= "             }" & vbCrLf
            strData &= "         }" & vbCrLf
            strData &= "       else" & vbCrLf
            strData &= "         {for(var i=selectedNode[mmTyp]+1,len=TvClick.length;i < len;i++)" & vbCrLf
            strData &= "             {if(startWith(mmData[mmTyp][TvClick[i].ref].name,key))" & vbCrLf
            strData &= "                {selectedNode[mmTyp]=i;break;}" & vbCrLf
            strData &= "             }" & vbCrLf
            strData &= "         }" & vbCrLf
            strData &= "       setSelectNode(0);" & vbCrLf
            strData &= "       break;" & vbCrLf
            strData &= "    }" & vbCrLf
            ' Redraws for every key, so open flags and selection changes always show at once.
            strData &= "  DrawTreeView();" & vbCrLf
            strData &= "}" & vbCrLf

            'TreeView Events
            strData &= "function TreeViewCanvasDblClick(e)" & vbCrLf
            ' Double click on a file calls mmPlay except on mobile; on a folder it toggles open.
            strData &= " {if(selectedNode[mmTyp]==-1) {return false;}" & vbCrLf
            strData &= "  var ref=TvClick[selectedNode[mmTyp]].ref;" & vbCrLf
            strData &= "  switch(mmData[mmTyp][ref].typ)" & vbCrLf
            strData &= "     {case eFile:" & vbCrLf
            strData &= "         if(!isMobil()) {mmPlay();}" & vbCrLf
            strData &= "         break;" & vbCrLf
            strData &= "      case eFolder:" & vbCrLf
            strData &= "         mmData[mmTyp][ref].open=!mmData[mmTyp][ref].open;" & vbCrLf
            ' Opening a folder whose children are not loaded requests them, and loadmmData later
            ' calls executeFolder; in every other case, including closing, executeFolder runs
            ' directly.
            strData &= "         if(mmData[mmTyp][ref].open && mmData[mmTyp][ref].typ==1 && mmData[mmTyp][ref].thumb=='')" & vbCrLf
            strData &= "           {mmData[mmTyp][ref].thumb='.';" & vbCrLf
            strData &= "            readfile('getMmData_'+mmTyp+'_'+mmData[mmTyp][ref].ref,'loadmmData',ref);" & vbCrLf
            strData &= "           }" & vbCrLf
            strData &= "         else" & vbCrLf
            strData &= "           {executeFolder(ref);" & vbCrLf
            strData &= "           }" & vbCrLf
            strData &= "         break;" & vbCrLf
            strData &= "     }" & vbCrLf
            strData &= "  DrawTreeView();" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function TreeViewCanvasMouseUp(e)" & vbCrLf
            ' Releasing the button only resets the mouse state through mouseReset.
            strData &= "{ mouseReset();" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function TreeViewCanvasMouseDown(e)" & vbCrLf
            strData &= "{ mouseDownPos=getMousePos(TreeViewCanvas,e);" & vbCrLf
            ' Converts from CSS pixels to canvas pixels: with a canvas 400 wide shown 200 wide, z
            ' = 2 and a click at (50, 30) becomes (100, 60).
            strData &= "  var z=TreeViewCanvas.width/TreeViewCanvas.clientWidth;" & vbCrLf
            strData &= "  mouseDownPos.x=mouseDownPos.x*z;" & vbCrLf
            strData &= "  mouseDownPos.y=mouseDownPos.y*z;" & vbCrLf
            strData &= "  mouseButtonPressed=true;" & vbCrLf
            ' Selection is cleared first, so a click below the last row leaves nothing selected.
            strData &= "  selectedNode[mmTyp]=-1;" & vbCrLf
            strData &= "  for(var i=0,len=TvClick.length;i < len;i++)" & vbCrLf
            ' A row is hit when y lies strictly inside its 25-pixel band: y = 60 with rows at 0,
            ' 25, 50, 75 hits row 2.
            strData &= "     {if(mouseDownPos.y > TvClick[i].y && mouseDownPos.y < TvClick[i].y+TreeViewLineHeight)" & vbCrLf
            strData &= "        {mouseButtonPressed=false;" & vbCrLf
            strData &= "         selectedNode[mmTyp]=i;" & vbCrLf
            strData &= "         var ref=TvClick[selectedNode[mmTyp]].ref;" & vbCrLf
            ' For media types 1 and 2 a single click on a file shows its name in mediaFileName1 or
            ' 2 and starts executeFile at once.
            strData &= "         if(mmTyp>0 && mmData[mmTyp][ref].typ==eFile)" & vbCrLf
            strData &= "            {var elem=document.getElementById('mediaFileName'+mmTyp);" & vbCrLf
            strData &= "             elem.textContent=mmData[mmTyp][ref].name;" & vbCrLf
            strData &= "             executeFile(mmData[mmTyp][ref].ref);" & vbCrLf
            strData &= "            }" & vbCrLf
            strData &= "         break;" & vbCrLf
            strData &= "        }" & vbCrLf
            strData &= "     }" & vbCrLf
            strData &= "  DrawTreeView();" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function TreeViewCanvasMouseMove(e)" & vbCrLf
            ' Finds the row under the pointer using the same band test as mouse down.
            strData &= "{ mouseMovePos=getMousePos(TreeViewCanvas,e);" & vbCrLf
            strData &= "  var index=-1;" & vbCrLf
            strData &= "  for(var i=0,len=TvClick.length;i < len;i++)" & vbCrLf
            strData &= "     {if(mouseMovePos.y > TvClick[i].y && mouseMovePos.y < TvClick[i].y+TreeViewLineHeight)" & vbCrLf
            strData &= "        {index=i;break;}" & vbCrLf
            strData &= "     }" & vbCrLf
            ' Redraws only when the hovered row changes, so plain movement within a row costs no
            ' drawing.
            strData &= "  if(TreeViewHoverIndex!=index)" & vbCrLf
            strData &= "    {TreeViewHoverIndex=index;" & vbCrLf
            strData &= "     DrawTreeView();" & vbCrLf
            strData &= "    }" & vbCrLf
            strData &= "}" & vbCrLf
            strData &= "function TreeViewCanvasMouseLeave()" & vbCrLf
            ' Clears the hover highlight when the pointer leaves the canvas.
            strData &= "{ TreeViewHoverIndex=-1;" & vbCrLf
            strData &= "  DrawTreeView();" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function TreeViewCanvasTouchStart(e)" & vbCrLf
            ' Touch reuses the mouse-down logic; copying the down position into mouseMovePos lets
            ' the long-press test start from zero movement.
            strData &= "{ TreeViewCanvasMouseDown(e);" & vbCrLf
            strData &= "  mouseMovePos=mouseDownPos;" & vbCrLf
            ' A touch held for 500 ms counts as a double click; TreeViewCanvasTouchEnd cancels the
            ' timer on earlier release.
            strData &= "  TouchTimer=setTimeout(TreeViewCanvasTouchLong, 500); " & "" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function TreeViewCanvasTouchEnd(e)" & vbCrLf
            strData &= "{ TreeViewCanvasMouseUp(e);" & vbCrLf
            strData &= "  if (TouchTimer) {clearTimeout(TouchTimer);}" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function TreeViewCanvasTouchMove(e)" & vbCrLf
            strData &= "{ TreeViewCanvasMouseMove(e);" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function TreeViewCanvasTouchLong()" & vbCrLf
            ' The long press fires only if the finger moved less than 20 pixels on both axes since
            ' touch start; more movement counts as a scroll.
            strData &= "{ if(Math.abs(mouseDownPos.x-mouseMovePos.x)<20 && Math.abs(mouseDownPos.y-mouseMovePos.y)<20)" & vbCrLf
            strData &= "    {TreeViewCanvasDblClick();}" & vbCrLf
            strData &= "}" & vbCrLf

            'Treeview Draw
            strData &= "function DrawTreeView()" & vbCrLf
            ' Redraws the tree for the current media type, rebuilding TvClick row by row; a folder
            ' whose open flag is false hides all deeper entries that follow it.
            strData &= "{ TreeViewCtx.clearRect(0, 0, TreeViewCanvas.width, TreeViewCanvas.height);" & vbCrLf
            strData &= "  TreeViewCtx.fillStyle=TextColor;" & vbCrLf
            strData &= "  TreeViewCtx.textBaseline='top';" & vbCrLf
            strData &= "  TreeViewCtx.font='15px Arial';" & vbCrLf
            strData &= "  var x,y=0,w;" & vbCrLf
            strData &= "  w=TreeViewCanvas.width-10;" & vbCrLf
            ' TvClick is rebuilt from scratch each time, so its indexes change whenever a folder
            ' opens or closes.
            strData &= "  TvClick=new Array();" & vbCrLf 'lösche Click-Array
            strData &= "  for(var i=0;i < mmData[mmTyp].length;i++)" & vbCrLf
            ' Indent in pixels: level 0 gives x = 2, level 1 gives 22.
            strData &= "     {x=mmData[mmTyp][i].level*TreeViewLevelWidth+2;" & vbCrLf
            strData &= "      switch(mmData[mmTyp][i].typ)" & vbCrLf
            strData &= "        {case eFolder:" & vbCrLf
            ' The row is pushed before DrawNodeBackground, which identifies the current row as
            ' TvClick.length-1; swapping these calls would highlight the wrong row.
            strData &= "           TvClick[TvClick.length]={ref:i,x:x,y:y,w:w};" & vbCrLf
            strData &= "           DrawNodeBackground(5,y,w);" & vbCrLf
            strData &= "           DrawFolder(mmData[mmTyp][i],x,y,TreeViewLineHeight,TreeViewLineHeight);" & vbCrLf
            strData &= "           y+=TreeViewLineHeight;" & vbCrLf
            strData &= "           if(!mmData[mmTyp][i].open)" & vbCrLf
            ' A closed folder skips every following entry deeper than itself: for levels 1, 2, 3,
            ' 1 at indexes 4 to 7, a closed folder at 4 stops at p = 6 because entry 7 has level
            ' 1, and the loop then continues at 7.
            strData &= "             {for(var p=i,len=mmData[mmTyp].length;p < len;p++)" & vbCrLf
            strData &= "                 {if(mmData[mmTyp][p+1].level<=mmData[mmTyp][i].level) {i=p;break;}" & vbCrLf
            strData &= "                 }" & vbCrLf
            strData &= "             }" & vbCrLf
            strData &= "           break;" & vbCrLf
            strData &= "         case eFile: " & vbCrLf
            strData &= "           TvClick[TvClick.length]={ref:i,x:x,y:y,w:w};" & vbCrLf
            strData &= "           DrawNodeBackground(5,y,w);" & vbCrLf
            strData &= "           DrawFile(mmData[mmTyp][i],x,y,TreeViewLineHeight,TreeViewLineHeight);" & vbCrLf
            strData &= "           y+=TreeViewLineHeight;" & vbCrLf
            strData &= "           break;" & vbCrLf
            strData &= "        }" & vbCrLf
            strData &= "     }" & vbCrLf
            ' The canvas height is fitted to the rows drawn, limited by setLimit to 0..32766;
            ' changing height clears the canvas, so the tree is drawn again and this pass returns
            ' before the lines.
            strData &= "  y=setLimit(y,0,32766);" & vbCrLf
            strData &= "  if(TreeViewCanvas.height!=y)" & vbCrLf
            strData &= "    {TreeViewCanvas.height=y;" & vbCrLf
            strData &= "     DrawTreeView();" & vbCrLf
            strData &= "     return;" & vbCrLf
            strData &= "    }" & vbCrLf

            ' Half a row (12.5 pixels), the offset from a row's edge to its icon centre.
            strData &= "  var t=+TreeViewLineHeight/2;" & vbCrLf
            strData &= "  var pt;" & vbCrLf
            strData &= "  for(var i=0;i < TvClick.length;i++)" & vbCrLf
            ' For each open visible node, connector lines run from below its icon to each direct
            ' child.
            strData &= "     {if(mmData[mmTyp][TvClick[i].ref].open)" & vbCrLf
            strData &= "        {pt=new Array();" & vbCrLf
            strData &= "         pt[0]={x:TvClick[i].x+t,y:TvClick[i].y+TreeViewLineHeight};" & vbCrLf
            strData &= "         for(var p=i+1;p < TvClick.length;p++)" & vbCrLf
            ' A direct child is a following row exactly one indent deeper; the scan stops at the
            ' next row with the same indent, the next sibling.
            strData &= "            {if(TvClick[i].x+TreeViewLevelWidth==TvClick[p].x)" & vbCrLf
            strData &= "               {pt[pt.length]={x:TvClick[p].x,y:TvClick[p].y+t};" & vbCrLf
            strData &= "               }" & vbCrLf
            strData &= "             if(TvClick[i].x==TvClick[p].x)" & vbCrLf
            strData &= "               {break;}" & vbCrLf
            strData &= "            }" & vbCrLf
            ' Each line is an elbow: down from the parent's icon centre to the child's middle,
            ' then across to the child's x.
            strData &= "         for(var p=1,len=pt.length;p < len;p++)   " & vbCrLf
            strData &= "            {TreeViewCtx.beginPath();" & vbCrLf
            strData &= "             TreeViewCtx.moveTo(pt[0].x,pt[0].y);" & vbCrLf
            strData &= "             TreeViewCtx.lineTo(pt[0].x,pt[p].y);" & vbCrLf
            strData &= "             TreeViewCtx.lineTo(pt[p].x,pt[p].y);" & vbCrLf
            strData &= "             TreeViewCtx.lineWidth=1;" & vbCrLf
            strData &= "             TreeViewCtx.strokeStyle=LineColor;" & vbCrLf
            strData &= "             TreeViewCtx.stroke();" & vbCrLf
            strData &= "            }" & vbCrLf
            strData &= "        }" & vbCrLf
            strData &= "     }" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function DrawFolder(Data,x,y,w,h,hover)" & vbCrLf
            ' Picks ImageList[0] for an open folder and [1] for a closed one; the label starts
            ' right after the icon, at x + w.
            strData &= "{ var f=(Data.open) ? 0 : 1;" & vbCrLf
            strData &= "  TreeViewCtx.drawImage(ImageList[f],x,y,w,h);" & vbCrLf
            strData &= "  TreeViewCtx.fillStyle=TextColor;" & vbCrLf
            strData &= "  TreeViewCtx.fillText(Data.name,x+w,y+TreeViewTextOffset);" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function DrawFile(Data,x,y,w,h,hover)" & vbCrLf
            ' The file icon depends only on mmTyp: ImageList 2, 3 or 4.
            strData &= "{ TreeViewCtx.drawImage(ImageList[2+mmTyp],x,y,w,h);" & vbCrLf
            strData &= "  TreeViewCtx.fillStyle=TextColor;" & vbCrLf
            strData &= "  TreeViewCtx.fillText(Data.name,x+w,y+TreeViewTextOffset);" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function DrawNodeBackground(x,y,w)" & vbCrLf
            ' Draws the selection box and, except on mobile, the hover box for the row just added
            ' to TvClick.
            strData &= "{ if(TvClick.length-1==selectedNode[mmTyp]) " & vbCrLf
            strData &= "    {DrawselectedNode(x-1,y,w,TreeViewLineHeight-1);}" & vbCrLf
            strData &= "  if(!isMobil() && TreeViewHoverIndex==TvClick.length-1) " & vbCrLf
            strData &= "    {DrawHoverNode(x-1,y,w,TreeViewLineHeight-1);}" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function DrawHoverNode(x,y,w,h)" & vbCrLf
            strData &= "{ TreeViewCtx.beginPath();" & vbCrLf
            strData &= "  TreeViewCtx.strokeStyle=HoverStrokeColor;" & vbCrLf
            strData &= "  TreeViewCtx.fillStyle=HoverFillColor;" & vbCrLf
            strData &= "  TreeViewCtx.rect(x,y,w,h);" & vbCrLf
            strData &= "  TreeViewCtx.stroke();" & vbCrLf
            strData &= "  TreeViewCtx.fill();" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function DrawselectedNode(x,y,w,h)" & vbCrLf
            strData &= "{ TreeViewCtx.beginPath();" & vbCrLf
            strData &= "  TreeViewCtx.strokeStyle=SelectedStrokeColor;" & vbCrLf
            strData &= "  TreeViewCtx.fillStyle=SelectedFillColor;" & vbCrLf
            strData &= "  TreeViewCtx.rect(x,y,w,h);" & vbCrLf
            strData &= "  TreeViewCtx.stroke();" & vbCrLf
            strData &= "  TreeViewCtx.fill();" & vbCrLf
            strData &= "}" & vbCrLf

            'selectedNode
            strData &= "function setSelectNode(e)" & vbCrLf
            ' Moves the selection by e rows and clamps it to 0..TvClick.length-1; when no rows are
            ' visible it ends at -1.
            strData &= "{ selectedNode[mmTyp]+=e;" & vbCrLf
            strData &= "  if(selectedNode[mmTyp]<0) {selectedNode[mmTyp]=0;}" & vbCrLf
            strData &= "  if(selectedNode[mmTyp]>TvClick.length-1) {selectedNode[mmTyp]=TvClick.length-1;}" & vbCrLf
            strData &= "}" & vbCrLf

            'PhotoCanvas
            strData &= "function PhotoCanvasMouseDown(e)" & vbCrLf
            ' In thumbnail mode a click on a cell leaves the grid and shows that image; otherwise
            ' the 35-pixel strips at the left and right edges step to the previous or next row.
            strData &= "{ mouseDownPos=getMousePos(PhotoCanvas,e);" & vbCrLf
            strData &= "  if(ThumbMode)" & vbCrLf
            strData &= "    {for(var i=0;i<ThumbList.length;i++)" & vbCrLf
            ' Each thumbnail occupies a 100 by 100 cell starting at its stored x, y.
            strData &= "        {if(mouseDownPos.x>ThumbList[i].x && mouseDownPos.x<ThumbList[i].x+100 && mouseDownPos.y>ThumbList[i].y && mouseDownPos.y<ThumbList[i].y +100)" & vbCrLf
            strData &= "           {ThumbMode=false;" & vbCrLf
            strData &= "            selectedNode[mmTyp]=-1;" & vbCrLf
            ' ThumbList holds mmData indexes, so the matching visible row is searched in TvClick
            ' to move the selection there.
            strData &= "            for(var k=0;k < TvClick.length;k++) {if(TvClick[k].ref==ThumbList[i].id) {selectedNode[mmTyp]=k;break;}}" & vbCrLf
            strData &= "            DrawTreeView();" & vbCrLf
            strData &= "            executeFile(mmData[mmTyp][ThumbList[i].id].ref);" & vbCrLf
            strData &= "            break;}" & vbCrLf
            strData &= "        }" & vbCrLf
            strData &= "    }" & vbCrLf
            strData &= "  else" & vbCrLf
            ' The step happens only if the neighbouring row is a file (typ 2, eFile), so the
            ' arrows never land on a folder.
            strData &= "    {if(mouseDownPos.x<35 && selectedNode[mmTyp]>0 && mmData[mmTyp][TvClick[selectedNode[mmTyp]-1].ref].typ==2)" & vbCrLf
            strData &= "       {selectedNode[mmTyp]--;" & vbCrLf
            strData &= "        var ref=TvClick[selectedNode[mmTyp]].ref;" & vbCrLf
            strData &= "        executeFile(mmData[mmTyp][ref].ref);" & vbCrLf
            strData &= "        DrawTreeView();" & vbCrLf
            strData &= "       }" & vbCrLf
            strData &= "     if(mouseDownPos.x>PhotoCanvas.width-35 && selectedNode[mmTyp]+1<TvClick.length && mmData[mmTyp][TvClick[selectedNode[mmTyp]+1].ref].typ==2)" & vbCrLf
            strData &= "       {selectedNode[mmTyp]++;" & vbCrLf
            strData &= "        var ref=TvClick[selectedNode[mmTyp]].ref;" & vbCrLf
            strData &= "        executeFile(mmData[mmTyp][ref].ref);" & vbCrLf
            strData &= "        DrawTreeView();" & vbCrLf
            strData &= "       }" & vbCrLf
            strData &= "    }" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function PhotoCanvasMouseMove(e)" & vbCrLf
            ' Shows a pointer over the 35-pixel edge strips that DrawImage marks with arrows,
            ' outside thumbnail mode.
            strData &= "{ var pos=getMousePos(PhotoCanvas,e);" & vbCrLf
            strData &= "  var cur='default';" & vbCrLf
            strData &= "  if(!ThumbMode)" & vbCrLf
            strData &= "    {if(pos.x<35 || pos.x>PhotoCanvas.width-35) {cur='pointer'}" & vbCrLf
            strData &= "     PhotoCanvas.style.cursor=cur;" & vbCrLf
            strData &= "    }" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function PhotoCanvasDblClick(e)" & vbCrLf
            ' Opens the full-screen viewer for the selected row, sized to the bigPhotoImage
            ' element less 5 pixels.
            strData &= "{ mouseDownPos=getMousePos(PhotoCanvas,e);" & vbCrLf
            strData &= "  e.preventDefault();" & vbCrLf
            strData &= "  var elem=document.getElementById('bigPhotoImage');" & vbCrLf
            strData &= "  var w=elem.clientWidth-5;" & vbCrLf
            strData &= "  var h=elem.clientHeight-5;" & vbCrLf
            strData &= "  var ref=mmData[mmTyp][TvClick[selectedNode[mmTyp]].ref].ref;" & vbCrLf
            ' The image source key carries media type, server-side ref and the wanted width and
            ' height.
            strData &= "  var file='getMmSource_'+mmTyp+'_'+ref+'_'+w+'_'+h;" & vbCrLf
            strData &= "  document.getElementById('bigPhotoViewer').style.display='inline';" & vbCrLf
            strData &= "  document.getElementById('BodyDiv').style.display='none';" & vbCrLf
            ' Gap between the image's right edge and the body's right edge, used to line up the
            ' close and next buttons with the image.
            strData &= "  var r=document.body.clientWidth-elem.offsetLeft-elem.clientWidth;" & vbCrLf
            strData &= "  document.getElementById('bigPhotoClose').style.right=r;" & vbCrLf
            strData &= "  document.getElementById('bigPhotoNext').style.right=r;" & vbCrLf
            strData &= "  elem.src=file;" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function DrawThumbs()" & vbCrLf
            ' Lays out the loaded thumbnails in rows of 100-pixel cells; it runs once per
            ' thumbnail onload, so the grid fills in as images arrive.
            strData &= "{ PhotoCtx.clearRect(0, 0, PhotoCanvas.width, PhotoCanvas.height);" & vbCrLf
            ' hcnt cells fit per row and d spreads the leftover width: with width 450, hcnt = 4
            ' and d = (450-400)/4 = 12, giving x = 5, 117, 229, 341, after which 453 exceeds 350
            ' and the next row starts.
            strData &= "  var hcnt=parseInt(PhotoCanvas.width/100);" & vbCrLf
            strData &= "  var x=5,y=5,w=100,h=5,d=parseInt((PhotoCanvas.width-hcnt*w)/hcnt);" & vbCrLf
            strData &= "  for(var i=0;i<ThumbList.length;i++)" & vbCrLf
            strData &= "     {var img=mmData[mmTyp][ThumbList[i].id].thumb;" & vbCrLf
            strData &= "      if(img!=null)" & vbCrLf
            strData &= "        {var imgW=img.width,imgH=img.height;" & vbCrLf
            ' Thumbnails with zero width or height, such as those still loading, take no cell and
            ' keep x and y unchanged.
            strData &= "         if(imgW>0 && imgH>0)" & vbCrLf
            strData &= "           {PhotoCtx.drawImage(img,x,y,img.width,img.height);" & vbCrLf
            strData &= "            ThumbList[i].x=x;" & vbCrLf
            strData &= "            ThumbList[i].y=y;" & vbCrLf
            ' h keeps the tallest thumbnail seen so far, starting at 5, and each new row moves
            ' down by h + 5.
            strData &= "            if(img.height>h) {h=img.height};" & vbCrLf
            strData &= "            x+=w+d;" & vbCrLf
            strData &= "            if(x>PhotoCanvas.width-w) {x=5;y+=h+5;}" & vbCrLf
            strData &= "           }" & vbCrLf
            strData &= "        }" & vbCrLf
            strData &= "     }" & vbCrLf
            ' While fewer than length-1 thumbnails report loaded, a dark box with the count is
            ' drawn over the middle of the photo panel.
            strData &= "  if(ThumbLoadCnt<ThumbList.length-1)" & vbCrLf
            strData &= "    {PhotoCtx.font='20px Arial';" & vbCrLf
            strData &= "     var txt='Lade Vorschau ('+ThumbLoadCnt+' von '+ThumbList.length+')...';" & vbCrLf
            strData &= "     var tw=PhotoCtx.measureText(txt).width;" & vbCrLf
            strData &= "     var tx=parseInt((PhotoDiv.clientWidth-tw)/2);" & vbCrLf
            strData &= "     var ty=parseInt(PhotoDiv.clientHeight/2);" & vbCrLf
            strData &= "     PhotoCtx.fillStyle='rgba(0,0,0,0.75)';" & vbCrLf
            strData &= "     PhotoCtx.fillRect(tx-10,ty-40,tw+20,50);" & vbCrLf
            strData &= "     PhotoCtx.fillStyle=TextColor;" & vbCrLf
            strData &= "     PhotoCtx.fillText(txt,tx,ty-7);" & vbCrLf
            strData &= "    }" & vbCrLf
            strData &= "  else" & vbCrLf
            ' Otherwise the time since executeFolder set imgLoadStart is stored in imgLoadTime.
            strData &= "    {imgLoadTime=performance.now()-imgLoadStart;" & vbCrLf
            strData &= "    }" & vbCrLf
            ' The canvas only grows: if the rows need more height, it is enlarged and the whole
            ' grid redrawn, since resizing clears it.
            strData &= "  if(PhotoCanvas.height<y)" & vbCrLf
            strData &= "    {PhotoCanvas.height=y;" & vbCrLf
            strData &= "     DrawThumbs();" & vbCrLf
            strData &= "     return;" & vbCrLf
            strData &= "    }" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function DrawImage(img,ctx,CanvasWidth,CanvasHeight)" & vbCrLf
            strData &= "{ var x,y,w,h;" & vbCrLf
            ' Fits the image inside the canvas keeping its aspect ratio: an 800x400 image (ratio
            ' 2) on a 600x600 canvas (ratio 1) gets w = 600, h = 300, y = 150.
            strData &= "  var imgF=img.width/img.height;" & vbCrLf
            strData &= "  var ctxF=CanvasWidth/CanvasHeight;" & vbCrLf
            strData &= "  if(imgF>ctxF)" & vbCrLf
            strData &= "    {x=0;w=CanvasWidth;h=parseInt(w/imgF);y=parseInt((CanvasHeight-h)/2);}" & vbCrLf
            strData &= "  else" & vbCrLf
            strData &= "    {y=0;h=CanvasHeight;w=parseInt(h*imgF);x=parseInt((CanvasWidth-w)/2);}" & vbCrLf
            strData &= "  ctx.clearRect(0, 0, CanvasWidth, CanvasHeight);" & vbCrLf
            strData &= "  ctx.drawImage(img,x,y,w,h);" & vbCrLf
            strData &= "  ctx.font='40px Arial';" & vbCrLf
            strData &= "  ctx.textBaseline='middle';" & vbCrLf
            strData &= "  ctx.fillStyle='rgba(0,0,0,0.6)';" & vbCrLf
            ' Two dark 34 by 80 bars with arrow glyphs at the edges mark the 35-pixel click strips
            ' handled by PhotoCanvasMouseDown.
            strData &= "  w=34;h=80;" & vbCrLf
            strData &= "  ctx.fillRect(0,(CanvasHeight-h)/2,w,h);" & vbCrLf
            strData &= "  ctx.fillRect(CanvasWidth-w,(CanvasHeight-h)/2,w,h);" & vbCrLf
            strData &= "  ctx.fillStyle='#fff';" & vbCrLf
            strData &= "  ctx.fillText('\u276E', 5, CanvasHeight/2);" & vbCrLf
            strData &= "  ctx.fillText('\u276F', CanvasWidth-25, CanvasHeight/2);" & vbCrLf
            strData &= "};" & vbCrLf

            'execute Folder for PhotoDiv
            strData &= "function executeFolder(ref)" & vbCrLf
            ' Only media type 2 does anything: it builds the thumbnail grid for the folder at
            ' mmData index ref, if the imgShowPreview box is ticked.
            strData &= "{ switch(mmTyp)" & vbCrLf
            strData &= "    {case 0: break;" & vbCrLf
            strData &= "     case 1: break;" & vbCrLf
            strData &= "     case 2:" & vbCrLf
            strData &= "        var showPreview=document.getElementById('imgShowPreview').checked;" & vbCrLf
            strData &= "        if(!showPreview){return;}" & vbCrLf
            strData &= "        document.getElementById('PhotoCover').style.display='none';" & vbCrLf
            strData &= "        document.getElementById('PhotoDiv').style.display='inline';" & vbCrLf
            strData &= "        ThumbMode=true;" & vbCrLf
            ' Resetting the list, the count and the canvas height starts a fresh grid for this
            ' folder.
            strData &= "        ThumbLoadCnt=0;" & vbCrLf
            strData &= "        ThumbList=new Array;" & vbCrLf 'lösche ThumbNail
            strData &= "        PhotoCanvas.height=PhotoDiv.clientHeight-5;" & vbCrLf
            strData &= "        imgLoadStart=performance.now();" & vbCrLf
            strData &= "        var maxLen=100;" & vbCrLf
            strData &= "        var level=mmData[mmTyp][ref].level+1;" & vbCrLf
            strData &= "        var len=mmData[mmTyp].length;" & vbCrLf
            ' At most the 99 entries after the folder are scanned: with ref = 10 and 500 entries,
            ' len becomes 110 and i runs 11 to 109.
            strData &= "        if(len-ref>maxLen){len=ref+maxLen;}" & vbCrLf
            strData &= "        for(var i=ref+1;i<len;i++)" & vbCrLf
            ' Only files exactly one level below the folder are shown; deeper files inside
            ' subfolders are skipped.
            strData &= "           {if(mmData[mmTyp][i].level==level && mmData[mmTyp][i].typ==eFile)" & vbCrLf
            ' The first time, a thumbnail Image is created and stored in the thumb field, whose
            ' onload redraws the grid and counts.
            strData &= "              {if(mmData[mmTyp][i].thumb=='')" & vbCrLf
            strData &= "                 {mmData[mmTyp][i].thumb=new Image();" & vbCrLf
            strData &= "                  mmData[mmTyp][i].thumb.onload=function(){DrawThumbs();ThumbLoadCnt++;};" & vbCrLf
            strData &= "                  ThumbList[ThumbList.length]={id:i,x:0,y:0};" & vbCrLf
            strData &= "                  mmData[mmTyp][i].thumb.src='getMmSource_'+mmTyp+'_'+mmData[mmTyp][i].ref+'_100_100';" & vbCrLf
            strData &= "                 }" & vbCrLf
            strData &= "               else" & vbCrLf
            strData &= "                 {ThumbList[ThumbList.length]={id:i,x:0,y:0};" & vbCrLf
            ' An already loaded thumbnail needs no onload, so the count is set to the list length
            ' to keep the progress box consistent.
            strData &= "                  ThumbLoadCnt=ThumbList.length;" & vbCrLf
            strData &= "                 }" & vbCrLf
            strData &= "              }" & vbCrLf
            ' The first entry shallower than the folder's children ends the scan, as it lies
            ' outside the folder.
            strData &= "            if(mmData[mmTyp][i].level<level) {break;}" & vbCrLf
            strData &= "           }" & vbCrLf
            strData &= "        DrawThumbs();" & vbCrLf
            strData &= "        break;" & vbCrLf
            strData &= "    }" & vbCrLf
            strData &= "}" & vbCrLf

            'execute File for PhotoDiv
            strData &= "function executeFile(ref)" & vbCrLf
            ' ref here is the server-side ref of the file. Type 1 requests text through readfile
            ' with setVideoInfo as the handler; type 2 shows the photo; type 0 does nothing.
            strData &= "{ switch(mmTyp)" & vbCrLf
            strData &= "    {case 0:" & vbCrLf
            strData &= "        break;" & vbCrLf
            strData &= "     case 1:" & vbCrLf
            strData &= "        readfile('getVideoTxt_'+ref,'setVideoInfo',ref)" & vbCrLf
            strData &= "        break;" & vbCrLf
            strData &= "     case 2:" & vbCrLf
            strData &= "        document.getElementById('PhotoCover').style.display='none';" & vbCrLf
            strData &= "        document.getElementById('PhotoDiv').style.display='inline';" & vbCrLf
            strData &= "        ThumbMode=false;" & vbCrLf
            strData &= "        PhotoCanvas.height=PhotoDiv.clientHeight-5;" & vbCrLf
            ' The request asks for an image at the canvas's displayed size, and onload draws it
            ' letterboxed with DrawImage.
            strData &= "        var w=PhotoCanvas.clientWidth,h=PhotoCanvas.clientHeight;" & vbCrLf
            strData &= "        var img=new Image();" & vbCrLf
            strData &= "        img.onload=function() {DrawImage(this,PhotoCtx,w,h);}" & vbCrLf
            strData &= "        img.src='getMmSource_'+mmTyp+'_'+ref+'_'+w+'_'+h;" & vbCrLf
            strData &= "        break;" & vbCrLf
            strData &= "    }" & vbCrLf
            strData &= "}" & vbCrLf

            'setVideoInfo
            strData &= "function setVideoInfo(Data,ref)" & vbCrLf
            ' Points VideoCover at the cover key for this ref and puts the received Data into
            ' VideoText as HTML.
            strData &= "{ var elem=document.getElementById('VideoCover');" & vbCrLf
            strData &= "  elem.src='getMediaCover_'+mmTyp+'_'+ref;" & vbCrLf
            strData &= "  var elem=document.getElementById('VideoText');" & vbCrLf
            strData &= "  elem.innerHTML=Data;" & vbCrLf
            strData &= "}" & vbCrLf

            'loadmmData
            strData &= "function loadmmData(Data,id)" & vbCrLf
            ' Parses the child list for the node at index id: records are separated by '|' and
            ' fields by ';' as name;typ;level;ref, with each record first passed through
            ' replaceUml.
            strData &= "{ var readData=Data.split('|');" & vbCrLf
            strData &= "  var p=1,level;" & vbCrLf
            strData &= "  for(var i=0,len=readData.length;i < len;i++)" & vbCrLf
            strData &= "     {readData[i]=replaceUml(readData[i]);" & vbCrLf
            strData &= "      var b=readData[i].split(';');" & vbCrLf
            ' Records without exactly four fields, such as an empty trailing piece after a final
            ' '|', are ignored.
            strData &= "      if(b.length==4)" & vbCrLf
            strData &= "        {var name=b[0];" & vbCrLf
            strData &= "         var typ=parseInt(b[1]);" & vbCrLf
            strData &= "         var level=parseInt(b[2]);" & vbCrLf
            strData &= "         var ref=parseInt(b[3]);" & vbCrLf
            ' Children are inserted in order directly after the parent: with id 5, two records
            ' land at indexes 6 and 7, shifting later entries down.
            strData &= "         mmData[mmTyp].splice(id+(p++),0,{name:name,typ:typ,open:false,level:level,ref:ref,thumb:''});" & vbCrLf
            strData &= "        }" & vbCrLf
            strData &= "     }" & vbCrLf
            strData &= "  DrawTreeView();" & vbCrLf
            ' After drawing, the parent folder runs executeFolder, so a photo folder shows its
            ' thumbnails once its contents arrive.
            strData &= "  executeFolder(id);" & vbCrLf
            strData &= "}" & vbCrLf

            'setMmTyp
            strData &= "function setMmTyp(id)" & vbCrLf
            ' Switches the media type: shows MmRightDiv id, hides the other two, marks btnSubMenu
            ' id active and redraws the tree for that type's list.
            strData &= "{ mmTyp=id;" & vbCrLf
            strData &= "  for(var i=0;i < 3;i++)" & vbCrLf
            strData &= "    {document.getElementById('MmRightDiv'+i).style.display=(id==i) ? '':'none';" & vbCrLf
            strData &= "     var elem=document.getElementById('btnSubMenu'+i);" & vbCrLf
            strData &= "     elem.className=(id==i) ? 'RadioButtonActiv':'RadioButton';" & vbCrLf
            strData &= "    }" & vbCrLf
            strData &= "  DrawTreeView();" & vbCrLf
            strData &= "}" & vbCrLf

            'bigPhotoClose
            strData &= "function bigPhotoClose()" & vbCrLf
            ' Closes the full-screen viewer and shows the main BodyDiv again.
            strData &= "{ document.getElementById('bigPhotoViewer').style.display='none';" & vbCrLf
            strData &= "  document.getElementById('BodyDiv').style.display='inline';" & vbCrLf
            strData &= "}" & vbCrLf

            'bigPhotoNext
            strData &= "function bigPhotoNext(dir)" & vbCrLf
            ' Steps the selection by dir and undoes the step when the new row is not a file (typ
            ' 2), so the viewer stays on images.
            strData &= "{ selectedNode[mmTyp]+=dir;" & vbCrLf
            strData &= "  var ref=TvClick[selectedNode[mmTyp]].ref;" & vbCrLf
            strData &= "  if(mmData[mmTyp][ref].typ!=2) {selectedNode[mmTyp]-=dir;return;}" & vbCrLf
            strData &= "  var elem=document.getElementById('bigPhotoImage');" & vbCrLf
            strData &= "  var w=elem.width;" & vbCrLf
            strData &= "  var h=elem.height;" & vbCrLf
            ' The next image is requested at the viewer element's current width and height.
            strData &= "  elem.src='getMmSource_'+mmTyp+'_'+mmData[mmTyp][ref].ref+'_'+w+'_'+h;" & vbCrLf
            strData &= "}" & vbCrLf

            'setPar
            strData &= "function setImgShowPreview(chk)" & vbCrLf
            ' Stores the preview checkbox state under 'imgPreview' through setLocalPar.
            strData &= "{ setLocalPar('imgPreview',chk.checked) " & vbCrLf
            strData &= "}" & vbCrLf

            'setXXXPar
            strData &= "function setRaumPar(a,b,c)" & vbCrLf
            strData &= "{" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function setFensterPar(a,b,c)" & vbCrLf
            strData &= "{" & vbCrLf
            strData &= "}" & vbCrLf

            strData &= "function setLichtPar(a,b,c)" & vbCrLf
            strData &= "{" & vbCrLf
            strData &= "}" & vbCrLf

        Catch ex As Exception
            ' Any exception is passed to modTools.storeException with an empty text.
            modTools.storeException(ex, "")
        End Try

        ' After an exception this returns whatever had been appended up to that point.
        Return strData
    End Function

    Friend Function jsStringContent(value As String) As String
        If value Is Nothing Then Return ""
        ' Capacity is the input length; escapes only make the result longer, and the builder grows
        ' as needed.
        Dim sb As New System.Text.StringBuilder(value.Length)
        For Each c As Char In value
            Select Case c
                Case "\"c
                    ' The backslash is doubled first in its own case, so the escapes added below
                    ' are not escaped again.
                    sb.Append("\\")
                Case "'"c
                    sb.Append("\'")
                Case """"c
                    sb.Append("\""")
                Case "<"c, ">"c, "&"c, ChrW(&H2028), ChrW(&H2029)
                    sb.Append("\u" & AscW(c).ToString("x4"))
                Case Else
                    If AscW(c) < 32 Then
                        sb.Append("\u" & AscW(c).ToString("x4"))
                    Else
                        sb.Append(c)
                    End If
            End Select
        Next
        Return sb.ToString()
    End Function

End Module
