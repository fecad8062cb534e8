' Builds, as one string, the client-side JavaScript that the pages of the web interface share, set
' per user by writing in that user's menu id and a polling interval chosen by whether the user is
' on the local network. The function appends the script line by line into one buffer and returns
' it for the caller to place into the page. In the browser, readParameter, readfile and
' updParameter form a polling loop: readfile fetches changed values from the server, updParameter
' parses the semicolon list, updates DOM elements and page data, and schedules the next fetch. The
' other functions are helpers for pointer positions, colours, OLE Automation dates, local storage
' and layout, and several of them do nothing or return defaults when the page global isDemo is
' true.
Partial Module modJavaScripte

  ''' <summary>
  ''' UserId indexes WebUser, and the per-user values are read only for the two lines that set
  ''' MainMenuId and readParInterval; every other line of the script is the same for every user.
  ''' </summary>
  Friend Function writeScriptGlobal(UserId As Integer) As String
    Dim tmp As String=""
    Try

      ' Multiplying degrees by rad gives radians, e.g. 180*rad is Math.PI and 90*rad is Math.PI/2.
      tmp="const rad=(Math.PI / 180);" & vbCrLf
      tmp &= "const eRaum=0,eFenster=1,eLicht=2;" & vbCrLf
      ' Pointer state kept in page globals so that separate mousedown, mousemove and mouseup
      ' handlers can share it; mouseReset below clears only the pressed flag.
      tmp &= "var mouseButtonPressed=false;" & vbCrLf
      tmp &= "var mouseMoveMode=0;" & vbCrLf
      tmp &= "var mouseDownPos={x:0,y:0};" & vbCrLf
      tmp &= "var mouseMovePos={x:0,y:0};" & vbCrLf
      ' Val reads the leading number of MenuId and yields 0 when there is none, so the emitted
      ' text is always a numeric JavaScript literal, e.g. "12abc" becomes 12 and "" becomes 0.
      tmp &= "var MainMenuId=" & Val(WebUser(UserId).MenuId).ToString & ";" & vbCrLf
      ' The poll period in milliseconds: 1000 for a local-network user and 3000 otherwise;
      ' updParameter starts from this value for each poll.
      tmp &= "var readParInterval=" & If(WebUser(UserId).isLocalNet, "1000", "3000") & ";" & vbCrLf
      tmp &= "var Body=document.body;" & vbCrLf
      tmp &= "var AudioPlayer;" & vbCrLf
      tmp &= "var VideoPlayer;" & vbCrLf
      tmp &= "var AudioPlayerSlider;" & vbCrLf
      ' -1 means no room, window or light is selected; updParameter compares incoming ids with
      ' these so it updates the on-screen button or slider only for the selected item.
      tmp &= "var ActivRaumPar=-1;" & vbCrLf
      tmp &= "var ActivFensterPar=-1;" & vbCrLf
      tmp &= "var ActivLichtPar=-1;" & vbCrLf
      tmp &= "var GhostTcl=null;" & vbCrLf
      tmp &= "var ErrorTcl=null;" & vbCrLf
      tmp &= "var HeizErrorTcl=null;" & vbCrLf
      tmp &= "var MonthName=['Jan','Feb','Mär','Apr','Mai','Jun','Jul','Aug','Sep','Okt','Nov','Dez'];" & vbCrLf
      ' navigator.connection exists only in some browsers; when it is missing ConnectionType stays
      ' undefined, otherwise it is replaced by its type string.
      tmp &= "var ConnectionType=navigator.connection;" & vbCrLf
      tmp &= "if(typeof(ConnectionType)!='undefined') {ConnectionType=ConnectionType.type;}" & vbCrLf
      ' These statements run as soon as the script is executed, and they can call keydown_handler
      ' and isMobil before their text appears because function declarations are hoisted; the
      ' elements 'Body' and 'BodyDiv' must already exist.
      tmp &= "document.addEventListener('keydown', keydown_handler);" & vbCrLf
      tmp &= "document.getElementById('Body').className=(isMobil() ? 'BodyMobil':'Body');" & vbCrLf
      tmp &= "document.getElementById('BodyDiv').className=(isMobil() ? 'BodyDivMobil':'BodyDiv');" & vbCrLf
      tmp &= "function keydown_handler()" & vbCrLf
      ' keyCode 116 is F5, so every saved local parameter and cached image is cleared just before
      ' the browser reloads; unlike clearLocalPar this does not check isDemo.
      tmp &= "{ switch (event.keyCode)" & vbCrLf
      tmp &= "     {case 116 : // 'F5'" & vbCrLf
      tmp &= "         localStorage.clear();" & vbCrLf
      tmp &= "         break;" & vbCrLf
      tmp &= "     }" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function mainMenuResize()" & vbCrLf
      tmp &= "{ var logo=document.getElementById('BannerDiv');" & vbCrLf
      ' Below 950 pixels of content width the banner is hidden to leave room for the menu.
      tmp &= "  if(document.getElementById('BodyDiv').clientWidth<950)" & vbCrLf
      tmp &= "    {logo.style.display='none';}" & vbCrLf
      tmp &= "  else" & vbCrLf
      tmp &= "    {logo.style.display='inline';}" & vbCrLf
      tmp &= "  if(typeof(resizeSunViewer)!='undefined')" & vbCrLf
      tmp &= "    {resizeSunViewer();}" & vbCrLf
      tmp &= "  var uhr=document.getElementById('Uhr');" & vbCrLf
      tmp &= "  var w=document.getElementById('InfoFootTime').clientWidth;" & vbCrLf
      ' Under 270 pixels the clock font scales with the footer width, e.g. w=180 gives 40px, and
      ' at w=270 the formula would give 60px, which matches the fixed size used above it.
      tmp &= "  if(w<270)" & vbCrLf
      tmp &= "    {uhr.style.fontSize=w/4.5+'px';}" & vbCrLf
      tmp &= "  else" & vbCrLf
      tmp &= "    {uhr.style.fontSize='60px';}" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function isMobil()" & vbCrLf
      ' Returns the match array, or null when no pattern matches the user agent, so callers treat
      ' the result as true or false; the match ignores case.
      tmp &= "{ var device=navigator.userAgent.match(/(iPhone|iPod|iPad|blackberry|android|Kindle|htc|lg|midp|mmp|mobile|nokia|opera mini|palm|pocket|psp|sgh|smartphone|symbian|treo mini|Playstation Portable|SonyEricsson|Samsung|MobileExplorer|PalmSource|Benq|Windows Phone|Windows Mobile|IEMobile|Windows CE|Nintendo Wii|Wiko)/i);" & vbCrLf
      tmp &= "  return device;" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function point(x,y)" & vbCrLf
      tmp &= "{ this.x=x;" & vbCrLf
      tmp &= "  this.y=y;" & vbCrLf
      tmp &= "}" & vbCrLf
      ' Returns one point per changed touch, relative to the top-left corner of obj; for a mouse
      ' event without changedTouches nothing is returned, so the result is undefined.
      tmp &= "function getTouchPos(obj,e)" & vbCrLf
      tmp &= "{ if(e.changedTouches)" & vbCrLf
      tmp &= "    { var rect=obj.getBoundingClientRect();" & vbCrLf
      tmp &= "      var pt=new Array();" & vbCrLf
      tmp &= "      for(var i=0;i<e.changedTouches.length;i++)" & vbCrLf
      tmp &= "         {pt[i]={x:e.changedTouches[i].clientX-rect.left,y:e.changedTouches[i].clientY-rect.top};" & vbCrLf
      tmp &= "         }" & vbCrLf
      tmp &= "      return pt;" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function getMousePos(obj,e)" & vbCrLf
      ' For touch events only the first changed touch is used; either way the result is measured
      ' from the element's top-left corner, e.g. clientX 150 with rect.left 100 gives x 50.
      tmp &= "{ if(e.changedTouches)" & vbCrLf
      tmp &= "    { var rect=obj.getBoundingClientRect();" & vbCrLf
      tmp &= "      return {x: e.changedTouches[0].clientX-rect.left,y: e.changedTouches[0].clientY-rect.top};" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "  else" & vbCrLf
      tmp &= "    { var rect=obj.getBoundingClientRect();" & vbCrLf
      tmp &= "      return {x: e.clientX-rect.left,y: e.clientY-rect.top};" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function mouseReset()" & vbCrLf
      tmp &= "{ mouseButtonPressed=false;" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function setLocalPar(name,value)" & vbCrLf
      ' In demo mode nothing is written, so getLocalPar then always falls back to its default.
      tmp &= "{ if(!isDemo) {window.localStorage.setItem(name,value);}}" & vbCrLf
      tmp &= "function getLocalPar(name,def)" & vbCrLf
      ' localStorage stores strings, so a saved number comes back as text, and def is returned
      ' unchanged when the key was never set.
      tmp &= "{ if(isDemo) {return def;}" & vbCrLf
      tmp &= "  var s=window.localStorage.getItem(name);" & vbCrLf
      tmp &= "  if(s==null) {s=def;}" & vbCrLf
      tmp &= "  return s;" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function clearLocalPar()" & vbCrLf
      tmp &= "{ if(!isDemo) {window.localStorage.clear();}}" & vbCrLf
      tmp &= "function setSliderValue()" & vbCrLf
      ' Pushes each entry of the page global SliderAttrib, an array of objects with Name and Val,
      ' into its slider.
      tmp &= "{for(var i=0;i< SliderAttrib.length;i++)" & vbCrLf
      tmp &= "    {setSliderPos(SliderAttrib[i].Name,SliderAttrib[i].Val);}" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function color2rgba(col)" & vbCrLf
      ' Hex form '#rrggbbaa' is split into colour and alpha, e.g. '#ff000080' gives rgb '#ff0000'
      ' and a 128 (0 to 255); the rgba form 'rgba(255,0,0,0.5)' gives '#ff0000' and the string
      ' '0.50'.
      tmp &= "{ if(col.startsWith('#'))" & vbCrLf
      tmp &= "    {var color=col.substr(0,7);" & vbCrLf
      tmp &= "     var alpha=col.substr(7,2);" & vbCrLf
      tmp &= "     return{rgb:color,a:parseInt(parseInt(alpha,16))};" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "  else" & vbCrLf
      tmp &= "    {var tmp=col.toLowerCase().replace('rgba(','');" & vbCrLf
      tmp &= "     tmp=tmp.replace(')','');" & vbCrLf
      tmp &= "     tmp=tmp.split(',');" & vbCrLf
      ' Prefixing '0' and keeping the last two characters pads single-digit hex, e.g. 5 becomes
      ' '05' and 255 stays 'ff'.
      tmp &= "     var r=('0'+parseInt(tmp[0]).toString(16)).slice(-2);" & vbCrLf
      tmp &= "     var g=('0'+parseInt(tmp[1]).toString(16)).slice(-2);" & vbCrLf
      tmp &= "     var b=('0'+parseInt(tmp[2]).toString(16)).slice(-2);" & vbCrLf
      tmp &= "     var a=parseFloat(tmp[3]).toFixed(2);" & vbCrLf
      tmp &= "     return{rgb:'#'+r+g+b,a:a};" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function hex2Color(rgb,a)" & vbCrLf
      tmp &= "{ var r=rgb.substring(1,3);" & vbCrLf
      tmp &= "  var g=rgb.substring(3,5);" & vbCrLf
      tmp &= "  var b=rgb.substring(5,7);" & vbCrLf
      ' The alpha argument is taken as a percentage, e.g. hex2Color('#ff0000',50) gives
      ' 'rgba(255,0,0,0.5)'.
      tmp &= "  return 'rgba('+parseInt(r,16)+','+parseInt(g,16)+','+parseInt(b,16)+','+(a/100)+')';" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function sendPostData(url,data)" & vbCrLf
      tmp &= "{ var req;" & vbCrLf
      ' In demo mode the posted data is kept in local storage under the url as key instead of
      ' being sent, so later reads of that key see it.
      tmp &= "  if(isDemo)" & vbCrLf
      tmp &= "    {setLocalPar(url,data);" & vbCrLf
      tmp &= "     return false;" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "  if(window.XMLHttpRequest)" & vbCrLf
      tmp &= "    {req = new XMLHttpRequest();" & vbCrLf
      tmp &= "     req.open('POST', url, true);" & vbCrLf
      tmp &= "     req.setRequestHeader('charset', 'ISO-8859-1');" & vbCrLf
      tmp &= "     req.setRequestHeader('content', 'text/html');" & vbCrLf
      tmp &= "     req.send(data);" & vbCrLf
      tmp &= "     return false;" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function readfile(fileUrl,func,id)" & vbCrLf
      tmp &= "{ var req;" & vbCrLf
      ' In demo mode no request is made and no callback runs, which also stops the updParameter
      ' polling loop.
      tmp &= "  if(isDemo)" & vbCrLf
      tmp &= "    {" & vbCrLf
      tmp &= "     return false;" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "  if(window.XMLHttpRequest)" & vbCrLf
      tmp &= "    {req = new XMLHttpRequest();" & vbCrLf
      tmp &= "     req.open('GET', fileUrl, true);" & vbCrLf
      tmp &= "     req.setRequestHeader('charset', 'ISO-8859-1');" & vbCrLf
      tmp &= "     req.setRequestHeader('content', 'text/html');" & vbCrLf
      tmp &= "     req.onload = function()" & vbCrLf
      tmp &= "         {if (req.readyState==4)" & vbCrLf
      tmp &= "             {var fileContent=req.responseText;" & vbCrLf
      ' func names the handler as a string; a value that matches no case, such as the 0 passed by
      ' setAllLightOff, sends the request and discards the response.
      tmp &= "              switch(func)" & vbCrLf
      tmp &= "                 {case 'updParameter':updParameter(fileContent);break;" & vbCrLf
      tmp &= "                  case 'setVideoInfo':setVideoInfo(fileContent,id);break;" & vbCrLf
      tmp &= "                  case 'loadmmData'  :loadmmData(fileContent,id);break;" & vbCrLf
      tmp &= "                 }" & vbCrLf
      tmp &= "             }" & vbCrLf
      tmp &= "         }" & vbCrLf
      tmp &= "     req.send(null);" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "  else if(window.ActiveXObject)" & vbCrLf
      ' Fallback for browsers without XMLHttpRequest; the handler fires on every state change, so
      ' the readyState 4 check limits dispatch to the completed response.
      tmp &= "    {req = new ActiveXObject('Microsoft.XMLHTTP');" & vbCrLf
      tmp &= "     req.open('GET', fileUrl, true);" & vbCrLf
      tmp &= "     req.setRequestHeader('charset', 'ISO-8859-1');" & vbCrLf
      tmp &= "     req.setRequestHeader('content', 'text/html');" & vbCrLf
      tmp &= "     req.onreadystatechange=function()" & vbCrLf
      tmp &= "        {if(req.readyState==4)" & vbCrLf
      tmp &= "           {var fileContent=req.responseText;" & vbCrLf
      tmp &= "              switch(func)" & vbCrLf
      tmp &= "                 {case 'updParameter':updParameter(fileContent);break;" & vbCrLf
      tmp &= "                  case 'setVideoInfo':setVideoInfo(fileContent,id);break;" & vbCrLf
      tmp &= "                  case 'loadmmData'  :loadmmData(fileContent,id);break;" & vbCrLf
      tmp &= "                 }" & vbCrLf
      tmp &= "           }" & vbCrLf
      tmp &= "        }" & vbCrLf
      tmp &= "     req.send(null);" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function startWith(str,key)" & vbCrLf
      ' Case-insensitive prefix test, e.g. startWith('<!doctype HTML x','<!DOCTYPE html') is true;
      ' an empty key always matches.
      tmp &= "{ return (str.substring(0,key.length).toLowerCase()==key.toLowerCase());" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function setTime()" & vbCrLf
      tmp &= "{ var Zeit=getCurTimeString();" & vbCrLf
      tmp &= "  document.getElementById('Uhr').innerHTML=Zeit;" & vbCrLf
      ' Reschedules itself every second, so it must be started once and each further call adds
      ' another independent timer.
      tmp &= "  window.setTimeout('setTime()', 1000);" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function getCurTimeString()" & vbCrLf
      tmp &= "{ var now=new Date();" & vbCrLf
      tmp &= "  var h=now.getHours();" & vbCrLf
      tmp &= "  var m=now.getMinutes();" & vbCrLf
      tmp &= "  var s=now.getSeconds();" & vbCrLf
      tmp &= "  var vh=(h < 10) ? '0' : '';" & vbCrLf
      tmp &= "  var vm=(m < 10) ? ':0' : ':';" & vbCrLf
      tmp &= "  var vs=(s < 10) ? ':0' : ':';" & vbCrLf
      ' Pads each part to two digits, e.g. 9:05:07 gives '0'+9+':0'+5+':0'+7 = '09:05:07'.
      tmp &= "  var Time=vh+h+vm+m+vs+s;" & vbCrLf
      tmp &= "  return Time;" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function TimeFromOADate(oaDate,showDay)" & vbCrLf
      ' getTimezoneOffset is in minutes, so dividing by 1440 gives a fraction of a day; UTC+1
      ' yields -60/1440, about -0.0417.
      tmp &= "{ var Offset=(new Date).getTimezoneOffset() / (24 * 60);" & vbCrLf
      ' OA day 25569 is 1970-01-01, the JavaScript epoch; adding the offset makes the local
      ' getHours show the clock time stored in the OA value, e.g. at UTC+1 the value 25569.5 gives
      ' 39600000 ms, 11:00 UTC, shown as '12:00'.
      tmp &= "  var Datum=new Date((oaDate - 25569 + Offset) * 86400000);" & vbCrLf
      tmp &= "  var Std=Datum.getHours().toString();   if(Std.length<2)  {Std='0'+Std};" & vbCrLf
      tmp &= "  var Min=Datum.getMinutes().toString(); if(Min.length<2)  {Min='0'+Min};" & vbCrLf
      ' DayName is a page global indexed by getDay, where 0 is Sunday.
      tmp &= "  var TagName=DayName[Datum.getDay()];" & vbCrLf
      tmp &= "  if(showDay)" & vbCrLf
      tmp &= "    {return (TagName+' '+Std+':'+Min);}" & vbCrLf
      tmp &= "  else" & vbCrLf
      tmp &= "    {return (Std+':'+Min);}" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function DateFromOADate(oaDate,withDate)" & vbCrLf
      tmp &= "{ var Offset=(new Date).getTimezoneOffset() / (24 * 60);" & vbCrLf
      tmp &= "  var Datum=new Date((oaDate - 25569 + Offset) * 86400000);" & vbCrLf
      tmp &= "  var Monat=MonthName[Datum.getMonth()];" & vbCrLf
      tmp &= "  var Tage=Datum.getDate().toString();   if(Tage.length<2) {Tage='0'+Tage};" & vbCrLf
      tmp &= "  var Std=Datum.getHours().toString();   if(Std.length<2)  {Std='0'+Std};" & vbCrLf
      tmp &= "  var Min=Datum.getMinutes().toString(); if(Min.length<2)  {Min='0'+Min};" & vbCrLf
      tmp &= "  var TagName=DayName[Datum.getDay()];" & vbCrLf
      tmp &= "  if(withDate)" & vbCrLf
      ' Produces day name, two-digit day and short month name, e.g. for the fifth of January at
      ' noon the text ends in '.05.Jan 12:00'.
      tmp &= "    {return (TagName+'.'+Tage+'.'+Monat+' '+Std+':'+Min);}" & vbCrLf
      tmp &= "  else" & vbCrLf
      tmp &= "    {return (Std+':'+Min);}" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function readParameter()" & vbCrLf
      ' Requests the values that changed on the server; the response goes to updParameter, which
      ' schedules the next call, so one call starts the loop.
      tmp &= "{ readfile('getChangedPar','updParameter',0);" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function updParameter(readData)" & vbCrLf
      tmp &= "{ var interval=readParInterval;" & vbCrLf
      ' An empty response changes nothing but still schedules the next poll; a response that is a
      ' whole HTML page ends the function before the reschedule, so polling stops.
      tmp &= "  if(readData!='')" & vbCrLf
      tmp &= "    {if(startWith(readData,'<!DOCTYPE html')) {return false;}" & vbCrLf
      ' Records are separated by ';' and fields by '_', e.g. 'TempI_21.5;LichtOn_3_true' sets
      ' element TempI to 21.5° and turns light 3 on; a value that itself holds '_' is cut at it.
      tmp &= "     var parList=readData.split(';');" & vbCrLf
      tmp &= "     for(var i=0;i < parList.length;i++)" & vbCrLf
      tmp &= "        {var pt=parList[i].split('_');" & vbCrLf
      tmp &= "         switch(pt[0])" & vbCrLf
      tmp &= "           {case 'TempI':" & vbCrLf
      tmp &= "            case 'TempA':" & vbCrLf
      tmp &= "            case 'TempHV':" & vbCrLf
      tmp &= "            case 'TempHR':" & vbCrLf
      tmp &= "            case 'TempBr':" & vbCrLf
      tmp &= "            case 'TempLuftAb':" & vbCrLf
      tmp &= "            case 'TempLuftZu':" & vbCrLf
      tmp &= "            case 'Wind':setTempValue(pt[0],pt[1]);break;" & vbCrLf
      tmp &= "            case 'Regen':setRain(pt[1]=='true');break;" & vbCrLf
      ' pt[1]-1 coerces the text to a number, so a one-based '3' becomes index 2.
      tmp &= "            case 'Sonne':setSunValue(parseInt(pt[1]-1),parseInt(pt[2]));break;" & vbCrLf
      tmp &= "            case 'LichtLw':" & vbCrLf
      tmp &= "               setLichtPar(parseInt(pt[1]),'Lw',pt[2]);break;" & vbCrLf
      tmp &= "            case 'LichtOn':" & vbCrLf
      tmp &= "               setLichtPar(parseInt(pt[1]),'LiOn',(pt[2]=='true'));" & vbCrLf
      ' Besides updating the light's data, the on/off button is switched when this light is the
      ' one currently open.
      tmp &= "               if(ActivLichtPar==parseInt(pt[1])) {setOnOffBtn('LiOn',(pt[2]=='true'));};" & vbCrLf
      tmp &= "               break;" & vbCrLf
      tmp &= "            case 'FensterClosed':" & vbCrLf
      tmp &= "               setFensterPar(parseInt(pt[1]),'Closed',(pt[2]=='true'));break;" & vbCrLf
      tmp &= "            case 'FensterPos':" & vbCrLf
      tmp &= "               var id=parseInt(pt[1]),val=parseInt(pt[2]);" & vbCrLf
      tmp &= "               setFensterPar(id,'CurPo',val);" & vbCrLf
      ' The slider is moved only when this window's panel is open; the stored value is updated in
      ' every case.
      tmp &= "               if(ActivFensterPar==id) {setSliderPos('CurPo',val);};" & vbCrLf
      tmp &= "               break;" & vbCrLf
      tmp &= "            case 'FensterWin':" & vbCrLf
      tmp &= "               var id=parseInt(pt[1]),val=parseInt(pt[2]);" & vbCrLf
      tmp &= "               setFensterPar(id,'CurWi',val);" & vbCrLf
      tmp &= "               if(ActivFensterPar==id) {setSliderPos('CurWi',val);};" & vbCrLf
      tmp &= "               break;" & vbCrLf
      tmp &= "            case 'RaumLw':setRaumPar(parseInt(pt[1]),'Lw',pt[2]);break;" & vbCrLf
      tmp &= "            case 'RaumHz':setRaumPar(parseInt(pt[1]),'HeizIsOn',(pt[2]=='true'));break;" & vbCrLf
      tmp &= "            case 'HePuSo':" & vbCrLf
      tmp &= "            case 'HeWP1':" & vbCrLf
      tmp &= "            case 'HePuHe':" & vbCrLf
      tmp &= "            case 'HeWP2':" & vbCrLf
      tmp &= "            case 'HePuLa':" & vbCrLf
      tmp &= "            case 'HePuZi':setImgOpacity(pt[0],(pt[1]=='true'));break;" & vbCrLf
      tmp &= "            case 'InfoFensterCnt':setInfoFensterCnt(parseInt(pt[1]),parseInt(pt[2]));break;" & vbCrLf
      tmp &= "            case 'InfoLichterCnt':setInfoLichterCnt(parseInt(pt[1]),parseInt(pt[2]));break;" & vbCrLf
      tmp &= "            case 'mmCurFile':" & vbCrLf
      tmp &= "               var elem=document.getElementById('mediaFileName'+pt[1]);" & vbCrLf
      tmp &= "               if(elem != null) {elem.innerHTML=pt[2];}" & vbCrLf
      tmp &= "               var elem2=document.getElementById('mediaFilePath');" & vbCrLf
      tmp &= "               if(elem2 != null) {elem2.innerHTML=pt[3];}" & vbCrLf
      tmp &= "               break;" & vbCrLf
      tmp &= "            case 'mmCurCover':" & vbCrLf
      tmp &= "               var dd=new Date();" & vbCrLf
      ' The timestamp suffix makes each cover URL unique, so the browser fetches the new image
      ' instead of reusing a cached one.
      tmp &= "               AudioCover.src='getMediaCover_'+mmTyp+'_current_'+dd.getTime();" & vbCrLf
      tmp &= "               break;" & vbCrLf
      tmp &= "            case 'mmPlayPos':" & vbCrLf
      tmp &= "               setAudioSliderPos(parseInt(pt[2]),parseInt(pt[3]));" & vbCrLf
      ' While media is playing, the next poll comes after one second whatever readParInterval is,
      ' keeping the position slider current.
      tmp &= "               interval=1000;" & vbCrLf
      tmp &= "               break;" & vbCrLf
      tmp &= "           }" & vbCrLf
      tmp &= "        }" & vbCrLf
      ' The house drawing is redrawn once after the whole list is applied, and only on pages that
      ' define DrawHaus.
      tmp &= "     if(typeof(DrawHaus) != 'undefined') {DrawHaus();}" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "  window.setTimeout('readParameter()', interval);" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function setTempValue(elemName,value)" & vbCrLf
      tmp &= "{ var elem=document.getElementById(elemName);" & vbCrLf
      ' Used for the temperatures and for 'Wind', so both are shown with a degree sign.
      tmp &= "  if(elem!=null) {elem.innerHTML=value+'°';}" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function setImgOpacity(elemName,value)" & vbCrLf
      tmp &= "{ var elem=document.getElementById(elemName);" & vbCrLf
      ' Active items are fully opaque, inactive ones dimmed to 0.3.
      tmp &= "  if(elem!=null) {elem.style.opacity=(value?1:0.3);}" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function setInfoFensterCnt(Etage,cnt)" & vbCrLf
      tmp &= "{ var elem=document.getElementById('InfoFensterCnt'+Etage);" & vbCrLf
      tmp &= "  if(elem!=null)" & vbCrLf
      tmp &= "    {elem.innerHTML=cnt;" & vbCrLf
      ' A count of zero uses class f14g and any other count f14r; the element without a floor
      ' suffix receives the same count.
      tmp &= "     elem.className=((cnt==0) ? 'f14g':'f14r');}" & vbCrLf
      tmp &= "  var elem2=document.getElementById('InfoFensterCnt');" & vbCrLf
      tmp &= "  if(elem2!=null)" & vbCrLf
      tmp &= "    {elem2.innerHTML=cnt;}" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function setInfoLichterCnt(Etage,cnt)" & vbCrLf
      tmp &= "{ var elem=document.getElementById('InfoLichterCnt'+Etage);" & vbCrLf
      tmp &= "  if(elem!=null)" & vbCrLf
      tmp &= "    {elem.innerHTML=cnt;" & vbCrLf
      tmp &= "     elem.className=((cnt==0) ? 'f14g':'f14r');}" & vbCrLf
      tmp &= "  var elem2=document.getElementById('InfoLichterCnt');" & vbCrLf
      tmp &= "  if(elem2!=null)" & vbCrLf
      tmp &= "    {elem2.innerHTML=cnt;}" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function setAllLightOff()" & vbCrLf
      ' Tells the server to switch all lights off and updates the page at once without waiting for
      ' the response: the counters of floors 0 and 1 are zeroed and every light in LichtPar is
      ' marked off.
      tmp &= "{ readfile('setAllLightOff',0,0);" & vbCrLf
      tmp &= "  for(var e=0;e<2;e++) {setInfoLichterCnt(e,0);}" & vbCrLf
      tmp &= "  if(typeof(LichtPar)!='undefined')" & vbCrLf
      tmp &= "    {for(var l=0;l < LichtPar.length;l++)" & vbCrLf
      tmp &= "       {setLichtPar(l,'LiOn',false);" & vbCrLf
      tmp &= "       }" & vbCrLf
      tmp &= "     DrawHaus();" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function saveImageToStorage(img,key)" & vbCrLf
      tmp &= "{ var canvas=document.createElement('canvas');" & vbCrLf
      tmp &= "  canvas.width=img.width;" & vbCrLf
      tmp &= "  canvas.height=img.height;" & vbCrLf
      tmp &= "  var ctx=canvas.getContext('2d');" & vbCrLf
      ' The image is drawn at its own size so the stored PNG keeps its dimensions; the canvas is
      ' drawn even in demo mode, but nothing is stored then.
      tmp &= "  ctx.drawImage(img,0,0,img.width,img.height);" & vbCrLf
      tmp &= "  if(!isDemo)" & vbCrLf
      tmp &= "    {var dataURL=canvas.toDataURL('image/png');" & vbCrLf
      ' Only the base64 part is stored; loadImageFromStorage adds a PNG data-URL prefix back, so
      ' the result can be set directly as an img src.
      tmp &= "     var imgData=dataURL.replace(/^data:image\/(png|jpg);base64,/,'');" & vbCrLf
      tmp &= "     localStorage.setItem(key,imgData);" & vbCrLf
      tmp &= "    }" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function loadImageFromStorage(key)" & vbCrLf
      tmp &= "{ if(isDemo) {return null;}" & vbCrLf
      tmp &= "  var imgData=localStorage.getItem(key);" & vbCrLf
      tmp &= "  if(imgData==null) {return null};" & vbCrLf
      tmp &= "  return 'data:image/png;base64,'+imgData;" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function setLimit(value,min,max)" & vbCrLf
      ' Clamps into the range, e.g. setLimit(120,0,100) returns 100; isinLimit below includes both
      ' bounds.
      tmp &= "{ if(value<min) {return min;}" & vbCrLf
      tmp &= "  if(value>max) {return max;}" & vbCrLf
      tmp &= "  return value;" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function isinLimit(value,min,max)" & vbCrLf
      tmp &= "{ return (value>=min && value <=max);" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function replaceUml(s)" & vbCrLf
      tmp &= "{" & vbCrLf
      ' With a global regex pattern, replace changes every occurrence of each entity.
      tmp &= " s=s.replace(/&auml;/g,'ä');" & vbCrLf
      tmp &= " s=s.replace(/&Auml;/g,'Ä');" & vbCrLf
      tmp &= " s=s.replace(/&ouml;/g,'ö');" & vbCrLf
      tmp &= " s=s.replace(/&Ouml;/g,'Ö');" & vbCrLf
      tmp &= " s=s.replace(/&uuml;/g,'ü');" & vbCrLf
      tmp &= " s=s.replace(/&Uuml;/g,'Ü');" & vbCrLf
      tmp &= " s=s.replace(/&szlig;/g,'ß');" & vbCrLf
      tmp &= " s=s.replace(/&apos;/g,""'"");" & vbCrLf
      tmp &= " return s;" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function placeUml(s)" & vbCrLf
      tmp &= "{" & vbCrLf
      ' Encodes to %name% tokens rather than the &name; entities that replaceUml decodes, so the
      ' two are not inverses. Only the first occurrence of each umlaut is replaced; every apostrophe
      ' and every '&' (the record separator of saveToServer) is.
      tmp &= " s=s.replace('ä','%auml%');" & vbCrLf
      tmp &= " s=s.replace('Ä','%Auml%');" & vbCrLf
      tmp &= " s=s.replace('ö','%ouml%');" & vbCrLf
      tmp &= " s=s.replace('Ö','%Ouml%');" & vbCrLf
      tmp &= " s=s.replace('ü','%uuml%');" & vbCrLf
      tmp &= " s=s.replace('Ü','%Uuml%');" & vbCrLf
      tmp &= " s=s.replace('ß','%szlig%');" & vbCrLf
      tmp &= " s=s.replace(/'/g,'%apos%');" & vbCrLf
      tmp &= " s=s.replace(/&/g,'%amp%');" & vbCrLf
      tmp &= " return s;" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function logout()" & vbCrLf
      ' location.replace adds no history entry, so going back does not return to the logged-in
      ' page.
      tmp &= "{ window.location.replace(window.location.pathname+'?Logout');" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function setViewPortZoom()" & vbCrLf
      tmp &= "{var bw=document.body.offsetWidth;" & vbCrLf
      tmp &= " var ww=(window.width < window.screen.width ? window.width : window.screen.width);" & vbCrLf
      ' The ratio is the chosen width divided by the body width, e.g. 600/1200 gives 0.5.
      tmp &= " var ratio=(ww/bw);" & vbCrLf
      tmp &= " var vp=document.querySelector('meta[name=""viewport""]');" & vbCrLf
      tmp &= " vp.setAttribute('content', 'user-scalable=yes,initial-scale='+ratio+',minimum-scale='+ratio+',maximum-scale='+ratio);" & vbCrLf
      ' The viewport content that remains in effect allows user zoom between 0.25 and 4.
      tmp &= " vp.setAttribute('content', 'user-scalable=yes,minimum-scale=0.25,maximum-scale=4');" & vbCrLf
      tmp &= "}" & vbCrLf
      tmp &= "function resizeCanvas(id,w,h)" & vbCrLf
      tmp &= "{ var can=document.getElementById(id);" & vbCrLf
      tmp &= "  var par=can.parentElement;" & vbCrLf
      ' The canvas fills its parent minus the given margins, e.g. an 800x600 parent with w=20 and
      ' h=40 gives 780x560; setting width or height also clears the canvas, so it must be redrawn.
      tmp &= "  can.width=par.clientWidth-w;" & vbCrLf
      tmp &= "  can.height=par.clientHeight-h;" & vbCrLf
      tmp &= "}" & vbCrLf

    Catch ex As Exception
      ' On any failure the error is recorded and the script built up to that point is still
      ' returned, so the caller receives a shortened string instead of an exception.
      storeException(ex, "")
    End Try
    Return tmp
  End Function

End Module
