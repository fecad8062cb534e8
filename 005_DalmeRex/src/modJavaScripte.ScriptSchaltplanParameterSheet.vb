' Generates JavaScript source text for a browser view of the circuit-diagram editor.
' writeScriptSchaltplanParameter emits data declarations: one Sheet object per editor sheet,
' holding its components, wires, text strings and text boxes, plus flat lists of actuators,
' sensors, macros, window parameters and light parameters. writeScriptSchaltplanSheet emits a
' vertical tab strip that lists those sheets by name, switches the current sheet on click and
' renames it on double-click. The strip script calls Init() at once and reads Sheet.length, so the
' parameter script must already have run in the page.
Imports DalmeRex.modPublic
Imports System.Math
Imports DalmeRex.ModTools
Imports DalmeRex.modCL_Engine


Partial Module modJavaScripte
  Function writeScriptSchaltplanParameter() As String
    writeScriptSchaltplanParameter = ""
    Try
      ' All six arrays are declared before any assignment so the indexed writes below have a
      ' target; JavaScript arrays grow on assignment, so no sizes are needed.
      writeScriptSchaltplanParameter = "var Sheet=new Array();" & vbCrLf
      writeScriptSchaltplanParameter &= "var Aktor=new Array();" & vbCrLf
      writeScriptSchaltplanParameter &= "var Sensor=new Array();" & vbCrLf
      writeScriptSchaltplanParameter &= "var Macro=new Array();" & vbCrLf
      writeScriptSchaltplanParameter &= "var FensterPar=new Array();" & vbCrLf
      writeScriptSchaltplanParameter &= "var LichtPar=new Array();" & vbCrLf
      writeScriptSchaltplanParameter &= vbCrLf

      Dim Schaltplan As csSchaltplanEditor = public_frmSchaltplan.csSchaltplanEditor
      For sheet As Integer = 0 To Schaltplan.Sheets.Count - 1
        ' Each sheet object starts with empty Component, Wire, TextString and TextBox arrays, and
        ' the loops that follow fill them by index. It must therefore be written before them. The
        ' name goes through jsStringContent because it is placed inside single quotes.
        writeScriptSchaltplanParameter &= "Sheet[" & sheet & "]={name:'" & jsStringContent(Schaltplan.Sheets(sheet).Name) & "',x:" & Schaltplan.Sheets(sheet).Origin.X.ToString & ",y:" & Schaltplan.Sheets(sheet).Origin.Y.ToString & ",z:" & Single2String(Schaltplan.Sheets(sheet).Zoom) & ",Component:new Array(),Wire:new Array(),TextString:new Array(),TextBox:new Array()};" & vbCrLf
        ' The editor returns one finished JavaScript expression per element, which is appended
        ' verbatim. The JavaScript index equals the position in the returned list.
        Dim components As List(Of String) = Schaltplan.getCompHTMLstring(sheet)
        For i As Integer = 0 To components.Count - 1
          writeScriptSchaltplanParameter &= "Sheet[" & sheet & "].Component[" & i.ToString & "]=" & components(i) & vbCrLf
        Next
        Dim wires As List(Of String) = Schaltplan.getWireHTMLstring(sheet)
        For i As Integer = 0 To wires.Count - 1
          writeScriptSchaltplanParameter &= "Sheet[" & sheet & "].Wire[" & i.ToString & "]=" & wires(i) & vbCrLf
        Next
        Dim texts As List(Of String) = Schaltplan.getStringHTMLstring(sheet)
        For i As Integer = 0 To texts.Count - 1
          writeScriptSchaltplanParameter &= "Sheet[" & sheet & "].TextString[" & i.ToString & "]=" & texts(i) & vbCrLf
        Next
        Dim textboxes As List(Of String) = Schaltplan.getTextBoxHTMLstring(sheet)
        For i As Integer = 0 To textboxes.Count - 1
          writeScriptSchaltplanParameter &= "Sheet[" & sheet & "].TextBox[" & i.ToString & "]=" & textboxes(i) & vbCrLf
        Next
      Next
      ' A single JavaScript counter c numbers the entries, so indices run on across controllers.
      ' For example, controllers with 3 and 2 actuators give Aktor[0] to Aktor[4]. c is reset to 0
      ' before each new list.
      writeScriptSchaltplanParameter &= vbCrLf & "var c=0;" & vbCrLf
      For Each stm As clSMController In SMController
        For Each akt As clDalmeRex_Aktor In stm.Aktor
          ' typ holds the text form of Funktion, so actuators and sensors carry the same {name,
          ' typ} shape as macros.
          writeScriptSchaltplanParameter &= "Aktor[c++]={name:'" & jsStringContent(akt.Name) & "',typ:'" & akt.Funktion.ToString & "'};" & vbCrLf
        Next
      Next
      writeScriptSchaltplanParameter &= vbCrLf & "c=0;" & vbCrLf
      For Each stm As clSMController In SMController
        For Each sensor As clDalmeRex_Sensor In stm.Sensor
          writeScriptSchaltplanParameter &= "Sensor[c++]={name:'" & jsStringContent(sensor.Name) & "',typ:'" & sensor.Funktion.ToString & "'};" & vbCrLf
        Next
      Next
      writeScriptSchaltplanParameter &= vbCrLf & "c=0;" & vbCrLf
      For i As Integer = 0 To mm_MacroList.Count - 1
        Dim macro As String = mm_MacroList(i)
        ' Macros have no function value, so typ is the fixed string 'Macro'.
        writeScriptSchaltplanParameter &= "Macro[c++]={name:'" & jsStringContent(macro) & "',typ:'Macro'};" & vbCrLf
      Next

      writeScriptSchaltplanParameter &= vbCrLf
      For i As Integer = 0 To FensterPar.Count - 1
        Dim p As clFensterParameter = FensterPar.Item(i)
        ' VB renders Booleans as True/False, and ToLower turns them into JavaScript literals.
        ' isWinkel is derived rather than stored: it is true only when Sys.AngleTime is above
        ' zero.
        writeScriptSchaltplanParameter &= "FensterPar[" & i.ToString & "] = {Name:'" & jsStringContent(p.Name) & "',Sensor:'" & jsStringContent(p.Sensor) & "',CurPo:" & p.CurPos & ",CurWi:" & p.CurAngle & ",isKontakt:" & p.isSensor.ToString.ToLower & ",isMotor:" & p.isMotor.ToString.ToLower & ",isWinkel:" & (p.Sys.AngleTime > 0.0F).ToString.ToLower & ",Closed:" & p.Closed.ToString.ToLower & "}" & vbCrLf
      Next
      writeScriptSchaltplanParameter &= vbCrLf
      For i As Integer = 0 To LichtPar.Count - 1
        Dim p As clLichtParameter = LichtPar.Item(i)
        ' isL is true unless Power.Sensor is the placeholder "---". Lw is formatted with one
        ' decimal and a trailing W, so a Wert of 12.34 becomes '12.3W'.
        writeScriptSchaltplanParameter &= "LichtPar[" & i.ToString & "] = {Name:'" & jsStringContent(p.Name) & "',Aktor:'" & jsStringContent(p.Aktor) & "',LiOn:" & p.OnOff.ToString.ToLower & ",Typ:'" & p.LightTyp.ToString & "',isL:" & (p.Power.Sensor <> "---").ToString.ToLower & ",Lw:'" & Format(p.Power.Wert, "0.0W") & "'}" & vbCrLf
      Next
    Catch ex As Exception
      ' Nothing is reset here, so after a failure the caller receives the script text built so
      ' far.
      storeException(ex, "")
    End Try
  End Function
  Function writeScriptSchaltplanSheet() As String
    writeScriptSchaltplanSheet = ""
    Try
      ' Init() is called before its declaration. This works because JavaScript hoists function
      ' declarations. Init wires the mouse handlers and draws the strip once, which also fills
      ' SheetLabPos.
      writeScriptSchaltplanSheet = "var SheetLabPos=new Array();" & vbCrLf &
                                   "Init();" & vbCrLf &
                                   "function Init()" & vbCrLf &
                                   "{ SheetStripCtx.font='12px Arial';" & vbCrLf &
                                   "  SheetStrip.onclick=SheetStripClick;" & vbCrLf &
                                   "  SheetStrip.ondblclick=SheetStripDblClick;" & vbCrLf &
                                   "  SheetStrip.onselectstart=function(){return false;};" & vbCrLf &
                                   "  DrawSheetStrip();" & vbCrLf &
                                   "}" & vbCrLf
      ' The click handler tests against unrotated strip coordinates, using the label boundaries
      ' that DrawSheetStrip stored as negative offsets. Sheet i spans y from -SheetLabPos[i] to
      ' -SheetLabPos[i+1]. With labels 40 and 60 pixels wide, sheet 0 covers y 0 to 52 and sheet 1
      ' covers 52 to 124, so a click at y 60 selects sheet 1. The hit sheet's stored zoom and
      ' origin become current, and the Old copies are set equal to them.
      writeScriptSchaltplanSheet &= "function SheetStripClick(e)" & vbCrLf &
                                    "{ e.preventDefault();" & vbCrLf &
                                    "  var mousePos=getMousePos(SheetStrip,e);" & vbCrLf &
                                    "  for(var i=0;i<Sheet.length;i++)" & vbCrLf &
                                    "    { var txt=Sheet[i].name;" & vbCrLf &
                                    "      SheetStripCtx.beginPath();" & vbCrLf &
                                    "      var h=SheetLabPos[i]-SheetLabPos[i+1];" & vbCrLf &
                                    "      SheetStripCtx.rect(0,-SheetLabPos[i],SheetStrip.width,h);" & vbCrLf &
                                    "      if(SheetStripCtx.isPointInPath(mousePos.x,mousePos.y))" & vbCrLf &
                                    "        {curSheet=i;" & vbCrLf &
                                    "         Zoom=Sheet[curSheet].z;" & vbCrLf &
                                    "         ZoomOld=Zoom;" & vbCrLf &
                                    "         Origin.x=Sheet[curSheet].x;" & vbCrLf &
                                    "         Origin.y=Sheet[curSheet].y;" & vbCrLf &
                                    "         OriginOld.x=Origin.x;" & vbCrLf &
                                    "         OriginOld.y=Origin.y;" & vbCrLf &
                                    "         break;" & vbCrLf &
                                    "        }" & vbCrLf &
                                    "    }" & vbCrLf &
                                    "  DrawSheetStrip();" & vbCrLf &
                                    "  DrawSheet();" & vbCrLf &
                                    "}" & vbCrLf
      ' Renames only the current sheet, and only in the JavaScript Sheet object. A cancelled
      ' prompt returns null and an unchanged name is ignored; in both cases no redraw happens.
      writeScriptSchaltplanSheet &= "function SheetStripDblClick(e)" & vbCrLf &
                                    "{ e.preventDefault();" & vbCrLf &
                                    "  var oldName=Sheet[curSheet].name;" & vbCrLf &
                                    "  var newName = prompt('Neuer Name für Schaltplanseite:', oldName);" & vbCrLf &
                                    "  if(newName!=null && newName!=oldName)" & vbCrLf &
                                    "    {Sheet[curSheet].name=newName;" & vbCrLf &
                                    "     DrawSheetStrip();}" & vbCrLf &
                                    "}" & vbCrLf
      ' The first loop measures each name plus 12 pixels of padding and stores the running total
      ' negated in SheetLabPos[i+1], with SheetLabPos[0] at 0. The context is then rotated by -90
      ' degrees, which maps a rotated x of -p to a canvas y of p, so the negative offsets lay the
      ' tabs downward. Each tab rectangle reaches 3 pixels past its start. The current sheet is
      ' drawn silver with white text and the others gray with black text. restore() undoes the
      ' rotation so the click test works in plain coordinates.
      writeScriptSchaltplanSheet &= "function DrawSheetStrip()" & vbCrLf &
                                    "{ SheetStripCtx.clearRect(0,0,SheetStrip.width,SheetStrip.height);" & vbCrLf &
                                    "  SheetStripCtx.shadowBlur=1;" & vbCrLf &
                                    "  SheetStripCtx.shadowOffsetX=1;" & vbCrLf &
                                    "  SheetStripCtx.shadowOffsetY=1;" & vbCrLf &
                                    "  SheetStripCtx.textBaseline='top';" & vbCrLf &
                                    "  SheetStripCtx.textAlign='left';" & vbCrLf &
                                    "  var pos=0;" & vbCrLf &
                                    "  SheetLabPos[0]=0;" & vbCrLf &
                                    "  for(var i=0;i<Sheet.length;i++)" & vbCrLf &
                                    "    { var txt=Sheet[i].name;" & vbCrLf &
                                    "      pos+=SheetStripCtx.measureText(txt).width+12;" & vbCrLf &
                                    "      SheetLabPos[i+1]=-pos;" & vbCrLf &
                                    "    } " & vbCrLf &
                                    "  var btnWidth=SheetStrip.width-4;" & vbCrLf &
                                    "  var txtposX=SheetStrip.width/2-5;" & vbCrLf &
                                    "  SheetStripCtx.save();" & vbCrLf &
                                    "  SheetStripCtx.rotate(-Math.PI/2);" & vbCrLf &
                                    "  for(var i=0;i<Sheet.length;i++)" & vbCrLf &
                                    "     {var txt=Sheet[i].name;" & vbCrLf &
                                    "      SheetStripCtx.beginPath();" & vbCrLf &
                                    "      SheetStripCtx.fillStyle=(curSheet==i?'silver':'gray');" & vbCrLf &
                                    "      SheetStripCtx.shadowColor='black';" & vbCrLf &
                                    "      SheetStripCtx.rect(SheetLabPos[i]-3,1,SheetLabPos[i+1]-SheetLabPos[i]+3,btnWidth);" & vbCrLf &
                                    "      SheetStripCtx.fill();" & vbCrLf &
                                    "      SheetStripCtx.beginPath();" & vbCrLf &
                                    "      SheetStripCtx.fillStyle=(curSheet==i?'white':'black');" & vbCrLf &
                                    "      SheetStripCtx.shadowColor='transparent';" & vbCrLf &
                                    "      SheetStripCtx.fillText(txt,SheetLabPos[i+1]+5,txtposX);" & vbCrLf &
                                    "     }" & vbCrLf &
                                    "  SheetStripCtx.restore();" & vbCrLf &
                                    "}" & vbCrLf
    Catch ex As Exception
      ' As in writeScriptSchaltplanParameter, the text built before a failure is still returned.
      storeException(ex, "")
    End Try
  End Function

End Module
