' Generates JavaScript source as VB strings for embedding in the web front end.
' writeScriptAudioPlayer emits fixed audio-control functions. Each function either sends a command
' name to the server through readfile or drives the page's AudioPlayer element directly, depending
' on playAtHome. writeScriptHausParameter turns current house state into global JS arrays and
' objects: automation switches, slider ranges, editor graphic objects, diagram series and
' properties, and one parameter object per room, window and light. Both functions declare a global
' SliderAttrib array, so on the same page the later one replaces the earlier. Both return whatever
' text was built before any exception.
Imports System.Xml.Serialization
Imports Newtonsoft.Json
Imports Microsoft.VisualBasic.ApplicationServices

Partial Module modJavaScripte


    ''' <summary>
    ''' Returns a script whose functions call each other by name. The control functions call mmPlay
    ''' or readfile, the timeupdate and ended handlers call setAudioSliderPos and mmPlay, and the
    ''' volume and slider functions check playAtHome first. The page must supply readfile,
    ''' setSelectNode, setLimit, TvClick, selectedNode, mmData, SliderMoving, the default slider
    ''' widths and the AudioPlayer, AudioCover and AudioPlayerSlider elements.
    ''' </summary>
    Friend Function writeScriptAudioPlayer() As String
        Dim htmlString As String = ""
        Try
            ' mmTyp is fixed at 0, so every command and element id built from it ends in 0, for
            ' example 'mmPause_0' or the element 'mediaFileName0'.
            htmlString = "var mmTyp=" _
                     & "0" _
                     & ";" & vbCrLf

            ' Slider entry 0 starts with Max 100. AudioPlayerTimeupdate overwrites Max with the
            ' track length in whole seconds, so slider values are playback positions in seconds.
            htmlString &= "var SliderAttrib = new Array();" & vbCrLf &
                      "SliderAttrib[0] = {Name:'AudioPlayerSlider',Ext:'',Min:0,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "addSliderEvents('audioplayer');" & vbCrLf
            ' playAtHome as emitted returns true, so every control function takes its readfile
            ' branch. The local AudioPlayer branches only run if this function returns false.
            ' mediaPlay passes that flag straight into mmPlay.
            htmlString &= "function playAtHome() {return true;}" & vbCrLf &
                      "function mediaPlay()" & vbCrLf &
                      "{mmPlay(playAtHome());}" & vbCrLf
            ' On the server side pause is a single command. Locally it is a toggle, because the
            ' audio element has separate play and pause calls and no pause-toggle of its own.
            htmlString &= "function mediaPause()" & vbCrLf &
                      "{if(playAtHome())" & vbCrLf &
                      "   {readfile('mmPause_'+mmTyp,0,0);}" & vbCrLf &
                      " else" & vbCrLf &
                      "   {if(AudioPlayer.paused)" & vbCrLf &
                      "      {AudioPlayer.play();}" & vbCrLf &
                      "    else" & vbCrLf &
                      "      {AudioPlayer.pause();}" & vbCrLf &
                      "   }" & vbCrLf &
                      "}" & vbCrLf
            ' Local stop pauses and empties src so the track is unloaded. The displayed file name
            ' is cleared in both branches.
            htmlString &= "function mediaStop()" & vbCrLf &
                      "{if(playAtHome())" & vbCrLf &
                      "   {readfile('mmStop_'+mmTyp,0,0);}" & vbCrLf &
                      " else" & vbCrLf &
                      "   {AudioPlayer.pause();AudioPlayer.src='';}" & vbCrLf &
                      " var elem=document.getElementById('mediaFileName'+mmTyp);" & vbCrLf &
                      " elem.innerHTML='';" & vbCrLf &
                      "}" & vbCrLf
            ' Prev and next move the tree selection by -1 or +1 and then play locally with
            ' mmPlay(false). On the server path the server does its own stepping from the
            ' 'mmPrev_0' or 'mmNext_0' command.
            htmlString &= "function mediaPrev()" & vbCrLf &
                      "{if(playAtHome())" & vbCrLf &
                      "   {readfile('mmPrev_'+mmTyp,0,0);}" & vbCrLf &
                      " else" & vbCrLf &
                      "   {setSelectNode(-1);mmPlay(false);}" & vbCrLf &
                      "}" & vbCrLf
            htmlString &= "function mediaNext()" & vbCrLf &
                      "{if(playAtHome())" & vbCrLf &
                      "   {readfile('mmNext_'+mmTyp,0,0);}" & vbCrLf &
                      " else" & vbCrLf &
                      "   {setSelectNode(1);mmPlay(false);}" & vbCrLf &
                      "}" & vbCrLf
            ' Resolves the selected tree node to an mmData entry and builds request names from
            ' that entry's ref. Example: mmTyp 0 and entry ref 7 give 'getMediaFile_0_7',
            ' 'getMediaCover_0_7' and the command 'mmPlay_0_7'. The server branch pauses the local
            ' player before sending the play command. The local branch loads the file and cover
            ' and then sends 'mmStop_0', so server and browser never play at the same time.
            htmlString &= "function mmPlay(atHome)" & vbCrLf &
                      "{ var ref=TvClick[selectedNode[mmTyp]].ref;" & vbCrLf &
                      "  var mediaFile='getMediaFile_'+mmTyp+'_'+mmData[mmTyp][ref].ref;" & vbCrLf &
                      "  var coverFile='getMediaCover_'+mmTyp+'_'+mmData[mmTyp][ref].ref;" & vbCrLf &
                      "  var elem=document.getElementById('mediaFileName'+mmTyp);" & vbCrLf &
                      "  elem.innerHTML=mmData[mmTyp][ref].name;" & vbCrLf &
                      "  if(atHome)" & vbCrLf &
                      "    {AudioPlayer.pause();" & vbCrLf &
                      "     var cmd='mmPlay_'+mmTyp+'_'+mmData[mmTyp][ref].ref;" & vbCrLf &
                      "     readfile(cmd,0,0);" & vbCrLf &
                      "    }" & vbCrLf &
                      "  else" & vbCrLf &
                      "    {AudioPlayer.src=mediaFile;" & vbCrLf &
                      "     AudioPlayer.play();" & vbCrLf &
                      "     AudioCover.src=coverFile;" & vbCrLf &
                      "     var cmd='mmStop_'+mmTyp;" & vbCrLf &
                      "     readfile(cmd,0,0);" & vbCrLf &
                       "    }" & vbCrLf &
                      "}" & vbCrLf
            ' Formats seconds as mm:ss with zero padding. Example: 125 gives min 2 and sec 5,
            ' which yields '02:05'. Minutes are not wrapped at 60, so 3725 gives '62:05'.
            htmlString &= "function sec2Time(s)" & vbCrLf &
                      "{ var min=parseInt(s/60);" & vbCrLf &
                      "  var sec=parseInt(s%60);" & vbCrLf &
                      "  min=(min<10)?'0'+min:min;" & vbCrLf &
                      "  sec=(sec<10)?'0'+sec:sec;" & vbCrLf &
                      "  return min+':'+sec;" & vbCrLf &
                      "}" & vbCrLf
            ' The slider value is a position in seconds. The server command hard-codes '_0_'
            ' instead of using mmTyp, for example 'mmSetPlayPos_0_42'. The null check skips calls
            ' that come without a slider object.
            htmlString &= "function SliderChangeEvent(SliderObj,SliderValue)" & vbCrLf &
                      "{ if(SliderObj!=null)" & vbCrLf &
                      "    {if(playAtHome())" & vbCrLf &
                      "       {readfile('mmSetPlayPos'+'_0_'+SliderValue,0,0);}" & vbCrLf &
                      "     else" & vbCrLf &
                      "       {AudioPlayer.currentTime=SliderValue;}" & vbCrLf &
                      "    }" & vbCrLf &
                      "}" & vbCrLf
            ' When a track ends locally, the next tree node is selected and played, which gives
            ' continuous playback through the list.
            htmlString &= "function AudioPlayerEnded()" & vbCrLf &
                      "{ setSelectNode(1);mmPlay(false);" & vbCrLf &
                      "}" & vbCrLf
            ' toFixed returns strings. Before metadata loads, duration is NaN and becomes the
            ' string 'NaN', which is replaced by 0 so the slider Max stays numeric. The thumb is
            ' not repositioned while the user drags it (SliderMoving), so it is not pulled away
            ' from under the pointer.
            htmlString &= "function AudioPlayerTimeupdate()" & vbCrLf &
                      "{ var mmTime=AudioPlayer.currentTime.toFixed(0);" & vbCrLf &
                      "  var mmLen=AudioPlayer.duration.toFixed(0);" & vbCrLf &
                      "  if(mmLen=='NaN') {mmLen=0;}" & vbCrLf &
                      "  SliderAttrib[0].Max=mmLen;" & vbCrLf &
                      "  if(!SliderMoving)" & vbCrLf &
                      "    {setAudioSliderPos(mmTime,mmLen);}" & vbCrLf &
                      "}" & vbCrLf
            ' Maps play time to a pixel offset across the free width of the parent. When an
            ' element is hidden and reports clientWidth 0, the default widths are used instead.
            ' Example: parent 300, thumb 40 gives range 300-40-12=248, and time 60 of 240 gives
            ' left 62px. With mmLen 0 the thumb stays at 0 and the division is skipped.
            htmlString &= "function setAudioSliderPos(mmTime,mmLen)" & vbCrLf &
                      "{ if(AudioPlayerSlider==null) {return false;}" & vbCrLf &
                      "  var sDivWidth=AudioPlayerSlider.parentNode.clientWidth; " & vbCrLf &
                      "  if(sDivWidth==0) {sDivWidth=defaultSliderDivWidth;}" & vbCrLf &
                      "  var sWidth=AudioPlayerSlider.clientWidth; " & vbCrLf &
                      "  if(sWidth==0) {sWidth=defaultSliderWidth;}" & vbCrLf &
                      "  var sRange=sDivWidth-sWidth-12;" & vbCrLf &
                      "  var objX=0;" & vbCrLf &
                      "  if(mmLen>0)" & vbCrLf &
                      "    {objX=parseInt(mmTime*sRange/mmLen);}" & vbCrLf &
                      "  AudioPlayerSlider.style.left=objX+'px';" & vbCrLf &
                      "  AudioPlayerSlider.innerHTML=sec2Time(mmTime);" & vbCrLf &
                      "  return false;" & vbCrLf &
                      "}" & vbCrLf
            ' The server path sends 'mmVolumeUp_0', 'mmVolumeDown_0' or 'mmVolumeMute_0'. Locally
            ' Up and Down change the volume by 0.1 and pass the result through setLimit with
            ' bounds 0 and 1. Mute only flips the muted flag and keeps the level. The label shows
            ' 'Stumm' while muted, otherwise the percentage, for example 0.7 gives 'Vol:70%'.
            htmlString &= "function mmVolume(dir)" & vbCrLf &
                      "{if(playAtHome())" & vbCrLf &
                      "   {readfile('mmVolume'+dir+'_0',0,0);}" & vbCrLf &
                      " else" & vbCrLf &
                      "   {var newVolume=AudioPlayer.volume;" & vbCrLf &
                      "    switch(dir)" & vbCrLf &
                      "       {case 'Up':" & vbCrLf &
                      "           newVolume+=0.1;" & vbCrLf &
                      "           break;" & vbCrLf &
                      "        case 'Mute':" & vbCrLf &
                      "           AudioPlayer.muted=!AudioPlayer.muted;" & vbCrLf &
                      "           break;" & vbCrLf &
                      "        case 'Down':" & vbCrLf &
                      "           newVolume-=0.1;" & vbCrLf &
                      "           break;" & vbCrLf &
                      "       }" & vbCrLf &
                      "    newVolume=setLimit(newVolume,0,1);" & vbCrLf &
                      "    var elem=document.getElementById('strVolume');" & vbCrLf &
                      "    if(elem!=null) {elem.innerHTML=(AudioPlayer.muted?'Stumm':'Vol:'+(newVolume*100).toFixed(0)+'%');}" & vbCrLf &
                      "    AudioPlayer.volume=newVolume;" & vbCrLf &
                      "   }" & vbCrLf &
                      "}" & vbCrLf

        Catch ex As Exception
            ' Any exception is handed to storeException and is not rethrown, so the caller
            ' receives the script text built up to the failing step.
            storeException(ex, "")
        End Try

        Return htmlString
    End Function

    ''' <summary>
    ''' Returns one script of global JS data. The front end reads current values from it, so every
    ''' call reflects the state at that moment. Later sections refer to earlier ones by index: the
    ''' Graph field of rooms and lights is an index into GraphData and GraphProp.
    ''' </summary>
    Friend Function writeScriptHausParameter() As String
        Dim htmlString As String = ""
        ' Booleans are written with ToString.ToLower to become JS true and false literals.
        ' SliderAttrib entries 0 to 33 use the same names as property keys of the FensterPar
        ' objects, and each gives that value's range, step and unit. Entry 34 (DiVal) has no
        ' matching window key. GhostTcl is assigned without var and so becomes a global.
        Try
            '<Hausübersicht>
            htmlString = "var MasterSwitch = {Master:" & cMasterAutomatik.Master.ToString.ToLower &
                                                    ",TimeCtrl:" & cMasterAutomatik.Zeit.ToString.ToLower &
                                                    ",SonneTief:" & cMasterAutomatik.SonneTief.ToString.ToLower &
                                                    ",SonneHoch:" & cMasterAutomatik.SonneHoch.ToString.ToLower &
                                                    ",DämmerTief:" & cMasterAutomatik.DämmerTief.ToString.ToLower &
                                                    ",DämmerHoch:" & cMasterAutomatik.DämmerHoch.ToString.ToLower &
                                                    ",AutoLicht:" & cMasterAutomatik.Licht.ToString.ToLower &
                                                    ",AutoFenster:" & cMasterAutomatik.Fenster.ToString.ToLower &
                                                    ",WindEis:" & cMasterAutomatik.EisWind.ToString.ToLower &
                                                    "}" & vbCrLf &
                      "GhostTcl='" & modGlobals.cHeizung.getHeizTimeProgsAsString(-1) & "';" & vbCrLf &
                      "var SliderAttrib = new Array();" & vbCrLf &
                      "SliderAttrib[0] = {Name:'SoTiLux',Ext:'kLx',Min:10,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[1] = {Name:'SoHoLux',Ext:'kLx',Min:10,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[2] = {Name:'SoTiZo',Ext:'min',Min:5,Max:120,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[3] = {Name:'SoHoZo',Ext:'min',Min:5,Max:120,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[4] = {Name:'SoTiTempA',Ext:'°C',Min:10,Max:40,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[5] = {Name:'SoHoTempA',Ext:'°C',Min:10,Max:40,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[6] = {Name:'SoTiTempI',Ext:'°C',Min:10,Max:40,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[7] = {Name:'SoHoTempI',Ext:'°C',Min:10,Max:40,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[8] = {Name:'SoTiPo',Ext:'%',Min:0,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[9] = {Name:'SoHoPo',Ext:'%',Min:0,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[10] = {Name:'SoTiWi',Ext:'%',Min:0,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[11] = {Name:'SoHoWi',Ext:'%',Min:0,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[12] = {Name:'DaTiLux',Ext:'Lux',Min:3,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[13] = {Name:'DaHoLux',Ext:'Lux',Min:3,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[14] = {Name:'DaTiZo',Ext:'min',Min:0,Max:120,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[15] = {Name:'DaHoZo',Ext:'min',Min:0,Max:120,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[16] = {Name:'DaTiWi',Ext:'%',Min:0,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[17] = {Name:'DaHoWi',Ext:'%',Min:0,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[18] = {Name:'NlTemp',Ext:'°C',Min:10,Max:40,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[19] = {Name:'NlPo',Ext:'%',Min:0,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[20] = {Name:'NlWi',Ext:'%',Min:0,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[21] = {Name:'WindVal',Ext:'m/s',Min:1,Max:30,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[22] = {Name:'WindZo',Ext:'min',Min:5,Max:240,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[23] = {Name:'EisEin',Ext:'°C',Min:-10,Max:10,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[24] = {Name:'EisAus',Ext:'°C',Min:-10,Max:10,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[25] = {Name:'FaZoTi',Ext:'min',Min:0,Max:60,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[26] = {Name:'ReZoTi',Ext:'min',Min:0,Max:60,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[27] = {Name:'RePo',Ext:'%',Min:0,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[28] = {Name:'SoAzi',Ext:'°',Min:0,Max:90,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[29] = {Name:'SoBal',Ext:'min',Min:0,Max:60,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[30] = {Name:'SoAzHo',Ext:'°',Min:0,Max:90,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[31] = {Name:'SiSuLux',Ext:'Lux',Min:0,Max:999,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[32] = {Name:'CurPo',Ext:'%',Min:0,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[33] = {Name:'CurWi',Ext:'%',Min:0,Max:100,Dif:1,Val:0}" & vbCrLf &
                      "SliderAttrib[34] = {Name:'DiVal',Ext:'%',Min:5,Max:100,Dif:1,Val:0}" & vbCrLf

            'Definition der Objektanzeige
            htmlString &= "var GraphicObj = new Array();" & vbCrLf
            ' Three object groups, 0 to 2, come from the house editor. Each string from
            ' getObjectHTMLstring is wrapped in braces unchanged, so it must already be a valid
            ' object-literal body. The result is GraphicObj[group][item].
            For ne As Integer = 0 To 2
                Dim s As List(Of String) = Nothing
                s = modGlobals.public_frmHaus.csHausEditor.getObjectHTMLstring(ne)
                htmlString &= "GraphicObj[" & ne.ToString & "] = new Array();" & vbCrLf
                For e As Integer = 0 To s.Count - 1
                    htmlString &= "GraphicObj[" & ne.ToString & "][" & e.ToString & "] = {" & s(e) & "};" & vbCrLf
                Next
            Next

            ' The graph window is the span from the last recorded time back by 1.0, in the units
            ' of getLastRecordTime, so only that recent span of each series is emitted.
            Dim Diagr As csDiagramm = modGlobals.public_frmDiagramm.csDiagramm
            Dim timeNow As Double = Diagr.getLastRecordTime
            Dim timeFrom As Double = timeNow - 1.0

            'Definition der Liste der eigentlichen Grafikdaten
            htmlString &= "var GraphData=new Array();" & vbCrLf
            ' GraphData and GraphProp are filled in the diagram's own graph order. That lets a
            ' room or light store a single index (Graph) that is valid in both arrays.
            For ne As Integer = 0 To Diagr.GraphCount - 1
                htmlString &= "GraphData[" & ne.ToString & "] = [" & Diagr.getGraphDataHTMLString(ne, timeFrom, timeNow) & "];" & vbCrLf
            Next

            'Definition der Liste der Grafikeigenschaften
            htmlString &= "var GraphProp=new Array();" & vbCrLf
            For ne As Integer = 0 To Diagr.GraphCount - 1
                ' Each graph carries its Y range and its color as a hash color string, so the page
                ' can scale and draw the series in GraphData at the same index.
                htmlString &= "GraphProp[" & ne.ToString & "] = {Ymin:" & CStr(Diagr.Ymin(ne)) _
                                                               & ",Ymax:" & CStr(Diagr.Ymax(ne)) _
                                                               & ",Color:'" & modTools.Color2HashColor(Diagr.GraphColor(ne)) & "'};" & vbCrLf
            Next

            'Liste aller Räume
            htmlString &= "var RaumPar = new Array();" & vbCrLf
            ' Builds one object per room in RaumPar order, so the JS index matches the VB list
            ' index.
            For ne As Integer = 0 To RaumPar.Count - 1
                With RaumPar(ne)
                    ' The tariff comes from the sensor registered under the room name, and it
                    ' selects the kWh price for all cost figures of this room. Without such a
                    ' sensor the tariff is none, and none has no price (KiloWattHourPrice).
                    Dim tarif As Integer = If(getSensor(.Name)?.Tarif, ePowerTarif.none)
                    ' Finds the first diagram graph whose source is the room's power sensor.
                    ' Example: if the sensor is the source of graph 2, Graph is 2. If no graph
                    ' matches, -1 is emitted as the "no graph" value.
                    Dim ix As Integer = -1
                    For px As Integer = 0 To Diagr.GraphCount - 1
                        If Diagr.GraphSource(px) = .Power.Sensor Then
                            ix = px
                            Exit For
                        End If
                    Next

                    ' isL is false when the power sensor is '---'. Every cost figure is the meter
                    ' reading times the HT price of the tariff. Example: ZählerTag 3.5 with an HT
                    ' of 0.30 gives '3.5kWh / 1.05'. Lw shows the current watts together with the
                    ' tariff number, so the page can tell which price was used.
                    htmlString &= "RaumPar[" & ne.ToString & "] = {Name:'" & jsStringContent(.Name) & "',Etage:'" & .Etage.ToString &
                                   "',hatHeizung:" & .hatHeizung.ToString.ToLower &
                                   ",HeizIsOn:" & .HeatingIsOn.ToString.ToLower &
                                   ",isL:" & (.Power.Sensor <> "---").ToString.ToLower &
                                  ",Lw:'" & Format(.Power.Wert, "0.0W") & " / Tarif " & tarif.ToString &
                                  "',Lzt:'" & Format(.Power.ZählerTag, "0.0kWh / ") & Format(.Power.ZählerTag * KiloWattHourPrice(tarif).HT, "0.00") &
                                  "',Lzw:'" & Format(.Power.ZählerWoche, "0.0kWh / ") & Format(.Power.ZählerWoche * KiloWattHourPrice(tarif).HT, "0.00") &
                                  "',Lzm:'" & Format(.Power.ZählerMonat, "0.0kWh / ") & Format(.Power.ZählerMonat * KiloWattHourPrice(tarif).HT, "0.00") &
                                  "',Lzj:'" & Format(.Power.ZählerJahr, "0.0kWh / ") & Format(.Power.ZählerJahr * KiloWattHourPrice(tarif).HT, "0.00") &
                                  "',TcOn:" & .TimeControlOnOff.ToString.ToLower &
                                  ",Tcl:'" & .getTimeProgsAsString &
                                   "',Graph:" & CStr(ix) & "}" & vbCrLf
                End With
            Next

            ' Builds one object per window in FensterPar order. Its keys pair with the
            ' SliderAttrib names emitted above.
            htmlString &= "var FensterPar = new Array();" & vbCrLf
            For ne As Integer = 0 To FensterPar.Count - 1
                With FensterPar(ne)
                    ' The newest event log entry feeds Alz. A window that never moved has an
                    ' empty log and an empty Alz.
                    Dim lr As clFensterEventLog = .EventLog.LastOrDefault
                    ' Date.MinValue is only a fallback. The Nothing branch below handles the empty
                    ' log before lZeit is used.
                    Dim lZeit As Date = If(lr?.Time, Date.MinValue)
                    ' The sun angle belongs to the house and is the same for every window. Azi is
                    ' that angle minus the window's own angle, for example 185.0 - 120.0 gives
                    ' '65.0°'.
                    Dim sAngle As Single = public_frmHaus.csHausEditor.SonnenWinkelHaus
                    Dim lString As String
                    ' Alz is relative to the current date. An entry from today becomes 'Heute'
                    ' plus the time, such as 'Heute 14:05'. Older entries show the abbreviated
                    ' weekday name of the current culture and the time.
                    If lr Is Nothing Then
                        lString = ""
                    ElseIf lZeit.Date = Now.Date Then
                        lString = "Heute " & Format(lZeit, "HH:mm")
                    Else
                        lString = Format(lZeit, "ddd HH:mm")
                    End If
                    ' Flags and numbers are emitted bare, and text values are quoted. isWinkel is
                    ' true only when Sys.AngleTime is above 0. CurPo and CurWi carry the current
                    ' position and angle for the slider entries 32 and 33.
                    htmlString &= "FensterPar[" & ne.ToString & "] = {Name:'" & jsStringContent(.Name) & "',Raum:'" & jsStringContent(.Room) _
                                                               & "',SoTiOn:" & .Sun.DownOnOff.ToString.ToLower _
                                                               & ",SoTiLux:" & .Sun.LightnessDown.ToString _
                                                               & ",SoTiZo:" & .Sun.DelayDown.ToString _
                                                               & ",SoTiTempA:" & CStr(.Sun.TempGrenzAussenTief) _
                                                               & ",SoTiTempI:" & CStr(.Sun.TempGrenzInnenTief) _
                                                               & ",SoTiPo:" & CStr(.Sun.PosDown) _
                                                               & ",SoTiWi:" & CStr(.Sun.AngleDown) _
                                                               & ",SoHoOn:" & .Sun.UpOnOff.ToString.ToLower _
                                                               & ",SoHoLux:" & CStr(.Sun.LightnessUp) _
                                                               & ",SoHoZo:" & CStr(.Sun.DelayUp) _
                                                               & ",SoHoTempA:" & CStr(.Sun.TempGrenzAussenHoch) _
                                                               & ",SoHoTempI:" & CStr(.Sun.TempGrenzInnenHoch) _
                                                               & ",SoHoPo:" & CStr(.Sun.PosUp) _
                                                               & ",SoHoWi:" & CStr(.Sun.AngleUp) _
                                                               & ",DaHoOn:" & .Dusk.UpOnOff.ToString.ToLower _
                                                               & ",DaHoLux:" & CStr(.Dusk.LightnessUp) _
                                                               & ",DaHoZo:" & CStr(.Dusk.DelayUp) _
                                                               & ",DaHoWi:" & CStr(.Dusk.AngleUp) _
                                                               & ",DaTiOn:" & .Dusk.DownOnOff.ToString.ToLower _
                                                               & ",DaTiLux:" & CStr(.Dusk.LightnessDown) _
                                                               & ",DaTiZo:" & CStr(.Dusk.DelayDown) _
                                                               & ",DaTiWi:" & CStr(.Dusk.AngleDown) _
                                                               & ",NlOn:" & .NightAirCondition.OnOff.ToString.ToLower _
                                                               & ",NlTemp:" & CStr(.NightAirCondition.TempLimit) _
                                                               & ",NlPo:" & CStr(.NightAirCondition.Pos) _
                                                               & ",NlWi:" & CStr(.NightAirCondition.Angle) _
                                                               & ",IsOn:" & .InsectProtect.OnOff.ToString.ToLower _
                                                               & ",WindOn:" & .Wind.OnOff.ToString.ToLower _
                                                               & ",WindVal:" & CStr(.Wind.Value) _
                                                               & ",WindZo:" & CStr(.Wind.DelayDown) _
                                                               & ",EisOn:" & .Ice.OnOff.ToString.ToLower _
                                                               & ",EisEin:" & CStr(.Ice.Ein) _
                                                               & ",EisAus:" & CStr(.Ice.Aus) _
                                                               & ",FaRoHo:" & .WindowOpen.MotorUp.ToString.ToLower _
                                                               & ",FaZoTi:" & CStr(.WindowOpen.DelayDown) _
                                                               & ",ReTi:" & .Rain.MotorDown.ToString.ToLower _
                                                               & ",ReZoTi:" & CStr(.Rain.DelayDown) _
                                                               & ",RePo:" & CStr(.Rain.Pos) _
                                                               & ",CurPo:" & CStr(.CurPos) _
                                                               & ",CurWi:" & CStr(.CurAngle) _
                                                               & ",isKontakt:" & .isSensor.ToString.ToLower _
                                                               & ",isMotor:" & .isMotor.ToString.ToLower _
                                                               & ",isWinkel:" & (.Sys.AngleTime > 0).ToString.ToLower _
                                                               & ",Closed:" & .Closed.ToString.ToLower _
                                                               & ",TcOn:" & .TimeControlOnOff.ToString.ToLower _
                                                               & ",Tcl:'" & .getTimeProgsAsString _
                                                               & "',SoAzi:" & .Sun.Azimut.ToString _
                                                               & ",SoBal:" & .Sun.BalanceTime.ToString _
                                                               & ",SoAzHo:" & .Sun.Altitude.ToString _
                                                               & ",SiSuOn:" & .ViewProtect.OnOff.ToString.ToLower _
                                                               & ",SiSuLux:" & .ViewProtect.Lightness.ToString _
                                                               & ",Al:'" & .Trigger.ToString _
                                                               & "',Alz:'" & lString _
                                                               & "',MWG:'" & .Sys.MWG.ToString _
                                                               & "',Azi:'" & Format(sAngle - .WindowSunAngle, "0.0°") _
                                                               & "',Elog:'" & .getEventLogAsString _
                                                               & "'};" & vbCrLf
                End With
            Next
            ' Builds one object per light in LichtPar order. It uses the same tariff lookup,
            ' graph-index search and cost formatting as the rooms, so the page can treat the power
            ' fields of both alike.
            htmlString &= "var LichtPar = new Array();" & vbCrLf
            For ne As Integer = 0 To LichtPar.Count - 1
                With LichtPar(ne)
                    ' As with rooms, the tariff comes from the sensor registered under the light's
                    ' name. ePowerTarif.none is used when no such sensor exists.
                    Dim tarif As Integer = If(getSensor(.Name)?.Tarif, ePowerTarif.none)
                    ' Graph receives the first diagram index whose source equals this light's
                    ' power sensor, or -1 when none matches.
                    Dim ix As Integer = -1
                    For px As Integer = 0 To Diagr.GraphCount - 1
                        If Diagr.GraphSource(px) = .Power.Sensor Then
                            ix = px
                            Exit For
                        End If
                    Next
                    Dim vv As String = (.Aktor <> "---").ToString

                    'Diese Version mit Leistungsdaten
                    htmlString &= "LichtPar[" & ne.ToString & "] = {Name:'" & jsStringContent(.Name) _
                                                              & "',Raum:'" & jsStringContent(.Room) _
                                                              & "',LiOn:" & .OnOff.ToString.ToLower _
                                                              & ",Typ:'" & .LightTyp.ToString _
                                                              & "',CopyOn:" & .fx.CopyOnOff.ToString.ToLower _
                                                              & ",LuxOn:" & .fx.CopyLuxOnOff.ToString.ToLower _
                                                              & ",isL:" & (.Power.Sensor <> "---").ToString.ToLower _
                                                              & ",Lw:'" & Format(.Power.Wert, "0.0W") & " / Tarif " & tarif.ToString _
                                                              & "',Lzt:'" & Format(.Power.ZählerTag, "0.0kWh / ") & Format(.Power.ZählerTag * KiloWattHourPrice(tarif).HT, "0.00") _
                                                              & "',Lzw:'" & Format(.Power.ZählerWoche, "0.0kWh / ") & Format(.Power.ZählerWoche * KiloWattHourPrice(tarif).HT, "0.00") _
                                                              & "',Lzm:'" & Format(.Power.ZählerMonat, "0.0kWh / ") & Format(.Power.ZählerMonat * KiloWattHourPrice(tarif).HT, "0.00") _
                                                              & "',Lzj:'" & Format(.Power.ZählerJahr, "0.0kWh / ") & Format(.Power.ZählerJahr * KiloWattHourPrice(tarif).HT, "0.00") _
                                                              & "',TcOn:" & .TimeControlOnOff.ToString.ToLower _
                                                              & ",Tcl:'" & .getTimeProgsAsString _
                                                              & "',Elog:'" & .getEventLogAsString _
                                                              & "',Graph:" & CStr(ix) _
                                         & "}" & vbCrLf
                End With
            Next

        Catch ex As Exception
            ' As in the audio script, a failure is recorded and the partially built script is
            ' still returned. Any arrays or objects after the failing entry are left out.
            storeException(ex, "")
        End Try
        ' The returned text is plain JS statements separated by CR LF, ready to be inserted into a
        ' script block.
        Return htmlString
    End Function


End Module
