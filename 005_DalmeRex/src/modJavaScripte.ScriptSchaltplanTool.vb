' Builds the editor's client-side JavaScript as one string and returns it to the caller, logging
' any exception and returning whatever was built up to that point. When the script runs, it
' declares the toolbar entries and looks up the property-dialog elements. It then calls Init,
' which fills the combo boxes and loads the icons, and ImageLoader lays out and draws the tool
' strip once every icon has loaded. Mouse handlers map a click to a tool by hit-testing, and most
' edit tools reuse the sheet's key handler. The property dialogs copy the active object's fields
' into inputs and write them back, and saveToServer flattens all sheets into '&'-terminated
' records. The script reads and writes page globals it does not declare itself, such as Sheet,
' curSheet, activeComp and Zoom.
Partial Module modJavaScripte

#Region "Script"

  Friend Function writeScriptSchaltplanTool() As String
    ' Starts empty, so if an exception is thrown the caller gets only the lines appended before
    ' it.
    Dim str As String = ""
    Try
      ' Index order must match the order togglePushMode steps through, because the initial
      ' PushMode tooltip looks its text up here by mode number.
      str = "var PushInfo=new Array();" & vbCrLf
      str += "PushInfo[0]='keine Aktion';" & vbCrLf
      str += "PushInfo[1]='Ausweichen';" & vbCrLf
      str += "PushInfo[2]='Schieben';" & vbCrLf
      str += "PushInfo[3]='Schieben und Zurückspringen';" & vbCrLf


      ' Array order is the left-to-right order of the icons, since ImageLoader places each one
      ' after the previous. The global counter c just assigns consecutive indices.
      str += "var Tool=new Array();c=0;" & vbCrLf
      ' Each img string is both the icon file and the source of the tool's name. Init strips the
      ' two-character prefix and the four-character '.png' suffix, so 'tsAddSheet.png' becomes
      ' 'AddSheet'. That is the name ToolStripMouseDown and isToolEnabled switch on.
      str += "Tool[c++]={img:'tsAddSheet.png',info:'Neue Schaltplanseite einfügen'}" & vbCrLf
      str += "Tool[c++]={img:'tsDeleteSheet.png',info:'Aktuelle Schaltplanseite löschen'}" & vbCrLf
      str += "Tool[c++]={img:'tsSave.png',info:'Schaltplan auf Server übertragen (überschreiben)'}" & vbCrLf
      str += "Tool[c++]={img:'tsPrinter.png',info:'Schaltplan drucken'}" & vbCrLf
      str += "Tool[c++]={img:'tsCut.png',info:'Selektierte Objekte ausschneiden (Ctrl + X)'}" & vbCrLf
      str += "Tool[c++]={img:'tsCopy.png',info:'Selektierte Objekte kopieren (Ctrl + C)'}" & vbCrLf
      str += "Tool[c++]={img:'tsPaste.png',info:'Kopierte oder ausgeschnittene Objekte einfügen (Ctrl + V)'}" & vbCrLf
      str += "Tool[c++]={img:'tsDelete.png',info:'Selektierte Objekte löschen (Entf)'}" & vbCrLf
      str += "Tool[c++]={img:'tsMirror.png',info:'Selektierte Bauteile horizontal spiegeln (M)'}" & vbCrLf
      str += "Tool[c++]={img:'tsProperties.png',info:'Bauteil Eigenschaften anzeigen/bearbeiten (Doppelklick)'}" & vbCrLf
      str += "Tool[c++]={img:'tsSwitch.png',info:'Kontaktzustand wechseln (Leertaste)'}" & vbCrLf
      str += "Tool[c++]={img:'tsShowID.png',info:'Objekt-ID anzeigen/verbergen (F4)'}" & vbCrLf
      str += "Tool[c++]={img:'tsEnabled.png',info:'Objekt aktivieren/deaktivieren (A)'}" & vbCrLf
      str += "Tool[c++]={img:'tsZoomIn.png',info:'Vergrössern (+)'}" & vbCrLf
      str += "Tool[c++]={img:'tsZoomOut.png',info:'Verkleinern (-)'}" & vbCrLf
      str += "Tool[c++]={img:'tsZoomAll.png',info:'Aktuelles Blatt in sichtbaren Bereich einpassen (0)'}" & vbCrLf
      ' The tooltip is concatenated once, when this line runs, so pushCompMode must already hold a
      ' valid index 0–3 here. Later mode changes rewrite the text in togglePushMode instead.
      str += "Tool[c++]={img:'tsPushMode.png',info:'Bauteile schieben: (P) '+PushInfo[pushCompMode]}" & vbCrLf

      ' Counts icons whose onload has fired. ImageLoader compares it with Tool.length before
      ' laying out the strip.
      str += "var LoadedImages=0;" & vbCrLf
      str += "var PropDiv;" & vbCrLf
      ' These lookups run immediately, so the dialog elements must already exist in the page when
      ' this script executes, otherwise the variables hold null.
      str += "var PropDivComp=document.getElementById('PropDivComp');" & vbCrLf
      str += "var PropDivTime=document.getElementById('PropDivTime');" & vbCrLf
      str += "var TimeDiv=document.getElementById('TimeDiv');" & vbCrLf
      str += "var PropDivBox=document.getElementById('PropDivBox');" & vbCrLf
      str += "var PropDivString=document.getElementById('PropDivString');" & vbCrLf
      ' Stores the dialog's left/top at mouse-down, so a drag can add the mouse delta to the start
      ' position instead of accumulating errors.
      str += "var PropDivOldPos={x:0,y:0};" & vbCrLf
      ' Set here but not read anywhere in this script.
      str += "var ActivObjectTyp=1;" & vbCrLf
      str += "var labObjTyp=document.getElementById('labObjTyp');" & vbCrLf
      str += "var cboSensor=document.getElementById('cboSensor');" & vbCrLf
      str += "var cboKontakt=document.getElementById('cboKontakt');" & vbCrLf
      str += "var cboAktor=document.getElementById('cboAktor');" & vbCrLf
      str += "var cboMotor=document.getElementById('cboMotor');" & vbCrLf
      str += "var cboMacro=document.getElementById('cboMacro');" & vbCrLf
      str += "var cboSignal=document.getElementById('cboSignal');" & vbCrLf
      str += "var inputSignal=document.getElementById('inputSignal');" & vbCrLf
      str += "var inputMessage=document.getElementById('txtMessage');" & vbCrLf
      str += "var inputMin=document.getElementById('inputMin');" & vbCrLf
      str += "var inputMax=document.getElementById('inputMax');" & vbCrLf
      str += "var inputEin=document.getElementById('inputEin');" & vbCrLf
      str += "var inputAus=document.getElementById('inputAus');" & vbCrLf
      str += "var inputCnt=document.getElementById('inputCnt');" & vbCrLf
      str += "var inputGain=document.getElementById('inputGain');" & vbCrLf
      str += "var inputValue=document.getElementById('inputValue');" & vbCrLf
      str += "var inputPwmInterval=document.getElementById('inputPwmInterval');" & vbCrLf
      str += "var inputReglerZeit=document.getElementById('inputReglerZeit');" & vbCrLf
      str += "var chkEdgeUp=document.getElementById('chkEdgeUp');" & vbCrLf
      str += "var chkEdgeDown=document.getElementById('chkEdgeDown');" & vbCrLf
      str += "var chkMirror=document.getElementById('chkMirror');" & vbCrLf
      str += "var chkEnabled=document.getElementById('chkEnabled');" & vbCrLf
      str += "var chkTimeEnabled=document.getElementById('chkTimeEnabled');" & vbCrLf
      str += "var inputTextBoxName=document.getElementById('inputTextBoxName');" & vbCrLf
      str += "var inputTextBoxColor=document.getElementById('inputTextBoxColor');" & vbCrLf
      str += "var inputTextBoxBackColor=document.getElementById('inputTextBoxBackColor');" & vbCrLf
      str += "var inputTextStringText=document.getElementById('inputTextStringText');" & vbCrLf
      str += "var inputTextStringColor=document.getElementById('inputTextStringColor');" & vbCrLf
      str += "var inputTextStringBackColor=document.getElementById('inputTextStringBackColor');" & vbCrLf
      str += "var inputTextStringFont=document.getElementById('inputTextStringFont');" & vbCrLf
      str += "var inputTextStringFontSize=document.getElementById('inputTextStringFontSize');" & vbCrLf
      str += "var inputTextStringFontBold=document.getElementById('inputTextStringFontBold');" & vbCrLf


      ' Called before its declaration, which works because JavaScript hoists function
      ' declarations. It is placed after the var lines because only the function is hoisted, not
      ' the element lookups it depends on.
      str += "Init();" & vbCrLf
      str += "function Init()" & vbCrLf
      ' Each combo first gets an empty option, so an empty string is a selectable value. That
      ' value is what setComboTxt writes when a combo has nothing to show.
      str += "{ addOptionElem(cboSensor,'');" & vbCrLf
      str += "  addOptionElem(cboKontakt,'');" & vbCrLf
      str += "  addOptionElem(cboAktor,'');" & vbCrLf
      str += "  addOptionElem(cboMotor,'');" & vbCrLf
      str += "  addOptionElem(cboMacro,'');" & vbCrLf

      ' Components of typ 'Motor' are offered only in the motor combo. Every other typ is offered
      ' both as an actuator and as a contact source.
      str += "  for(var i=0;i<Aktor.length;i++)" & vbCrLf
      str += "     {switch(Aktor[i].typ)" & vbCrLf
      str += "         {case 'Motor':  addOptionElem(cboMotor,Aktor[i].name);break;" & vbCrLf
      str += "          default:" & vbCrLf
      str += "               addOptionElem(cboAktor,Aktor[i].name);" & vbCrLf
      str += "               addOptionElem(cboKontakt,Aktor[i].name);" & vbCrLf
      str += "               break;" & vbCrLf
      str += "         }" & vbCrLf
      str += "     }" & vbCrLf

      ' Sensors of typ Regen, Amplifier or Digital behave as switching inputs and go to the
      ' contact combo. All other sensor types go to the sensor combo.
      str += "  for(var i=0;i<Sensor.length;i++)" & vbCrLf
      str += "     {switch(Sensor[i].typ)" & vbCrLf
      str += "         {case 'Regen':" & vbCrLf
      str += "          case 'Amplifier':" & vbCrLf
      str += "          case 'Digital': addOptionElem(cboKontakt,Sensor[i].name);break;" & vbCrLf
      str += "          default:        addOptionElem(cboSensor,Sensor[i].name);break;" & vbCrLf
      str += "         }" & vbCrLf
      str += "     }" & vbCrLf
      str += "  for(var i=0;i<Macro.length;i++)" & vbCrLf
      str += "     {addOptionElem(cboMacro,Macro[i].name);" & vbCrLf
      str += "     }" & vbCrLf
      str += "  for(var i=0;i<Tool.length;i++)" & vbCrLf
      ' The file name is kept in a local before img is replaced by an Image object, because both
      ' the name extraction and src need the original string.
      str += "    {var file=Tool[i].img;" & vbCrLf
      str += "     Tool[i].name=Tool[i].img.substr(2,Tool[i].img.length-6);" & vbCrLf
      str += "     Tool[i].img=new Image();" & vbCrLf
      ' Only a successful load increments the counter. An icon that never fires onload keeps
      ' ImageLoader polling and the strip undrawn.
      str += "     Tool[i].img.onload=function() {LoadedImages++;}" & vbCrLf
      str += "     Tool[i].img.src=file;" & vbCrLf
      str += "    }" & vbCrLf
      ' Image sizes are unknown until loading finishes, so layout is deferred to a 200 ms poll
      ' rather than done here.
      str += "  tImageLoader=setInterval(function(){ImageLoader()}, 200);" & vbCrLf
      ' Returning false stops the browser from starting a text selection when the icons are
      ' clicked or dragged.
      str += "  ToolStrip.onselectstart=function(){return false;};" & vbCrLf
      str += "  ToolStrip.onmousedown=ToolStripMouseDown;" & vbCrLf
      str += "  ToolStrip.onmousemove=ToolStripMouseMove;" & vbCrLf
      str += "  ToolStrip.onmouseleave=ToolStripMouseLeave;" & vbCrLf
      str += "  TimeDiv.onmouseleave=TimeDivMouseLeave;" & vbCrLf
      str += "  TimeDiv.onmouseenter=TimeDivMouseEnter;" & vbCrLf
      str += "}" & vbCrLf


      str += "function ImageLoader()" & vbCrLf
      ' Runs only once all icons have loaded. The interval is cleared first so the layout is done
      ' exactly once.
      str += "{ if(LoadedImages==Tool.length)" & vbCrLf
      str += "    {clearInterval(tImageLoader);" & vbCrLf
      ' Icons fill the strip height minus a 2-pixel margin top and bottom. Each width keeps the
      ' image's aspect ratio: with a 28-pixel strip, h=24 and a 32×32 icon gets w=24. Icons sit at
      ' x=2, 30, 58 and so on, 4 pixels apart.
      str += "     var x=2,h=ToolStrip.height-4;" & vbCrLf
      str += "     for(var i=0;i<Tool.length;i++)" & vbCrLf
      str += "        {w=parseInt(Tool[i].img.width/Tool[i].img.height*h);" & vbCrLf
      str += "         Tool[i].x=x;" & vbCrLf
      str += "         Tool[i].y=2;" & vbCrLf
      str += "         Tool[i].w=w;" & vbCrLf
      str += "         Tool[i].h=h;" & vbCrLf
      str += "         Tool[i].selected=false;" & vbCrLf
      str += "         x+=w+4;" & vbCrLf
      str += "        }" & vbCrLf
      str += "     DrawToolStrip();" & vbCrLf
      str += "    }" & vbCrLf
      str += "}" & vbCrLf

      str += "function setPropDivEvents(p)" & vbCrLf
      ' Remembers which dialog is open, because the drag handlers move whatever PropDiv points to.
      str += "{ PropDiv=p;" & vbCrLf
      str += "  PropDiv.onmouseup=PropDivMouseUp;" & vbCrLf
      str += "  PropDiv.onmousedown=PropDivMouseDown;" & vbCrLf
      str += "  PropDiv.onmousemove=PropDivMouseMove;" & vbCrLf
      str += "  PropDiv.style.visibility='visible';" & vbCrLf
      ' Centers the dialog in the window using its rendered size, which is only available once it
      ' has been made visible on the line before.
      str += "  PropDiv.style.left=(window.innerWidth-PropDiv.offsetWidth)/2;" & vbCrLf
      str += "  PropDiv.style.top=(window.innerHeight-PropDiv.offsetHeight)/2;" & vbCrLf
      str += "}" & vbCrLf


      str += "function ToolStripMouseDown(e)" & vbCrLf
      ' getTool4Pos both returns the hit index and updates every tool's selected flag and the info
      ' text. It returns -1 when the click misses every icon.
      str += "{ mousePos=getMousePos(ToolStrip,e);" & vbCrLf
      str += "  var tool=getTool4Pos(mousePos);" & vbCrLf
      str += "  if(tool<0) return;" & vbCrLf
      ' Clicks on greyed-out tools are ignored with the same rule DrawToolStrip uses for dimming,
      ' so what is drawn and what reacts stay in step.
      str += "  if(!isToolEnabled(tool)) return;" & vbCrLf
      str += "  switch(Tool[tool].name)" & vbCrLf
      str += "     {case 'AddSheet':" & vbCrLf
      ' The default name counts from one past the current number of sheets: with 2 sheets the
      ' prompt suggests 'Seite 3'. Cancelling the prompt returns null and adds nothing.
      str += "         var cnt=Sheet.length" & vbCrLf
      str += "         var newSheet=prompt('Bitte Namen für neue Schaltplanseite eingeben:', 'Seite '+(cnt+1));" & vbCrLf
      str += "         if(newSheet!=null)" & vbCrLf
      ' A new sheet starts at origin 0,0 with zoom 1 and empty component, wire, text and box
      ' lists. These are the four lists saveToServer iterates.
      str += "           {Sheet[cnt]={name:newSheet,x:0,y:0,z:1,Component:new Array(),Wire:new Array(),TextString:new Array(),TextBox:new Array()};" & vbCrLf
      str += "            curSheet=cnt;" & vbCrLf
      str += "            resetView();" & vbCrLf
      str += "            DrawSheetStrip();" & vbCrLf
      str += "            DrawSheet();" & vbCrLf
      str += "           }" & vbCrLf
      str += "         break;" & vbCrLf
      str += "      case 'DeleteSheet':" & vbCrLf
      ' The last remaining sheet can never be deleted, so Sheet always keeps at least one entry
      ' and curSheet=0 stays valid.
      str += "         if(Sheet.length==1) {break;}" & vbCrLf
      str += "         var ret=confirm('Möchten Sie Seite '+Sheet[curSheet].name+' löschen?');" & vbCrLf
      str += "         if(ret==true)" & vbCrLf
      str += "           {Sheet.splice(curSheet,1);" & vbCrLf
      ' After a splice the old index may point past the end, so the view always falls back to the
      ' first sheet.
      str += "            curSheet=0;" & vbCrLf
      str += "            DrawSheetStrip();" & vbCrLf
      str += "            DrawSheet();" & vbCrLf
      str += "           }" & vbCrLf
      str += "         break;" & vbCrLf
      str += "      case 'Save':" & vbCrLf
      str += "         saveToServer();break;" & vbCrLf
      str += "      case 'Printer':" & vbCrLf
      str += "         print();break;" & vbCrLf
      str += "      case 'Cut':" & vbCrLf
      ' Toolbar edits reuse the keyboard handler by passing a synthetic event with only keyCode
      ' and ctrlKey set. keyCodes 88, 67 and 86 are X, C and V with Ctrl, so button and shortcut
      ' run the same code.
      str += "         SheetOnKeyDown({keyCode:88,ctrlKey:true});break;" & vbCrLf
      str += "      case 'Copy':" & vbCrLf
      str += "         SheetOnKeyDown({keyCode:67,ctrlKey:true});break;" & vbCrLf
      str += "      case 'Paste':" & vbCrLf
      str += "         SheetOnKeyDown({keyCode:86,ctrlKey:true});break;" & vbCrLf
      str += "      case 'Delete':" & vbCrLf
      str += "         SheetOnKeyDown({keyCode:46});break;" & vbCrLf
      str += "      case 'Mirror':" & vbCrLf
      str += "         SheetOnKeyDown({keyCode:77});break;" & vbCrLf
      str += "      case 'Properties':" & vbCrLf
      ' Priority is component, then text box, then text string. A 'Zeit' component opens the time
      ' dialog instead of the general component dialog.
      str += "         if(activeComp>=0) " & vbCrLf
      str += "           {if(Sheet[curSheet].Component[activeComp].typ=='Zeit') " & vbCrLf
      str += "              {showPropertyTime();return;}" & vbCrLf
      str += "            else" & vbCrLf
      str += "              {showPropertyComp();return;}" & vbCrLf
      str += "           }" & vbCrLf
      str += "         else if(activeBox>=0) {showPropertyBox();}" & vbCrLf
      str += "         else if(activeString>=0) {showPropertyString();}" & vbCrLf
      str += "         break;" & vbCrLf
      str += "      case 'Switch':" & vbCrLf
      str += "         SheetOnKeyDown({keyCode:32});break;" & vbCrLf
      str += "      case 'ShowID':" & vbCrLf
      str += "         showID=!showID;DrawSheet();break;" & vbCrLf
      str += "      case 'Enabled':" & vbCrLf
      str += "         SheetOnKeyDown({keyCode:65});break;" & vbCrLf
      str += "      case 'ZoomIn':" & vbCrLf
      ' Zooming steps multiply the current zoom, and 1.2 followed by 0.8 gives 0.96, not 1.
      ' Repeated in/out pairs therefore drift slowly smaller.
      str += "         setZoom(1.2);break;" & vbCrLf
      str += "      case 'ZoomOut':" & vbCrLf
      str += "         setZoom(0.8);break;" & vbCrLf
      str += "      case 'ZoomAll':" & vbCrLf
      str += "         resetView();break;" & vbCrLf
      str += "      case 'PushMode':" & vbCrLf
      str += "         togglePushMode();break;" & vbCrLf
      str += "     }" & vbCrLf
      str += "}" & vbCrLf


      str += "function ToolStripMouseMove(e)" & vbCrLf
      str += "{ var mousePos=getMousePos(ToolStrip,e);" & vbCrLf
      ' Called only for its side effects of marking the hovered tool and showing its info text.
      ' The returned index is not needed here.
      str += "  getTool4Pos(mousePos);" & vbCrLf
      str += "  DrawToolStrip();" & vbCrLf
      str += "}" & vbCrLf


      str += "function ToolStripMouseLeave()" & vbCrLf
      str += "{ for(var i=0;i<Tool.length;i++)" & vbCrLf
      str += "     {Tool[i].selected=false;}" & vbCrLf
      str += "  InfoTxt.innerHTML='';" & vbCrLf
      str += "  DrawToolStrip();" & vbCrLf
      ' After leaving the strip, focus goes back to the sheet canvas, so keyboard shortcuts reach
      ' the sheet's key handler again.
      str += "  SheetCanvas.focus();" & vbCrLf
      str += "}" & vbCrLf


      str += "function getTool4Pos(pos)" & vbCrLf
      str += "{ var id=-1;" & vbCrLf
      str += "  for(var i=0;i<Tool.length;i++)" & vbCrLf
      ' Hit-testing builds each icon's rectangle as a canvas path and asks isPointInPath. pos must
      ' therefore be in ToolStrip canvas coordinates.
      str += "     {ToolCtx.beginPath();" & vbCrLf
      str += "      ToolCtx.rect(Tool[i].x,Tool[i].y,Tool[i].w,Tool[i].h);" & vbCrLf
      str += "      Tool[i].selected=ToolCtx.isPointInPath(pos.x,pos.y);" & vbCrLf
      ' Every tool's flag is rewritten on each call, so at most the tool under the pointer stays
      ' selected. The last hit wins if rectangles ever overlapped.
      str += "      if(Tool[i].selected) " & vbCrLf
      str += "        {id=i;" & vbCrLf
      str += "         InfoTxt.innerHTML=Tool[i].info;" & vbCrLf
      str += "        }" & vbCrLf
      str += "     }" & vbCrLf
      str += "  return id;" & vbCrLf
      str += "}" & vbCrLf

      str += "function getTool4Name(name)" & vbCrLf
      str += "{ var id=-1;" & vbCrLf
      str += "  for(var i=0;i<Tool.length;i++)" & vbCrLf
      str += "     {if(Tool[i].name==name) " & vbCrLf
      str += "        {id=i;" & vbCrLf
      ' Besides finding the index, this also replaces the info text, which togglePushMode then
      ' overwrites with the new mode text.
      str += "         InfoTxt.innerHTML=Tool[i].info;" & vbCrLf
      str += "        }" & vbCrLf
      str += "     }" & vbCrLf
      str += "  return id;" & vbCrLf
      str += "}" & vbCrLf


      str += "function setZoom(d)" & vbCrLf
      ' Computes the point shown at the canvas center in sheet units before the zoom changes. The
      ' origin is then recomputed so that point stays centered. With an 800-pixel-wide canvas,
      ' Zoom=ZoomOld=1, OriginOld.x=0 and d=1.2, ZoomCenter.x=400, Zoom becomes 1.2, and
      ' Origin.x=(400+0)·1/1.2−400≈−66.7.
      str += "{ ZoomCenter.x=SheetCanvas.width/2/Zoom-OriginOld.x;" & vbCrLf
      str += "  ZoomCenter.y=SheetCanvas.height/2/Zoom-OriginOld.y;" & vbCrLf
      str += "  Zoom=ZoomOld*d;" & vbCrLf
      str += "  Origin.x=((ZoomCenter.x+OriginOld.x)*ZoomOld/Zoom)-ZoomCenter.x;" & vbCrLf
      str += "  Origin.y=((ZoomCenter.y+OriginOld.y)*ZoomOld/Zoom)-ZoomCenter.y;" & vbCrLf
      ' The Old values are the base for the next step, since Zoom is always derived as ZoomOld·d
      ' rather than from Zoom itself.
      str += "  OriginOld.x=Origin.x;" & vbCrLf
      str += "  OriginOld.y=Origin.y;" & vbCrLf
      str += "  ZoomOld=Zoom;" & vbCrLf
      str += "  saveOriginZoom();" & vbCrLf
      str += "  DrawSheet();" & vbCrLf
      str += "}" & vbCrLf

      str += "function togglePushMode()" & vbCrLf
      str += "{ var txt='';" & vbCrLf
      str += "  pushCompMode++;" & vbCrLf
      ' Wraps around after the last mode, so repeated presses cycle through all four modes.
      str += "  if(pushCompMode>eSpringback) {pushCompMode=0;}" & vbCrLf
      str += "  switch(pushCompMode)" & vbCrLf
      str += "    {case eNone:       txt='keine Aktion';break;" & vbCrLf
      str += "     case eWalkaround: txt='Ausweichen';break;" & vbCrLf
      str += "     case ePush:       txt='Schieben';break;" & vbCrLf
      str += "     case eSpringback: txt='Schieben und Zurückspringen';break;" & vbCrLf
      str += "    }" & vbCrLf
      str += "  txt='Bauteile schieben: (P) '+txt;" & vbCrLf
      ' The PushMode tooltip is rewritten so hovering later shows the current mode rather than the
      ' mode at load time.
      str += "  var tool=getTool4Name('PushMode');" & vbCrLf
      str += "  Tool[tool].info=txt;" & vbCrLf
      str += "  InfoTxt.innerHTML=txt;" & vbCrLf
      str += "}" & vbCrLf


      str += "function setComboTxt(cbo,txt)" & vbCrLf
      ' All six combos are cleared before one is set, so a dialog opened for one component type
      ' never shows a leftover value from another type.
      str += "{ cboSensor.value='';" & vbCrLf
      str += "  cboKontakt.value='';" & vbCrLf
      str += "  cboAktor.value='';" & vbCrLf
      str += "  cboMotor.value='';" & vbCrLf
      str += "  cboMacro.value='';" & vbCrLf
      str += "  cboSignal.value='';" & vbCrLf
      str += "  cbo.value=txt;" & vbCrLf
      str += "}" & vbCrLf

      str += "function isToolEnabled(id)" & vbCrLf
      str += "{ switch(Tool[id].name)" & vbCrLf
      str += "    {case 'Cut':" & vbCrLf
      str += "     case 'Copy':" & vbCrLf
      ' Cut and Copy need an active component, box or text string. Mirror, Enabled and Properties
      ' are enabled only with an active component, while Properties in ToolStripMouseDown also
      ' handles boxes and strings.
      str += "        return (activeComp>=0 || activeBox>=0 || activeString>=0);break;" & vbCrLf
      str += "     case 'Mirror':" & vbCrLf
      str += "     case 'Enabled':" & vbCrLf
      str += "     case 'Properties':" & vbCrLf
      str += "        return (activeComp>=0);break;" & vbCrLf
      str += "     case 'Delete':" & vbCrLf
      ' Delete also works on a multi-selection, so any non-empty selected list enables it even
      ' when nothing is active.
      str += "        return (activeComp>=0 || activeWire>=0 || activeBox>=0 || activeString>=0 || selectedComp.length>0 || selectedWire.length>0 || selectedTextBox.length>0 || selectedString.length>0);break;" & vbCrLf
      str += "     case 'Paste':" & vbCrLf
      ' The loose != treats both null and undefined as an empty clipboard.
      str += "        return (clipBoardComp!=null);break;" & vbCrLf
      str += "     case 'Switch':" & vbCrLf
      ' Switching applies only to an active 'Kontakt' or 'Taster'. In every other case the break
      ' leaves the switch without a return, the function yields undefined, and callers treat that
      ' as disabled.
      str += "        if(activeComp>=0 && (Sheet[curSheet].Component[activeComp].typ=='Kontakt' || Sheet[curSheet].Component[activeComp].typ=='Taster')) return true;break;" & vbCrLf
      str += "     default: return true;" & vbCrLf
      str += "    }" & vbCrLf
      str += "}" & vbCrLf

      str += "function addOptionElem(combo,txt)" & vbCrLf
      str += "{ var option=document.createElement('option');" & vbCrLf
      str += "  option.text=txt;" & vbCrLf
      str += "  combo.add(option);" & vbCrLf
      str += "}" & vbCrLf

      str += "function pointsToString(pl)" & vbCrLf
      str += "{ var s='';" & vbCrLf
      str += "  for(var i=0;i<pl.length;i++)" & vbCrLf
      ' Each point becomes 'x;y|', trailing separator included: [{x:10,y:20},{x:30,y:20}] gives
      ' '10;20|30;20|'. An empty list gives ''.
      str += "     {s+=pl[i].x+';'+pl[i].y+'|';}" & vbCrLf
      str += "  return s;" & vbCrLf
      str += "}" & vbCrLf


      str += "function getActivObjectPar()" & vbCrLf
      ' Returns null when no component is active, so callers must check before reading fields.
      str += "{ if(activeComp<0) {return null;}" & vbCrLf
      str += "  return Sheet[curSheet].Component[activeComp];" & vbCrLf
      str += "}" & vbCrLf

      str += "function TimeProgChangeEvent()" & vbCrLf
      str += "{" & vbCrLf
      str += "}" & vbCrLf

      str += "function print()" & vbCrLf
      ' The sheet canvas is captured as an image data URL, and the print page shows only that
      ' image, not the live editor.
      str += "{ var dataUrl= SheetCanvas.toDataURL(); " & vbCrLf
      str += "  var windowContent = '<!DOCTYPE html>';" & vbCrLf
      str += "  windowContent += '<html>'" & vbCrLf
      str += "  windowContent += '<head><title>Print canvas</title></head>';" & vbCrLf
      str += "  windowContent += '<body>'" & vbCrLf
      str += "  windowContent += '<img src=" & Chr(34) & " '+dataUrl+'" & Chr(34) & ">';" & vbCrLf
      str += "  windowContent += '</body>';" & vbCrLf
      str += "  windowContent += '</html>';" & vbCrLf
      ' printWin.print() below is the new window's own print method, not this function, which
      ' shadows print only in this page's global scope.
      str += "  var printWin = window.open('','');" & vbCrLf
      str += "  printWin.document.open();" & vbCrLf
      str += "  printWin.document.write(windowContent);" & vbCrLf
      str += "  printWin.document.close();" & vbCrLf
      str += "  printWin.focus();" & vbCrLf
      ' Printing happens immediately after the content is written, and the window is closed
      ' afterwards.
      str += "  printWin.print();" & vbCrLf
      str += "  printWin.close();" & vbCrLf
      str += "}" & vbCrLf


      str += "function DrawToolStrip()" & vbCrLf
      str += "{ ToolCtx.clearRect(0,0,ToolStrip.width,ToolStrip.height);" & vbCrLf
      str += "  ToolCtx.strokeStyle='white';" & vbCrLf
      str += "  ToolCtx.lineWidth=1;" & vbCrLf
      ' save/restore bracket the loop so the per-tool globalAlpha does not leak into later drawing
      ' on this context.
      str += "  ToolCtx.save();" & vbCrLf
      str += "  for(var i=0;i<Tool.length;i++)" & vbCrLf
      str += "    {var b=isToolEnabled(i);" & vbCrLf
      ' Disabled tools are drawn at 25 % opacity. The hover frame is drawn only for enabled tools.
      str += "     ToolCtx.globalAlpha=b?1:0.25;" & vbCrLf
      str += "     if(Tool[i].selected && b) " & vbCrLf
      str += "       {ToolCtx.beginPath();" & vbCrLf
      ' The half-pixel offset places the 1-pixel stroke on pixel centers so the frame is drawn
      ' sharp rather than blurred across two pixels.
      str += "        ToolCtx.rect(Tool[i].x-0.5,Tool[i].y-0.5,Tool[i].w,Tool[i].h);" & vbCrLf
      str += "        ToolCtx.stroke();" & vbCrLf
      str += "       }" & vbCrLf
      str += "     ToolCtx.drawImage(Tool[i].img,Tool[i].x,Tool[i].y,Tool[i].w,Tool[i].h);" & vbCrLf
      str += "    }" & vbCrLf
      str += "  ToolCtx.restore();" & vbCrLf
      str += "}" & vbCrLf


      str += "function TimeDivMouseEnter()" & vbCrLf
      ' While the pointer is inside the time control, the drag handlers are removed from the time
      ' dialog, so mouse work in the control does not move the dialog. They are restored on leave.
      str += "{ PropDivTime.onmouseup=null;" & vbCrLf
      str += "  PropDivTime.onmousedown=null;" & vbCrLf
      str += "  PropDivTime.onmousemove=null;" & vbCrLf
      str += "}" & vbCrLf


      str += "function TimeDivMouseLeave()" & vbCrLf
      str += "{ PropDivTime.onmouseup=PropDivMouseUp;" & vbCrLf
      str += "  PropDivTime.onmousedown=PropDivMouseDown;" & vbCrLf
      str += "  PropDivTime.onmousemove=PropDivMouseMove;" & vbCrLf
      str += "}" & vbCrLf


      str += "function PropDivMouseUp(e)" & vbCrLf
      ' Clearing the button state ends any drag, because PropDivMouseMove moves the dialog only
      ' while mouseButtons is 1.
      str += "{ mouseButtons=0;" & vbCrLf
      str += "}" & vbCrLf

      str += "function PropDivMouseDown(e)" & vbCrLf
      str += "{ mouseDownPos.x=e.pageX;" & vbCrLf
      str += "  mouseDownPos.y=e.pageY;" & vbCrLf
      ' e.buttons is a bitmask, and 1 means only the primary button is down. Pressing two buttons
      ' at once therefore does not start a drag.
      str += "  mouseButtons=e.buttons;" & vbCrLf
      str += "  PropDivOldPos.x=PropDiv.offsetLeft;" & vbCrLf
      str += "  PropDivOldPos.y=PropDiv.offsetTop;" & vbCrLf
      str += "}" & vbCrLf

      str += "function PropDivMouseMove(e)" & vbCrLf
      str += "{ if(mouseButtons==1) //linke Maustaste" & vbCrLf
      ' The new position is start offset plus pointer delta. With a down at (100,50) on a dialog
      ' at (200,150), moving to (130,40) places it at left 230px, top 140px.
      str += "    {var dx=e.pageX-mouseDownPos.x;" & vbCrLf
      str += "     var dy=e.pageY-mouseDownPos.y;" & vbCrLf
      str += "     PropDiv.style.left=(PropDivOldPos.x+dx)+'px';" & vbCrLf
      str += "     PropDiv.style.top=(PropDivOldPos.y+dy)+'px';" & vbCrLf
      str += "    }" & vbCrLf
      str += "}" & vbCrLf


      str += "function hidePropertyDiv()" & vbCrLf
      ' All four dialogs are hidden regardless of which was open, and PropDiv is cleared.
      str += "{ PropDivComp.style.visibility='hidden';" & vbCrLf
      str += "  PropDivTime.style.visibility='hidden';" & vbCrLf
      str += "  PropDivBox.style.visibility='hidden';" & vbCrLf
      str += "  PropDivString.style.visibility='hidden';" & vbCrLf
      str += "  PropDiv=null;" & vbCrLf
      str += "}" & vbCrLf


      str += "function showPropertyComp()" & vbCrLf
      ' Every input is filled regardless of type. setPropertiesEnabled then disables the ones that
      ' do not apply, so hidden values are still written back by setPropertyComp.
      str += "{ setPropDivEvents(PropDivComp);" & vbCrLf
      str += "  if(activeComp>=0)" & vbCrLf
      str += "    {var comp=Sheet[curSheet].Component[activeComp];" & vbCrLf
      str += "     setPropertiesEnabled(comp.typ);" & vbCrLf
      str += "     labObjTyp.innerHTML=comp.typ;" & vbCrLf
      str += "     inputMessage.value=comp.message;" & vbCrLf
      str += "     inputMin.value=comp.min;" & vbCrLf
      str += "     inputMax.value=comp.max;" & vbCrLf
      str += "     inputEin.value=comp.on;" & vbCrLf
      str += "     inputAus.value=comp.off;" & vbCrLf
      ' Shows the current number of input ports. setPropertyComp reads this field back to resize
      ' the port list for gate-like types.
      str += "     inputCnt.value=comp.inport.length;" & vbCrLf
      str += "     inputGain.value=comp.gain;" & vbCrLf
      str += "     inputPwmInterval.value=comp.pwmi;" & vbCrLf
      str += "     inputReglerZeit.value=comp.tn;" & vbCrLf
      str += "     chkEdgeUp.checked=comp.edgeUp;" & vbCrLf
      str += "     chkEdgeDown.checked=comp.edgeDown;" & vbCrLf
      str += "     chkMirror.checked=comp.mirror;" & vbCrLf
      str += "     chkEnabled.checked=comp.enabled;" & vbCrLf
      str += "     switch(comp.typ)" & vbCrLf
      str += "        {case 'Wert':    inputValue.value=comp.outport.value;break;" & vbCrLf
      str += "         case 'Sensor':  setComboTxt(cboSensor,comp.sensor);break;" & vbCrLf
      str += "         case 'Kontakt': setComboTxt(cboKontakt,comp.sensor);break;" & vbCrLf
      str += "         case 'Aktor':   setComboTxt(cboAktor,comp.aktor);break;" & vbCrLf
      str += "         case 'Motor':   setComboTxt(cboMotor,comp.aktor);break;" & vbCrLf
      str += "         case 'Macro':   setComboTxt(cboMacro,comp.aktor);break;" & vbCrLf
      str += "         case 'Meldung': setComboTxt(txtMessage,comp.message);break;" & vbCrLf
      str += "         case 'Signal_In': inputSignal.value=comp.signal;break;" & vbCrLf
      str += "         case 'Signal_Out': setComboTxt(cboSignal,comp.signal);break;" & vbCrLf
      str += "        }" & vbCrLf
      str += "    }" & vbCrLf
      str += "}" & vbCrLf


      str += "function showPropertyTime()" & vbCrLf
      str += "{ setPropDivEvents(PropDivTime);" & vbCrLf
      str += "  if(activeComp>=0)" & vbCrLf
      str += "    {var comp=Sheet[curSheet].Component[activeComp];" & vbCrLf
      str += "     if(comp.typ=='Zeit')" & vbCrLf
      ' The component's time data is handed to the time control through the global ActivTcl.
      ' setPropertyComp copies it back for 'Zeit' components.
      str += "       {ActivTcl=comp.Tcl;" & vbCrLf
      str += "        chkTimeEnabled.checked=comp.enabled;" & vbCrLf
      str += "        DrawTimeControl(true);" & vbCrLf
      str += "       }" & vbCrLf
      str += "    }" & vbCrLf
      str += "}" & vbCrLf


      str += "function showPropertyBox()" & vbCrLf
      str += "{ setPropDivEvents(PropDivBox);" & vbCrLf
      str += "  if(activeBox>=0)" & vbCrLf
      str += "    {var tb=Sheet[curSheet].TextBox[activeBox];" & vbCrLf
      str += "     labObjTyp.innerHTML='Box';" & vbCrLf
      str += "     inputTextBoxName.value=tb.title;" & vbCrLf
      ' Alpha from color2rgba is shown as a whole percentage: a=0.5 appears as '50'.
      ' setPropertyBox passes that field to hex2Color when saving.
      str += "     var col=color2rgba(tb.foreColor);" & vbCrLf
      str += "     inputTextBoxColor.value=col.rgb;" & vbCrLf
      str += "     inputTextBoxAlpha.value=(col.a*100).toFixed(0);" & vbCrLf
      str += "     col=color2rgba(tb.backColor);" & vbCrLf
      str += "     inputTextBoxBackColor.value=col.rgb;" & vbCrLf
      str += "     inputTextBoxBackAlpha.value=(col.a*100).toFixed(0);" & vbCrLf
      str += "    }" & vbCrLf
      str += "}" & vbCrLf

      str += "function showPropertyString()" & vbCrLf
      str += "{ setPropDivEvents(PropDivString);" & vbCrLf
      str += "  if(activeString>=0)" & vbCrLf
      str += "    {var ts=Sheet[curSheet].TextString[activeString];" & vbCrLf
      str += "     labObjTyp.innerHTML='Kommentar';" & vbCrLf
      ' Line breaks are stored in the text as the marker '%DA%'. Here they are turned back into
      ' newlines for editing, and setPropertyString does the reverse.
      str += "     var txt=ts.text.trim().replace(/%DA%/g, '\n');" & vbCrLf
      str += "     inputTextStringText.value=txt;" & vbCrLf
      str += "     var col=color2rgba(ts.foreColor);" & vbCrLf
      str += "     inputTextStringColor.value=col.rgb;" & vbCrLf
      str += "     inputTextStringAlpha.value=(col.a*100).toFixed(0);" & vbCrLf
      str += "     col=color2rgba(ts.backColor);" & vbCrLf
      str += "     inputTextStringBackColor.value=col.rgb;" & vbCrLf
      str += "     inputTextStringBackAlpha.value=(col.a*100).toFixed(0);" & vbCrLf
      ' The stored font name carries surrounding double quotes, which are removed for display. The
      ' Chr(34) puts a literal double quote into the generated regex. '"Arial"' shows as 'Arial'.
      str += "     inputTextStringFont.value=ts.font.trim().replace(/\" & Chr(34) & "/g,'');" & vbCrLf
      str += "     inputTextStringFontSize.value=ts.fontSize.toFixed(0);" & vbCrLf
      str += "     inputTextStringFontBold.checked=(ts.fontStyle=='bold');" & vbCrLf
      str += "    }" & vbCrLf
      str += "}" & vbCrLf


      str += "function setPropertyComp()" & vbCrLf
      str += "{ if(activeComp>=0)" & vbCrLf
      str += "    {var comp=Sheet[curSheet].Component[activeComp];" & vbCrLf
      ' Fields are read back unconditionally. parseFloat of an empty or non-numeric input gives
      ' NaN, which is stored as is.
      str += "     comp.signal=cboSignal.value;" & vbCrLf
      str += "     comp.min=parseFloat(inputMin.value);" & vbCrLf
      str += "     comp.max=parseFloat(inputMax.value);" & vbCrLf
      str += "     comp.on=parseFloat(inputEin.value);" & vbCrLf
      str += "     comp.off=parseFloat(inputAus.value);" & vbCrLf
      str += "     comp.message=inputMessage.value;" & vbCrLf
      str += "     switch(comp.typ)" & vbCrLf
      str += "        {case 'Wert':   comp.outport.value=parseFloat(inputValue.value);break;" & vbCrLf
      str += "         case 'Sensor': comp.sensor=cboSensor.value;break;" & vbCrLf
      str += "         case 'Kontakt':comp.sensor=cboKontakt.value;break;" & vbCrLf
      str += "         case 'Aktor':  comp.aktor=cboAktor.value;break;" & vbCrLf
      str += "         case 'Motor':  comp.aktor=cboMotor.value;break;" & vbCrLf
      str += "         case 'Macro':  comp.aktor=cboMacro.value;break;" & vbCrLf
      str += "         case 'Zeit':" & vbCrLf
      ' Takes the time data the time control edited through ActivTcl.
      str += "           comp.Tcl=ActivTcl;" & vbCrLf
      str += "           break;" & vbCrLf
      str += "         case 'Und': case 'Oder': case 'XOder': case 'Addier': case 'Merker': case 'Multiplexer':" & vbCrLf
      ' The result is assigned back to comp, so every following field is set on whatever object
      ' setCompInportCount returns.
      str += "           comp=setCompInportCount(comp,parseInt(inputCnt.value));" & vbCrLf
      str += "           break;" & vbCrLf
      str += "        }" & vbCrLf
      ' 'Zeit' components use the time dialog's own enabled checkbox. Every other type uses the
      ' general one.
      str += "     comp.enabled=(comp.typ=='Zeit')?chkTimeEnabled.checked:chkEnabled.checked;" & vbCrLf
      str += "     comp.gain=parseFloat(inputGain.value);" & vbCrLf
      str += "     comp.pwmi=parseFloat(inputPwmInterval.value);" & vbCrLf
      str += "     comp.tn=parseFloat(inputReglerZeit.value);" & vbCrLf
      str += "     comp.edgeUp=chkEdgeUp.checked;" & vbCrLf
      str += "     comp.edgeDown=chkEdgeDown.checked;" & vbCrLf
      str += "     comp.mirror=chkMirror.checked;" & vbCrLf
      ' Graphics are rebuilt after mirror and port count change, and the wires are moved
      ' afterwards so their ends follow the new pin positions.
      str += "     comp=updateGraphics(comp);" & vbCrLf
      str += "     moveConnectedWires(comp);" & vbCrLf
      ' A disabled component's output is forced to 0 before compOutChanged, so the change
      ' propagates with the zeroed value.
      str += "     if(!comp.enabled) {comp.outport.value=0;}" & vbCrLf
      str += "     compOutChanged(comp);" & vbCrLf
      str += "    }" & vbCrLf
      ' The dialog is closed and the sheet redrawn even when nothing was active and no field was
      ' written.
      str += "  hidePropertyDiv();" & vbCrLf
      str += "  DrawSheet();" & vbCrLf
      str += "}" & vbCrLf


      str += "function setPropertyBox()" & vbCrLf
      str += "{ if(activeBox>=0)" & vbCrLf
      str += "    {var tb=Sheet[curSheet].TextBox[activeBox];" & vbCrLf
      str += "     tb.title=inputTextBoxName.value;" & vbCrLf
      ' Color text is trimmed before conversion. The alpha input's percentage is passed along with
      ' the hex color.
      str += "     tb.foreColor=hex2Color(inputTextBoxColor.value.trim(),inputTextBoxAlpha.value);" & vbCrLf
      str += "     tb.backColor=hex2Color(inputTextBoxBackColor.value.trim(),inputTextBoxBackAlpha.value);" & vbCrLf
      str += "    }" & vbCrLf
      str += "  hidePropertyDiv();" & vbCrLf
      str += "  DrawSheet();" & vbCrLf
      str += "}" & vbCrLf


      str += "function setPropertyString()" & vbCrLf
      str += "{ if(activeString>=0)" & vbCrLf
      str += "    {var ts=Sheet[curSheet].TextString[activeString];" & vbCrLf
      ' Text is trimmed and newlines are encoded as '%DA%', the form showPropertyString and
      ' saveToServer work with.
      str += "     ts.text=inputTextStringText.value.trim().replace(/\n/g,'%DA%');" & vbCrLf
      str += "     ts.foreColor=hex2Color(inputTextStringColor.value.trim(),inputTextStringAlpha.value);" & vbCrLf
      str += "     ts.backColor=hex2Color(inputTextStringBackColor.value.trim(),inputTextStringBackAlpha.value);" & vbCrLf
      ' The font is stored wrapped in double quotes, the form showPropertyString strips again.
      str += "     ts.font='" & Chr(34) & "'+inputTextStringFont.value.trim()+'" & Chr(34) & "';" & vbCrLf
      str += "     ts.fontSize=parseFloat(inputTextStringFontSize.value.trim());" & vbCrLf
      ' Only bold is supported. An unchecked box stores an empty style string.
      str += "     ts.fontStyle=(inputTextStringFontBold.checked?'bold':'');" & vbCrLf
      str += "     }" & vbCrLf
      str += "  hidePropertyDiv();" & vbCrLf
      str += "  DrawSheet();" & vbCrLf
      str += "}" & vbCrLf


      str += "function setPropertiesEnabled(typ)" & vbCrLf
      ' Each input is enabled only for the types listed. For typ 'Verz' only inputEin and inputAus
      ' are enabled, together with chkMirror and chkEnabled, which are never disabled here.
      str += "{ cboSensor.disabled=(typ!='Sensor');" & vbCrLf
      str += "  cboKontakt.disabled=(typ!='Kontakt');" & vbCrLf
      str += "  cboAktor.disabled=(typ!='Aktor');" & vbCrLf
      str += "  cboMotor.disabled=(typ!='Motor');" & vbCrLf
      str += "  cboMacro.disabled=(typ!='Macro');" & vbCrLf
      str += "  cboSignal.disabled=(typ!='Signal_Out');" & vbCrLf
      str += "  inputSignal.disabled=(typ!='Signal_In');" & vbCrLf
      str += "  inputMin.disabled=(typ!='SMT' && typ!='AnaControl');" & vbCrLf
      ' The maximum applies to more types than the minimum: counters and time counters have only a
      ' maximum field.
      str += "  inputMax.disabled=(typ!='SMT' && typ!='AnaControl' && typ!='AnaZähler' && typ!='Zähler' && typ!='ZeitZählerAna' && typ!='ZeitZähler');" & vbCrLf
      str += "  inputEin.disabled=(typ!='Verz' && typ!='Impuls');" & vbCrLf
      str += "  inputAus.disabled=(typ!='Verz' && typ!='Impuls');" & vbCrLf
      str += "  inputCnt.disabled=(typ!='Und' && typ!='Oder' && typ!='XOder' && typ!='Addier' && typ!='Merker' && typ!='Multiplexer');" & vbCrLf
      str += "  inputGain.disabled=(typ!='OP' && typ!='P_Regler');" & vbCrLf
      str += "  inputValue.disabled=(typ!='Wert');" & vbCrLf
      str += "  inputMessage.disabled=(typ!='Meldung');" & vbCrLf
      str += "  inputPwmInterval.disabled=(typ!='PWM');" & vbCrLf
      str += "  inputReglerZeit.disabled=(typ!='D_Regler' && typ!='I_Regler');" & vbCrLf
      str += "  chkEdgeUp.disabled=(typ!='FS');" & vbCrLf
      str += "  chkEdgeDown.disabled=(typ!='FS');" & vbCrLf
      str += "}" & vbCrLf


      str += "function saveToServer()" & vbCrLf
      str += "{ var data='';" & vbCrLf
      ' Each sheet contributes a 'Sheet=' record followed directly by its components, wires, text
      ' strings and boxes. Every record ends with '&', so the sheet of an object follows from its
      ' position in the data.
      str += "  for(var sht=0;sht<Sheet.length;sht++)" & vbCrLf
      str += "     {data+='Sheet={name:\''+placeUml(Sheet[sht].name)+'\',x:'+Sheet[sht].x+',y:'+Sheet[sht].y+',z:'+Sheet[sht].z+'}&';" & vbCrLf
      str += "      for(var i=0;i<Sheet[sht].Component.length;i++)" & vbCrLf
      str += "         {data+=compToString(Sheet[sht].Component[i])+'&';}" & vbCrLf
      str += "      for(var i=0;i<Sheet[sht].Wire.length;i++)" & vbCrLf
      str += "         {data+=wireToString(Sheet[sht].Wire[i])+'&';}" & vbCrLf
      str += "      for(var i=0;i<Sheet[sht].TextString.length;i++)" & vbCrLf
      str += "         {data+=textStrToString(Sheet[sht].TextString[i])+'&';}" & vbCrLf
      str += "      for(var i=0;i<Sheet[sht].TextBox.length;i++)" & vbCrLf
      str += "         {data+=textBoxToString(Sheet[sht].TextBox[i])+'&';}" & vbCrLf
      str += "     }" & vbCrLf
      ' The whole schematic goes out in one POST under the name 'Schematic', so saving always
      ' replaces the full set of sheets.
      str += "  sendPostData('Schematic',data);" & vbCrLf
      str += "}" & vbCrLf


      str += "function compToString(comp)" & vbCrLf
      str += "{ var pinNetList= '';" & vbCrLf
      ' The pin list is input port ids in order followed by the output port id, each ending in
      ' ';'. Two inputs with ids 5 and 6 and output 7 give '5;6;7;'.
      str += "  for(var p=0;p<comp.inport.length;p++)" & vbCrLf
      str += "     {pinNetList+=comp.inport[p].id+';';}" & vbCrLf
      str += "  pinNetList+=comp.outport.id+';';" & vbCrLf
      str += "  var tmp='Component=';" & vbCrLf
      str += "  tmp+='{typ:\''+placeUml(comp.typ)+'\'';" & vbCrLf
      str += "  tmp+=',id:'+comp.id;" & vbCrLf
      str += "  tmp+=',x:' +comp.x; " & vbCrLf
      str += "  tmp+=',y:' +comp.y; " & vbCrLf
      str += "  tmp+=',aktor:\''+placeUml(comp.aktor)+'\'';" & vbCrLf
      str += "  tmp+=',sensor:\''+placeUml(comp.sensor)+'\'';" & vbCrLf
      ' Only the number of input ports is written here. The port ids travel in pinNetList.
      str += "  tmp+=',inport:'+comp.inport.length;" & vbCrLf
      str += "  tmp+=',min:' +comp.min;" & vbCrLf
      str += "  tmp+=',max:' +comp.max;" & vbCrLf
      str += "  tmp+=',gain:'+comp.gain;" & vbCrLf
      str += "  tmp+=',pwmi:'+comp.pwmi;" & vbCrLf
      str += "  tmp+=',tn:'  +comp.tn;" & vbCrLf
      str += "  tmp+=',counter:'+comp.counter;" & vbCrLf
      str += "  tmp+=',on:'  +comp.on;" & vbCrLf
      str += "  tmp+=',off:' +comp.off;" & vbCrLf
      str += "  tmp+=',outport:'+comp.outport.value;" & vbCrLf
      str += "  tmp+=',mirror:'  +comp.mirror;" & vbCrLf
      str += "  tmp+=',enabled:' +comp.enabled;" & vbCrLf
      str += "  tmp+=',edgeUp:'  +comp.edgeUp;" & vbCrLf
      str += "  tmp+=',edgeDown:'+comp.edgeDown;" & vbCrLf
      ' Text fields are wrapped in single quotes and pass through placeUml. Numbers and booleans
      ' are written bare by string concatenation.
      str += "  tmp+=',Tcl:\''+TimeArray2String(comp.Tcl)+'\'';" & vbCrLf
      str += "  tmp+=',pinNetList:\''+pinNetList+'\'';" & vbCrLf
      str += "  tmp+=',message:\''+placeUml(comp.message)+'\'';" & vbCrLf
      str += "  tmp+='}';" & vbCrLf
      str += "  return tmp;" & vbCrLf
      str += "}" & vbCrLf


      str += "function wireToString(wire)" & vbCrLf
      str += "{ var sPin=wire.start.pin;" & vbCrLf
      str += "  var ePin=wire.end.pin;" & vbCrLf
      str += "  var sComp=getComp4Id(wire.start.comp);" & vbCrLf
      str += "  var eComp=getComp4Id(wire.end.comp);" & vbCrLf
      ' A negative pin index stands for the output. It is rewritten as the input count, matching
      ' pinNetList where the output follows the inputs. A wire from the output of component 3 with
      ' 2 inputs to pin 0 of component 8 gives '3;2|8;0'.
      str += "  if(sPin<0){sPin=sComp.inport.length;}" & vbCrLf
      str += "  if(ePin<0){ePin=eComp.inport.length;}" & vbCrLf
      str += "  var nodeStr=sComp.id+';'+sPin+'|'+eComp.id+';'+ePin;" & vbCrLf
      str += "  var tmp='Wire=';" & vbCrLf
      str += "  tmp+='{typ:'+wire.signalTyp;" & vbCrLf
      str += "  tmp+=',id:'+wire.id;" & vbCrLf
      ' Points use the 'x;y|' form from pointsToString.
      str += "  tmp+=',points:\''+pointsToString(wire.points)+'\'';" & vbCrLf
      str += "  tmp+=',nodes:\''+nodeStr+'\'';" & vbCrLf
      str += "  tmp+='}';" & vbCrLf
      str += "  return tmp;" & vbCrLf
      str += "}" & vbCrLf


      str += "function textStrToString(ts)" & vbCrLf
      str += "{ var tmp='String=';" & vbCrLf
      str += "  tmp+='{text:\''+placeUml(ts.text)+'\'';" & vbCrLf
      str += "  tmp+=',x:'+ts.x;" & vbCrLf
      str += "  tmp+=',y:'+ts.y;" & vbCrLf
      ' The font already carries its own double quotes from setPropertyString, inside the single
      ' quotes added here.
      str += "  tmp+=',font:\''+ts.font+'\'';" & vbCrLf
      str += "  tmp+=',fontSize:'+ts.fontSize;" & vbCrLf
      str += "  tmp+=',fontStyle:\''+ts.fontStyle+'\'';" & vbCrLf
      ' Commas inside a color value are replaced by '#', since this record uses commas between
      ' fields. A value like 'rgba(255,0,0,1)' becomes 'rgba(255#0#0#1)'.
      str += "  tmp+=',foreColor:\''+comma2Hash(ts.foreColor)+'\'';" & vbCrLf
      str += "  tmp+=',backColor:\''+comma2Hash(ts.backColor)+'\'';" & vbCrLf
      str += "  tmp+='}';" & vbCrLf
      str += "  return tmp;" & vbCrLf
      str += "}" & vbCrLf

      str += "function textBoxToString(tb)" & vbCrLf
      str += "{ var tmp='Box=';" & vbCrLf
      str += "  tmp+='{title:\''+placeUml(tb.title)+'\'';" & vbCrLf
      str += "  tmp+=',x:'+tb.x;" & vbCrLf
      str += "  tmp+=',y:'+tb.y;" & vbCrLf
      str += "  tmp+=',w:'+tb.w;" & vbCrLf
      str += "  tmp+=',h:'+tb.h;" & vbCrLf
      str += "  tmp+=',foreColor:\''+comma2Hash(tb.foreColor)+'\'';" & vbCrLf
      str += "  tmp+=',backColor:\''+comma2Hash(tb.backColor)+'\'';" & vbCrLf
      str += "  tmp+='}';" & vbCrLf
      str += "  return tmp;" & vbCrLf
      str += "}" & vbCrLf

      str += "function comma2Hash(s)" & vbCrLf
      ' The character class with the g flag replaces every comma, not just the first. A string
      ' without commas is returned unchanged.
      str += "{ s = s.replace(/[,]/g, '#');" & vbCrLf
      str += "  return s;" & vbCrLf
      str += "}" & vbCrLf


    Catch ex As Exception
      ' Errors while building the script are logged instead of thrown, and execution continues to
      ' return the partial string.
      storeException(ex, "")
    End Try
    Return str
  End Function

#End Region

End Module
