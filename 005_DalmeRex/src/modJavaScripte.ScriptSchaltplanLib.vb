' Builds, as one string, the JavaScript for a scrollable library strip drawn on the canvas with id
' LibStrip, from which circuit components can be picked. The script first defines template objects
' for every component type plus one text box and one text string. Init then stacks them vertically
' and wires the mouse, touch and wheel handlers. Those handlers change the scroll offset LibTop,
' clamp it with setStripLimits and repaint through DrawLibStrip. Hover tests mark the entry under
' the pointer, show its info text in InfoTxt and record its id in LibActivId. The script calls
' page functions such as updateGraphics, DrawComp, getMousePos and isMobil.
Option Strict Off
Option Explicit On

Partial Module modJavaScripte
    ''' <summary>
    ''' Returns the script text; nothing is executed on the server side, the browser runs the
    ''' returned source.
    ''' </summary>
    Friend Function writeScriptSchaltplanLib() As String
        ' Starts empty so that a failure before the first assignment makes the function return an
        ' empty string.
        Dim result As String = ""
        Try
            ' Each LibComp entry is a template: typ selects the behaviour and drawing, inport is
            ' only a count of inputs that Init later replaces with an array, and outValue is the
            ' initial output value ('Nicht' starts at 1, all others at 0). The order of the
            ' entries is the top-to-bottom order in the strip. Doubled quotes inside the VB
            ' literal become a single double quote in the script, which is harmless inside the
            ' single-quoted info text. LibTextBox and LibTextString are the two documentation
            ' templates appended after the components.
            result = "var LibComp=new Array()," &
                "cnt=0;" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Taster',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Taster: Startknopf für manuelle Bedienung.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Wert',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Eingabewert: Festwert für z.B. Schwellwertschalter oder OP.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Sensor',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Analoger Eingang: Sonne, Temperatur...'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Kontakt',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Digitaler Eingang: Taster, Schalter, Kontakt, Aktor, Fernbedienung...'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Zeit',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Zeitmodul: Ausgang ist zur eingestellten Zeit (roter Bereich) aktiv.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Signal_In',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'SignalPort: Empfängt Signale blattübergreifend von gleichnamigen Signalports.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Und',inport:2,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Und-Gatter: Ausgang ist aktiv wenn alle Eingänge aktiv sind.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Oder',inport:2,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Oder-Gatter: Ausgang ist aktiv wenn ein oder mehrere Eingänge aktiv sind.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'XOder',inport:2,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Exklusiv Oder: Ausgang ist aktiv wenn genau ein Eingang aktiv ist.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Addier',inport:2,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Analoger Addierer: Eingangssignale werden addiert und analog ausgegeben.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'DIF',inport:2,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Vergleicher: Ausgang ist aktiv wenn Eingang A positiver als Eingang B ist.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'OP',inport:2,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Analoger Verstärker: Differenz zwischen den Eingängen wird mit dem Verstärkungsfaktor am Ausgang multipliziert.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Zähler',inport:3,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Zähler: Ausgang wird nach erreichen der eingestellten Takte aktiv. R-Eingang setzt Zähler zurück.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'ZeitZähler',inport:2,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Betriebsstundenzähler: Wenn Eingang S aktiv ist, werden die Sekunden gezählt. Eingang R setzt Zähler zurück.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'ZeitZählerAna',inport:2,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Zeitzähler: Wenn Eingang S aktiv ist, werden die Sekunden gezählt und analog ausgegeben. Eingang R setzt Zähler zurück.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'AnaZähler',inport:3,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Analog Zähler: Ausgang gibt den Zählerstand aus, zählt bis eingestelltem Maximum. R-Eingang setzt Zähler zurück.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'AnaSwitch',inport:3,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Analoger Schalter: Je nach Zustand von Eingang(S) wird Eingang(A) oder Eingang(B) zum Ausgang durchgeschaltet.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'AnaControl',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Analoger Überwacher: Ausgang ist aktiv solange der Eingang innerhalb der eingestellten Min/Max Werte liegt.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Merker',inport:2,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Merker: Die Wertigkeit des zuletzt aktivierten Eingang wird am Ausgang ausgegeben.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Multiplexer',inport:2,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Multiplexer: Die Wertigkeit der aktivierten Eingänge wird am Ausgang zusammengefasst.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Flip',inport:2,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Flip-Flop: Eingang S aktiviert den Ausgang, Eingang R deaktiviert den Ausgang.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'TFlip',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Toggel Flip-Flop: Ausgang wechselt Zustand mit jedem Tastendruck am Eingang (Eltako)'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Nicht',inport:1,outValue:1,mirror:false,aktor:'',sensor:'',message:'',info:'Digitaler Invertierer: Ausgang wird dem Eingang Invertiert.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'FS',inport:2,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Flanken Schalter: Ausgang wird aktiv, wenn der Eingang von 0 zu 1 wechselt und der Schalter ""steigende Flanke"" gesetzt ist, und umgekehrt.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Neg',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Analoger Invertierer: Analoge Eingangssignale werden negiert ausgegeben.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Verz',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Verzögerung: aktiver Eingang wird je nach Einstellung verzögert am Ausgang aktivert bzw. deaktiviert.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Impuls',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'ImpulsGeber: Bei aktivem Eingang werden nach eingestellter Zeit Impulse ausgegeben.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'PulsWeitenModulator',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'PWM: Analoger Eingang (0..1) erzeugt PWM-Ausgangssignal nach eingestelltem PWM-Intervall.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'P_Regler',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'P-Regler: Ausgang entspricht dem Produkt aus Eingang und Verstärkung (Gain).'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'I_Regler',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'I-Regler: Differenz zwischen Eingang und Ausgang wird dem Ausgang schrittweise angeglichen, nach eingestellter Zeit(Tn) ist Eingang und Ausgang gleich.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'D_Regler',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'D-Regler: Ausgang entspricht der Differenz der letzen beiden Eingangswerten die zeitlich (Tn) gespeichert werden.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'SMT',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Schmitt-Trigger: Beim überschreiten des 1.Schwellwerts wird Ausgang gesetzt, beim unterschreiten des 2.Schwellwerts wird Ausgang zurück gesetzt.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Aktor',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Digitaler Aktor: Licht, Ventil, Steckdose...'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Motor',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Motor: Einstellbare Position von 0..100 möglich.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Macro',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Macro: Ausführen eines in Multimedia erstellten Macros.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Meldung',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Meldung: Anzeigen einer Nachricht.'}" & vbCrLf &
                "LibComp[cnt++]={x:0,y:0,typ:'Signal_Out',inport:1,outValue:0,mirror:false,aktor:'',sensor:'',message:'',info:'Signalport: Leitet Signale blattübergreifend an gleichnamige Ports weiter.'}" & vbCrLf &
                "LibTextBox={title:'Box',x:0,y:0,w:90,h:60,foreColor:'rgba(128,0,0,1.00)',backColor:'rgba(0,255,0,0.18)',info:'Dokumentation: Schaltungsbereiche graphisch zusammenfassen.'}" & vbCrLf &
                "LibTextString={text:'Text',x:10,y:0,font:'Arial',fontSize:30,fontStyle:'bold',foreColor:'rgba(0,0,0,1.00)',backColor:'rgba(255,255,255,0.55)',info:'Dokumentation.'}" & vbCrLf

            ' Scroll and hover state shared by all handlers below. LibStrip must already exist in
            ' the page when the script runs, or getContext fails. LibTop is the scroll offset (0
            ' or negative), LibBottom is the running layout height starting with a top margin of
            ' 2, and LibZoom scales drawing and mouse y coordinates.
            result &= "var LibStrip=document.getElementById('LibStrip');" & vbCrLf &
                      "var LibCtx=LibStrip.getContext('2d');" & vbCrLf &
                      "var LibTop=0,LibBottom=2;" & vbCrLf &
                      "var LibTopOld=0;" & vbCrLf &
                      "var DragDrop=false;" & vbCrLf &
                      "var LibZoom=0.8;" & vbCrLf &
                      "var LibMouseDownPos={x:0,y:0};" & vbCrLf &
                      "var LibMouseMovePos={x:0,y:0};" & vbCrLf &
                      "var LibActivId=-1;" & vbCrLf

            ' Init is called before its declaration, which works because JavaScript hoists
            ' function declarations within the same script. Layout example: if createInportArray
            ' returns a one-entry array for 'Taster', its slot is 1*40+10=50 units high, so the
            ' next entry starts at y=52. yOld keeps the unscrolled position, while y is recomputed
            ' from it on every draw. The listed types get an outport with signalTyp 1, and all
            ' others keep 0. The results of updateGraphics and setCompDefaultPar are assigned
            ' back, so they may replace the object. The text box takes a 75-unit slot for its
            ' 60-unit height and the text string a 35-unit slot.
            result &= "Init();" & vbCrLf &
                      "function Init()" & vbCrLf &
                      "{ for(var i=0;i<LibComp.length;i++)" & vbCrLf &
                      "     {LibComp[i].inport=createInportArray(LibComp[i].typ,LibComp[i].inport);" & vbCrLf &
                      "      LibComp[i].outport={x:0,y:0,value:LibComp[i].outValue,name:'',signalTyp:0};" & vbCrLf &
                      "      switch(LibComp[i].typ)" & vbCrLf &
                      "         {case 'Wert':" & vbCrLf &
                      "          case 'Sensor':" & vbCrLf &
                      "          case 'Addier':" & vbCrLf &
                      "          case 'OP':" & vbCrLf &
                      "          case 'ZeitZählerAna':" & vbCrLf &
                      "          case 'AnaZähler':" & vbCrLf &
                      "          case 'AnaSwitch':" & vbCrLf &
                      "          case 'Merker':" & vbCrLf &
                      "          case 'Multiplexer':" & vbCrLf &
                      "          case 'Neg':" & vbCrLf &
                      "          case 'P_Regler':" & vbCrLf &
                      "          case 'I_Regler':" & vbCrLf &
                      "          case 'D_Regler':" & vbCrLf &
                      "             LibComp[i].outport.signalTyp=1;break;" & vbCrLf &
                      "         }" & vbCrLf &
                      "      LibComp[i].yOld=LibBottom;" & vbCrLf &
                      "      LibComp[i].y=LibBottom;" & vbCrLf &
                      "      LibComp[i].enabled=true;" & vbCrLf &
                      "      LibBottom+=LibComp[i].inport.length*40+10;" & vbCrLf &
                      "      LibComp[i]=updateGraphics(LibComp[i]);" & vbCrLf &
                      "      LibComp[i]=setCompDefaultPar(0,LibComp[i]);" & vbCrLf &
                      "     }" & vbCrLf &
                      "  LibTextBox.y=LibBottom;" & vbCrLf &
                      "  LibTextBox.yOld=LibBottom;" & vbCrLf &
                      "  LibBottom+=75;" & vbCrLf &
                      "  LibTextString.y=LibBottom;" & vbCrLf &
                      "  LibTextString.yOld=LibBottom;" & vbCrLf &
                      "  LibBottom+=35;" & vbCrLf &
                      "  LibStrip.addEventListener('touchstart',LibStripMouseDown,false);" & vbCrLf &
                      "  LibStrip.addEventListener('touchmove',LibStripMouseMove,false);" & vbCrLf &
                      "  LibStrip.addEventListener('touchend',LibStripMouseUp,false);" & vbCrLf &
                      "  LibStrip.onmouseup=LibStripMouseUp;" & vbCrLf &
                      "  LibStrip.onmousedown=LibStripMouseDown;" & vbCrLf &
                      "  LibStrip.onmousemove=LibStripMouseMove;" & vbCrLf &
                      "  LibStrip.onselectstart=function(){return false;};" & vbCrLf &
                      "  LibStrip.onmouseleave=LibStripMouseLeave;" & vbCrLf &
                      "  LibStrip.onwheel=LibStripOnWheel;" & vbCrLf &
                      "  DrawLibStrip();" & vbCrLf &
                      "}" & vbCrLf

            ' When the pointer leaves the strip, its focus and info text are cleared. Selection is
            ' reset on the components only, not on the text box or text string, then the strip is
            ' repainted and keyboard focus moves to SheetCanvas.
            result &= "function LibStripMouseLeave(e)" & vbCrLf &
                      "{ LibStrip.blur();" & vbCrLf &
                      "  InfoTxt.innerHTML='';" & vbCrLf &
                      "  for(var i=0;i<LibComp.length;i++)" & vbCrLf &
                      vbTab & "   {LibComp[i].selected=false;}" & vbCrLf &
                      "  DrawLibStrip();" & vbCrLf &
                      "  SheetCanvas.focus();" & vbCrLf &
                      "}" & vbCrLf

            ' Ends a drag by clearing DragDrop; the scroll offset already reached in LibTop stays
            ' as it is.
            result &= "function LibStripMouseUp(e)" & vbCrLf &
                      "{ DragDrop=false;" & vbCrLf &
                      "}" & vbCrLf

            ' Remembers the press position and the current LibTop, so that a later move can scroll
            ' relative to where the drag began. preventDefault suppresses the browser's own
            ' reaction to the press, such as selection or touch scrolling. e.buttons==1 means only
            ' the primary button is down; on mobile devices a touch always counts.
            result &= "function LibStripMouseDown(e)" & vbCrLf &
                      "{ LibMouseDownPos=getMousePos(LibStrip,e);" & vbCrLf &
                      "  e.preventDefault();" & vbCrLf &
                      "  LibTopOld=LibTop;" & vbCrLf &
                      "  if(e.buttons==1 || isMobil()) {DragDrop=true;}" & vbCrLf &
                      "}" & vbCrLf

            ' While dragging, the vertical distance from the press point is divided by LibZoom to
            ' convert screen pixels into strip units. Example: dragging 40 px down at zoom 0.8
            ' gives LibTopOld+50, truncated by parseInt and then shifted by half a unit, before
            ' clamping. On mobile, moving the finger past the strip's left edge (x<0) calls
            ' SheetCanvasMouseEnter. Every move then runs the hover test on each component and on
            ' both text templates, with ids -2 and -3 for the text box and text string.
            result &= "function LibStripMouseMove(e)" & vbCrLf &
                      "{ LibMouseMovePos=getMousePos(LibStrip,e);" & vbCrLf &
                      "  if(isMobil()){e.preventDefault();}" & vbCrLf &
                      "  if(e.buttons==1 || isMobil())" & vbCrLf &
                      "    {LibTop=parseInt(LibTopOld+(LibMouseMovePos.y-LibMouseDownPos.y)/LibZoom)-0.5;" & vbCrLf &
                      "     setStripLimits();" & vbCrLf &
                      "     DrawLibStrip();" & vbCrLf &
                      "     if(isMobil() && LibMouseMovePos.x<0)" & vbCrLf &
                      "       {SheetCanvasMouseEnter();" & vbCrLf &
                      "       }" & vbCrLf &
                      "    }" & vbCrLf &
                      "  var redraw=false;" & vbCrLf &
                      "  for(var i=0;i<LibComp.length;i++)" & vbCrLf &
                      "     {redraw=isLibCompMousePos(LibComp[i],i,LibComp[i].inport.length*40);}" & vbCrLf &
                      "  redraw=isLibCompMousePos(LibTextBox,-2,LibTextBox.h);" & vbCrLf &
                      "  redraw=isLibCompMousePos(LibTextString,-3,30);" & vbCrLf &
                      "  if(redraw) {DrawLibStrip();}" & vbCrLf &
                      "}" & vbCrLf

            ' The wheel scrolls by half the deltaY, scaled by deltaMode (0 for pixels, 1 for
            ' lines, 2 for pages) through the factor deltaMode*25+1. Example: deltaY=100 in pixel
            ' mode gives d=50, so LibTop drops by 50 and the content moves up. Three lines in line
            ' mode give parseInt(3*26/2)=39. preventDefault keeps the page itself from scrolling.
            result &= "function LibStripOnWheel(e)" & vbCrLf &
                      "{ e.preventDefault();" & vbCrLf &
                      "  var d=parseInt(e.deltaY * (e.deltaMode*25+1)/2);" & vbCrLf &
                      "  LibTop+=-d;" & vbCrLf &
                      "  setStripLimits();" & vbCrLf &
                      "  DrawLibStrip();" & vbCrLf &
                      "}" & vbCrLf

            ' Hit test for one strip entry: a rectangle inset 5 units from both sides, starting at
            ' the entry's scrolled y and h units high. Only the mouse y is divided by LibZoom to
            ' bring it into strip units. On a hit, the id is stored in LibActivId. An id is set
            ' only on a hit, so it keeps the last hovered entry after the pointer moves onto empty
            ' space. When the selected state changes to true, the entry's info text is shown in
            ' InfoTxt.
            result &= "function isLibCompMousePos(obj,id,h)" & vbCrLf &
                      "{ LibCtx.beginPath();" & vbCrLf &
                      "  LibCtx.rect(5,obj.y,LibStrip.width-10,h);" & vbCrLf &
                      "  var b=LibCtx.isPointInPath(LibMouseMovePos.x,LibMouseMovePos.y/LibZoom);" & vbCrLf &
                      "  if(b) {LibActivId=id;}" & vbCrLf &
                      "  if(b!=obj.selected) " & vbCrLf &
                      "    {obj.selected=b;" & vbCrLf &
                      "     if(b) {InfoTxt.innerHTML=obj.info;}" & vbCrLf &
                      "     return true;" & vbCrLf &
                      "    }" & vbCrLf &
                      "  return true;" & vbCrLf &
                      "}" & vbCrLf

            ' Clears the canvas and redraws every entry at yOld+LibTop, so the scroll offset is
            ' applied here and not stored in the layout. Each drawing is offset by x=10 and scaled
            ' by LibZoom. updateGraphics is called before drawing so that graphics follow the new
            ' y position.
            result &= "function DrawLibStrip()" & vbCrLf &
                      "{ LibCtx.clearRect(0,0,LibStrip.width,LibStrip.height);" & vbCrLf &
                      "  for(var i=0;i<LibComp.length;i++)" & vbCrLf &
                      vbTab & "{LibComp[i].y=LibComp[i].yOld+LibTop;" & vbCrLf &
                      "     updateGraphics(LibComp[i]);" & vbCrLf &
                      "     DrawComp(LibComp[i],LibCtx,LibZoom,{x:10,y:0});" & vbCrLf &
                      "    }" & vbCrLf &
                      "  LibTextBox.y=LibTextBox.yOld+LibTop;" & vbCrLf &
                      "  DrawTextBox(LibTextBox,LibCtx,LibZoom,{x:10,y:0});" & vbCrLf &
                      "  LibTextString.y=LibTextString.yOld+LibTop;" & vbCrLf &
                      "  DrawTextString(LibTextString,LibCtx,LibZoom,{x:10,y:0});" & vbCrLf &
                      "}" & vbCrLf

            ' Clamps LibTop between 0 (top of the list visible) and the negative value at which
            ' the last entry reaches the bottom edge. Example: LibBottom=1800, canvas height 600,
            ' zoom 0.8 gives a visible height of 750 units and a lower limit of -1050. The second
            ' check runs last, so when the content is shorter than the visible height its positive
            ' bound wins and LibTop ends above 0.
            result &= "function setStripLimits()" & vbCrLf &
                      "{ if(LibTop>0) {LibTop=0;}" & vbCrLf &
                      "  if(LibTop<-LibBottom+LibStrip.height/LibZoom){LibTop=parseInt(-LibBottom+LibStrip.height/LibZoom);}" & vbCrLf &
                      "}" & vbCrLf
        Catch ex As Exception
            ' The exception is recorded with an empty context text, and execution continues to the
            ' return with whatever script text had been built so far.
            storeException(ex, "")
        End Try

        ' The caller receives the complete script or, after an exception, the partial text
        ' assembled up to that point.
        Return result
    End Function

End Module
