Partial Module modJavaScripte
    ''' <summary>
    ''' Returns the whole client script of the weather page as one string, each line ended with
    ''' CRLF. The order is data and state variables first, then the start calls, then the function
    ''' definitions.
    ''' </summary>
    Friend Function writeScriptWeather() As String
        ' Set first so that a failure before the first assignment returns an empty string rather
        ' than Nothing.
        writeScriptWeather = ""
        ' The generated functions share one time scale: Now, each WeatherZone Time and
        ' Current.SunRise/SunSet are OLE Automation dates in days. DrawWeatherForeCast turns days
        ' into pixels with DayWidth = ColumnWidth/(WeatherZone[1].Time-WeatherZone[0].Time). With
        ' entries three hours (0.125 day) apart, that gives 90/0.125 = 720 px per day. The 'jetzt'
        ' line is then drawn at (Now-WeatherZone[0].Time)*720+GraphBorder+GraphPosX.
        Try

            ' The script reads Temp, Wind, Press, Precip, Symbol and Time from each WeatherZone
            ' entry, and Symbol becomes the icon file name Symbol+'.png'. It also reads a Current
            ' object with CityName, Temp, Symbol, CloudsName, CloudsValue, Wind, Press, Humid,
            ' Time, SunRise and SunSet. TempMin and TempMax are used but not declared among the
            ' variables, so they must exist before Init runs. The forecast reads WeatherZone[0]
            ' and WeatherZone[1], so it needs two or more entries. Columns sit at i*ColumnWidth
            ' while day marks use the first two entries' spacing, and the two agree only when the
            ' entries are evenly spaced.
            Dim HTMLData As String = ""
            ' HTMLData is inserted verbatim among the declarations, so it must be valid JavaScript
            ' for this script. If an exception is thrown here, the function returns the empty
            ' string set above.
            HTMLData = public_frmWeather.csWetter.getHTMLData
            ' Now is the server time as an OLE Automation date, and ToString follows the current
            ' culture. Under a decimal-comma culture 45000,5 would break the var statement, and
            ' Replace turns it into 45000.5. Column i of the forecast is drawn at x =
            ' i*ColumnWidth+GraphBorder+GraphPosX. With GraphPosX=GraphBorder=20, the first column
            ' is at 40 and the third at 220. GraphPosX is the pan offset. setGraphposLimit keeps
            ' it between ForeCastCanvas.width-(n*90-20) and 20, so 10 entries on a 500 px canvas
            ' allow -380 to 20.
            writeScriptWeather = "var WeatherZone=new Array();" & vbCrLf &
                      HTMLData &
                      "const WeatherImagePath='https://openweathermap.org/img/w/';" & vbCrLf &
                      "var Now=" & Replace(Now.ToOADate.ToString, ",", ".") & ";" & vbCrLf &
                      "var CurrentCanvas;" & vbCrLf &
                      "var CurrentCtx;" & vbCrLf &
                      "var UnitCanvas;" & vbCrLf &
                      "var UnitCtx;" & vbCrLf &
                      "var ForeCastCanvas;" & vbCrLf &
                      "var ForeCastCtx;" & vbCrLf &
                      "var ColumnWidth=90;" & vbCrLf &
                      "var GraphTop=20;" & vbCrLf &
                      "var GraphBorder=20;" & vbCrLf &
                      "var GraphPosX=GraphBorder;" & vbCrLf &
                      "var GraphPosXOld=GraphPosX;" & vbCrLf &
                      "var GraphHeight=200;" & vbCrLf &
                      "var GraphBottom=GraphHeight+GraphBorder;" & vbCrLf &
                      "var zoomTemp=1;" & vbCrLf &
                      "var PrecipitationMax=30;" & vbCrLf &
                      "var WeatherFont1='bold 20px Arial';" & vbCrLf &
                      "var WeatherFont2='14px Arial';" & vbCrLf &
                      "var WeatherFont3='bold 120px Arial';" & vbCrLf &
                      "var ForeColor='#FFFFFF';" & vbCrLf &
                      "var TextHeight=20;" & vbCrLf &
                      "var LoadedImages=0;" & vbCrLf &
                      "var tImgLoader;" & vbCrLf &
                      "var DayName=['So','Mo','Di','Mi','Do','Fr','Sa'];" & vbCrLf &
                      "var mouseButtonPressed=false;" & vbCrLf &
                      "var mouseDownPos;" & vbCrLf &
                      "var mouseMovePos;" & vbCrLf &
                      "var tGraphPosMover;" & vbCrLf

            ' JavaScript hoists function declarations, so these calls work before the definitions
            ' below. Init rounds Temp, Wind and Precip to one decimal (12.34 → 123.4 → 123 → 12.3)
            ' and Press to a whole number. It widens TempMin/TempMax to the data and starts a 100
            ' ms poll that redraws once every icon has loaded. windowResize runs after that
            ' widening. It sets GraphHeight to the canvas height minus 200 and
            ' zoomTemp=(GraphHeight-GraphTop)/(TempMax-TempMin). A 600 px canvas with 0 to 20 °C
            ' gives 380/20 = 19 px per degree, so 10 °C lands at y = 420-190 = 230.
            writeScriptWeather &= "Init();" & vbCrLf &
                      "windowResize();" & vbCrLf
            '****************************************************************************************************
            '* Init, 
            '****************************************************************************************************
            writeScriptWeather &= "function Init()" & vbCrLf &
                                  "{ Body=document.getElementById('body');" & vbCrLf &
                                  "  ForeCastCanvas=document.getElementById('ForeCastCanvas');" & vbCrLf &
                                  "  ForeCastCtx=ForeCastCanvas.getContext('2d');" & vbCrLf &
                                  "  CurrentCanvas=document.getElementById('CurrentCanvas');" & vbCrLf &
                                  "  CurrentCtx=CurrentCanvas.getContext('2d');" & vbCrLf &
                                  "  UnitCanvas=document.getElementById('UnitCanvas');" & vbCrLf &
                                  "  UnitCtx=UnitCanvas.getContext('2d');" & vbCrLf &
                                  "  ForeCastCanvas.addEventListener('touchstart',ForeCastMouseDown,false);" & vbCrLf &
                                  "  ForeCastCanvas.addEventListener('touchmove',ForeCastMouseMove,false);" & vbCrLf &
                                  "  ForeCastCanvas.addEventListener('touchend',ForeCastMouseUp,false);" & vbCrLf &
                                  "  document.onmouseup=ForeCastMouseUp;" & vbCrLf &
                                  "  window.onresize=windowResize;" & vbCrLf &
                                  "  ForeCastCanvas.onmousedown=ForeCastMouseDown;" & vbCrLf &
                                  "  document.onmousemove=ForeCastMouseMove;" & vbCrLf &
                                  "  ForeCastCanvas.ondblclick=ForeCastDblClick;" & vbCrLf &
                                  "" & vbCrLf &
                                  "  for(var i=0;i < WeatherZone.length;i++)" & vbCrLf &
                                  "     {WeatherZone[i].Temp=Math.round(WeatherZone[i].Temp*10)/10;" & vbCrLf &
                                  "      WeatherZone[i].Wind=Math.round(WeatherZone[i].Wind*10)/10;" & vbCrLf &
                                  "      WeatherZone[i].Press=Math.round(WeatherZone[i].Press);" & vbCrLf &
                                  "      WeatherZone[i].Precip=Math.round(WeatherZone[i].Precip*10)/10;" & vbCrLf &
                                  "      WeatherZone[i].img=new Image();" & vbCrLf &
                                  "      WeatherZone[i].img.onload=function(){LoadedImages++;};" & vbCrLf &
                                  "      WeatherZone[i].img.src=WeatherImagePath+WeatherZone[i].Symbol+'.png';" & vbCrLf &
                                  "      if(WeatherZone[i].Temp<TempMin) {TempMin=WeatherZone[i].Temp}" & vbCrLf &
                                  "      if(WeatherZone[i].Temp>TempMax) {TempMax=WeatherZone[i].Temp}" & vbCrLf &
                                  "   }" & vbCrLf &
                                  "  tImgLoader=setInterval(function(){ImgLoader()}, 100);" & vbCrLf &
                                  "  Current.Img=new Image();" & vbCrLf &
                                  "  Current.Img.onload=function(){DrawWeatherCurrent();};" & vbCrLf &
                                  "  Current.Img.src=WeatherImagePath+Current.Symbol+'.png';" & vbCrLf &
                                  "}" & vbCrLf
            '****************************************************************************************************
            '* windowResize
            '****************************************************************************************************
            writeScriptWeather &= "function windowResize()" & vbCrLf &
                                  "{ mainMenuResize();" & vbCrLf &
                                  "  if(! isMobil())" & vbCrLf &
                                  "    {var h=document.body.clientHeight-250;" & vbCrLf &
                                  "     document.getElementById('WetterCurrent').style.height=h;" & vbCrLf &
                                  "     document.getElementById('WetterUnit').style.height=h;" & vbCrLf &
                                  "     document.getElementById('WetterForeCast').style.height=h;" & vbCrLf &
                                  "    }" & vbCrLf &
                                  "  resizeCanvas('CurrentCanvas',0,0);" & vbCrLf &
                                  "  resizeCanvas('UnitCanvas',0,0);" & vbCrLf &
                                  "  resizeCanvas('ForeCastCanvas',0,0);" & vbCrLf &
                                  "  GraphHeight=ForeCastCanvas.height-200;" & vbCrLf &
                                  "  GraphBottom=GraphHeight+GraphBorder;" & vbCrLf &
                                  "  zoomTemp=(GraphHeight-GraphTop)/(TempMax-TempMin);" & vbCrLf &
                                  "  DrawWeatherCurrent();" & vbCrLf &
                                  "  DrawWeatherUnit();" & vbCrLf &
                                  "  DrawWeatherForeCast();" & vbCrLf &
                                  "}" & vbCrLf
            '****************************************************************************************************
            '* DrawWeatherCurrent
            '****************************************************************************************************
            writeScriptWeather &= "function DrawWeatherCurrent()" & vbCrLf &
                                  "{ CurrentCtx.clearRect(0,0,CurrentCanvas.width,CurrentCanvas.height);" & vbCrLf &
                                  "  CurrentCtx.font=WeatherFont2;" & vbCrLf &
                                  "  CurrentCtx.fillStyle='rgb(255,255,255)';" & vbCrLf &
                                  "  var x1=10;" & vbCrLf &
                                  "  var x2=130;" & vbCrLf &
                                  "  var y=30;" & vbCrLf &
                                  "  var th=20;" & vbCrLf &
                                  "  CurrentCtx.font=WeatherFont1;" & vbCrLf &
                                  "  CurrentCtx.fillText('Wetter in',x1,y); y+=25;" & vbCrLf &
                                  "  CurrentCtx.fillText(Current.CityName,x1,y); y+=40;" & vbCrLf &
                                  "  CurrentCtx.drawImage(Current.Img,x1,y-30,60,60);" & vbCrLf &
                                  "  CurrentCtx.fillText(Current.Temp+' °C',x1+60,y);" & vbCrLf &
                                  "  y+=40;" & vbCrLf &
                                  "  CurrentCtx.font=WeatherFont2;" & vbCrLf &
                                  "  CurrentCtx.fillText(Current.CloudsName,x1,y); " & vbCrLf &
                                  "  y+=th;" & vbCrLf &
                                  "  var DateTime=DateFromOADate(Current.Time,true);" & vbCrLf &
                                  "  CurrentCtx.fillText(DateTime,x1,y);" & vbCrLf &
                                  "  y+=th+th;" & vbCrLf &
                                  "  CurrentCtx.fillText('Wind:',x1,y);" & vbCrLf &
                                  "  CurrentCtx.fillText(Current.Wind+' m/s',x2,y);" & vbCrLf &
                                  "  y+=th;" & vbCrLf &
                                  "  CurrentCtx.fillText('Wolken:',x1,y);" & vbCrLf &
                                  "  CurrentCtx.fillText(Current.CloudsValue+' %',x2,y);" & vbCrLf &
                                  "  y+=th;" & vbCrLf &
                                  "  CurrentCtx.fillText('Luftdruck:',x1,y);" & vbCrLf &
                                  "  CurrentCtx.fillText(Current.Press+' hPa',x2,y);" & vbCrLf &
                                  "  y+=th;" & vbCrLf &
                                  "  CurrentCtx.fillText('Luftfeuchte:',x1,y);" & vbCrLf &
                                  "  CurrentCtx.fillText(Current.Humid+' %',x2,y);" & vbCrLf &
                                  "  y+=th;" & vbCrLf &
                                  "  CurrentCtx.fillText('Sonnenaufgang:',x1,y);" & vbCrLf &
                                  "  CurrentCtx.fillText(TimeFromOADate(Current.SunRise,false),x2,y);" & vbCrLf &
                                  "  y+=th;" & vbCrLf &
                                  "  CurrentCtx.fillText('Sonnenuntergang:',x1,y);" & vbCrLf &
                                  "  CurrentCtx.fillText(TimeFromOADate(Current.SunSet,false),x2,y);" & vbCrLf &
                                  "  y+=th;" & vbCrLf &
                                  "}" & vbCrLf
            '****************************************************************************************************
            '* DrawWeatherUnit
            '****************************************************************************************************
            writeScriptWeather &= "function DrawWeatherUnit()" & vbCrLf &
                                  "{ UnitCtx.fillStyle='#555555';" & vbCrLf &
                                  "  UnitCtx.clearRect(0,0,UnitCanvas.width,UnitCanvas.height);" & vbCrLf &
                                  "  UnitCtx.font=WeatherFont2;" & vbCrLf &
                                  "  UnitCtx.textAlign='center';" & vbCrLf &
                                  "  UnitCtx.fillStyle='#FFFFFF';" & vbCrLf &
                                  "  var x=UnitCanvas.width/2;" & vbCrLf &
                                  "  UnitCtx.beginPath();" & vbCrLf &
                                  "  UnitCtx.moveTo(UnitCanvas.width-0.5,0);" & vbCrLf &
                                  "  UnitCtx.lineTo(UnitCanvas.width-0.5,UnitCanvas.height);" & vbCrLf &
                                  "  UnitCtx.strokeStyle='rgba(255,255,255,0.2)';" & vbCrLf &
                                  "  UnitCtx.stroke();" & vbCrLf &
                                  "  UnitCtx.textAlign='right';" & vbCrLf &
                                  "  for(i=TempMin;i<=TempMax;i+=10)" & vbCrLf &
                                  "     {DrawTempUnit(i,UnitCanvas.width-5);" & vbCrLf &
                                  "     }" & vbCrLf &
                                  "  var txtTop=GraphBottom+GraphBorder+TextHeight; " & vbCrLf &
                                  "  txtTop+=TextHeight;" & vbCrLf &
                                  "  txtTop+=WeatherZone[0].img.height;" & vbCrLf &
                                  "  UnitCtx.textAlign='start';" & vbCrLf &
                                  "  UnitCtx.fillText('Wind',5,txtTop);txtTop+=TextHeight;" & vbCrLf &
                                  "  UnitCtx.fillText('Luftdr.',5,txtTop);txtTop+=TextHeight;" & vbCrLf &
                                  "  UnitCtx.fillText('Regen',5,txtTop);txtTop+=TextHeight;" & vbCrLf &
                                  "}" & vbCrLf
            '****************************************************************************************************
            '* DrawWeatherForeCast
            '****************************************************************************************************
            writeScriptWeather &= "function DrawWeatherForeCast()" & vbCrLf &
                                  "{ ForeCastCtx.clearRect(0,0,ForeCastCanvas.width,ForeCastCanvas.height);" & vbCrLf &
                                  "  ForeCastCtx.lineJoin='round';" & vbCrLf &
                                  "  ForeCastCtx.font=WeatherFont3;" & vbCrLf &
                                  "  ForeCastCtx.fillStyle='rgba(255,255,255,0.2)';" & vbCrLf &
                                  "  ForeCastCtx.textAlign='center';" & vbCrLf &
                                  "  ForeCastCtx.lineWidth=1;" & vbCrLf &
                                  "  ForeCastCtx.strokeStyle='rgba(255,255,255,0.05)';" & vbCrLf &
                                  "" & vbCrLf &
                                  "  //Horizontal UnitLinien" & vbCrLf &
                                  "  ForeCastCtx.beginPath();" & vbCrLf &
                                  "  for(i=TempMin;i<=TempMax;i+=10)" & vbCrLf &
                                  "     {DrawTempLine(i);" & vbCrLf &
                                  "     }" & vbCrLf &
                                  "" & vbCrLf &
                                  "  var FirstTimeZone=WeatherZone[0].Time;" & vbCrLf &
                                  "  var SecondTimeZone=WeatherZone[1].Time;" & vbCrLf &
                                  "  var DayWidth=ColumnWidth/(SecondTimeZone-FirstTimeZone);" & vbCrLf &
                                  "  var DayLength=Current.SunSet-Current.SunRise;" & vbCrLf &
                                  "  var x=GraphBorder+GraphPosX;" & vbCrLf &
                                  "  var ytold=0;" & vbCrLf &
                                  "  var zp=(GraphHeight-GraphTop)/PrecipitationMax;" & vbCrLf &
                                  "" & vbCrLf &
                                  "  //Vertikale Linien für Werte" & vbCrLf &
                                  "  for(var i=0;i<WeatherZone.length;i++)" & vbCrLf &
                                  "     {x=i*ColumnWidth+GraphBorder+GraphPosX;" & vbCrLf &
                                  "      yt=GraphBottom-(WeatherZone[i].Temp-TempMin)*zoomTemp;" & vbCrLf &
                                  "      ForeCastCtx.strokeStyle='rgba(255,255,255,0.1)';" & vbCrLf &
                                  "      ForeCastCtx.beginPath();" & vbCrLf &
                                  "      ForeCastCtx.moveTo(x,GraphBottom+GraphBorder);" & vbCrLf &
                                  "      ForeCastCtx.lineTo(x,yt);" & vbCrLf &
                                  "      ForeCastCtx.stroke();" & vbCrLf &
                                  "" & vbCrLf &
                                  "    //Vertikale Linien für Tageswechsel" & vbCrLf &
                                  "    if(i>0)" & vbCrLf &
                                  "      {if(Math.floor(WeatherZone[i].Time) > Math.floor(WeatherZone[i-1].Time))" & vbCrLf &
                                  "           {var dif=(WeatherZone[i].Time-Math.floor(WeatherZone[i].Time))*DayWidth;" & vbCrLf &
                                  "            var x2=x-dif;" & vbCrLf &
                                  "            var DayName=DayFromOADate(WeatherZone[i].Time-1,true);" & vbCrLf &
                                  "            ForeCastCtx.fillText(DayName,x2-DayWidth/2,GraphBottom);" & vbCrLf &
                                  "           }" & vbCrLf &
                                  "      } " & vbCrLf &
                                  "    ytold=yt;" & vbCrLf &
                                  "   }" & vbCrLf &
                                  "" & vbCrLf &
                                  "  //Niederschlag-GraphBorder" & vbCrLf &
                                  "  x=GraphBorder+GraphPosX;" & vbCrLf &
                                  "  var yp=0;" & vbCrLf &
                                  "  var pPrecip=new Array();" & vbCrLf &
                                  "  ForeCastCtx.font=WeatherFont2;" & vbCrLf &
                                  "" & vbCrLf &
                                  "  for(var i=0;i<WeatherZone.length;i++)" & vbCrLf &
                                  "     {x=i*ColumnWidth+GraphBorder+GraphPosX;" & vbCrLf &
                                  "      yp=GraphBottom+GraphBorder-WeatherZone[i].Precip*zp;" & vbCrLf &
                                  "      pPrecip[i]={x:x,y:yp};" & vbCrLf &
                                  "      if(WeatherZone[i].Precip>0.2)" & vbCrLf &
                                  "        {ForeCastCtx.fillText(WeatherZone[i].Precip+' mm',x,yp-3);}" & vbCrLf &
                                  "   }" & vbCrLf &
                                  "  ForeCastCtx.beginPath();" & vbCrLf &
                                  "  point2Curve(ForeCastCtx,pPrecip);" & vbCrLf &
                                  "  ForeCastCtx.fillStyle='rgba(0,0,255,0.5)';" & vbCrLf &
                                  "  ForeCastCtx.fill();" & vbCrLf &
                                  "" & vbCrLf &
                                  "  //Temperatur zeichnen " & vbCrLf &
                                  "  x=GraphBorder+GraphPosX;" & vbCrLf &
                                  "  var yt=GraphBottom-(WeatherZone[0].Temp-TempMin)*zoomTemp;" & vbCrLf &
                                  "  var iw=WeatherZone[0].img.width;" & vbCrLf &
                                  "  var iw2=iw/2;" & vbCrLf &
                                  "  var ih=WeatherZone[0].img.height;" & vbCrLf &
                                  "" & vbCrLf &
                                  "  ForeCastCtx.strokeStyle='rgba(255,255,255,1)';" & vbCrLf &
                                  "  ForeCastCtx.fillStyle=ForeColor;" & vbCrLf &
                                  "  var pTemp=new Array();" & vbCrLf &
                                  "" & vbCrLf &
                                  "  for(var i=0;i<WeatherZone.length;i++)" & vbCrLf &
                                  "     {x=i*ColumnWidth+GraphBorder+GraphPosX;" & vbCrLf &
                                  "      yt=GraphBottom-(WeatherZone[i].Temp-TempMin)*zoomTemp;" & vbCrLf &
                                  "      pTemp[i]={x:x,y:yt};" & vbCrLf &
                                  "      ForeCastCtx.fillText(WeatherZone[i].Temp+'°',x,yt-3); " & vbCrLf &
                                  "      txtTop=GraphBottom+GraphBorder+TextHeight; " & vbCrLf &
                                  "      var DateTime=TimeFromOADate(WeatherZone[i].Time,true);" & vbCrLf &
                                  "      ForeCastCtx.fillText(DateTime,x,txtTop); " & vbCrLf &
                                  "      ForeCastCtx.drawImage(WeatherZone[i].img,x-iw2,txtTop,iw,ih);" & vbCrLf &
                                  "      txtTop+=ih;" & vbCrLf &
                                  "      txtTop+=TextHeight;" & vbCrLf &
                                  "      ForeCastCtx.fillText(WeatherZone[i].Wind+' m/s',x,txtTop); " & vbCrLf &
                                  "      txtTop+=TextHeight;" & vbCrLf &
                                  "      ForeCastCtx.fillText(WeatherZone[i].Press+' hPa',x,txtTop); " & vbCrLf &
                                  "      txtTop+=TextHeight;" & vbCrLf &
                                  "      ForeCastCtx.fillText(WeatherZone[i].Precip+' mm',x,txtTop);" & vbCrLf &
                                  "     }" & vbCrLf &
                                  "  ForeCastCtx.beginPath();" & vbCrLf &
                                  "  point2Curve(ForeCastCtx,pTemp);" & vbCrLf &
                                  "  ForeCastCtx.stroke();" & vbCrLf &
                                  "" & vbCrLf &
                                  "  //Temperaturverlauf ForeCast" & vbCrLf &
                                  "  var Tgrd=ForeCastCtx.createLinearGradient(0,0,0,GraphBottom);" & vbCrLf &
                                  "  Tgrd.addColorStop(0,'rgba(255,0,0,0.3)');" & vbCrLf &
                                  "  Tgrd.addColorStop(0.5,'rgba(255,165,0,0.3)');" & vbCrLf &
                                  "  Tgrd.addColorStop(1,'rgba(0,0,255,0.3)');" & vbCrLf &
                                  "  ForeCastCtx.fillStyle=Tgrd;" & vbCrLf &
                                  "  ForeCastCtx.fill();" & vbCrLf &
                                  "" & vbCrLf &
                                  "  //Tag-Nachtverlauf" & vbCrLf &
                                  "  var DayCount=Math.ceil(WeatherZone.length*(SecondTimeZone-FirstTimeZone));" & vbCrLf &
                                  "  var SunRiseOffset=DayWidth*(FirstTimeZone-Current.SunRise);" & vbCrLf &
                                  "  var startX=GraphBorder+GraphPosX-SunRiseOffset;" & vbCrLf &
                                  "  var endX=startX+DayWidth;" & vbCrLf &
                                  "  const blendwidth=0.05;" & vbCrLf &
                                  "" & vbCrLf &
                                  "  //Tag-Nachtverlauf muss für jeden Tag wiederholt werden" & vbCrLf &
                                  "  var Ngrd=ForeCastCtx.createLinearGradient(startX,0,startX+WeatherZone.length*ColumnWidth,0);" & vbCrLf &
                                  "  for(var i=0;i<DayCount;i++)" & vbCrLf &
                                  "     {Ngrd.addColorStop(i/DayCount,'rgba(0,0,0,0.3)');" & vbCrLf &
                                  "      Ngrd.addColorStop((i+blendwidth)/DayCount,'rgba(0,0,0,0)');" & vbCrLf &
                                  "      Ngrd.addColorStop((i+DayLength)/DayCount,'rgba(0,0,0,0)');" & vbCrLf &
                                  "      Ngrd.addColorStop((i+DayLength+blendwidth)/DayCount,'rgba(0,0,0,0.3)');" & vbCrLf &
                                  "      Ngrd.addColorStop((i+1)/DayCount,'rgba(0,0,0,0.3)');" & vbCrLf &
                                  "   }" & vbCrLf &
                                  "  ForeCastCtx.fillStyle=Ngrd;" & vbCrLf &
                                  "  ForeCastCtx.fill();" & vbCrLf &
                                  "" & vbCrLf &
                                  "  //Vertikale Linien für Tageswechsel" & vbCrLf &
                                  "  ForeCastCtx.save();" & vbCrLf &
                                  "  ForeCastCtx.clip();" & vbCrLf &
                                  "  for(var i=1;i<WeatherZone.length;i++)" & vbCrLf &
                                  "     {x=i*ColumnWidth+GraphBorder+GraphPosX;" & vbCrLf &
                                  "      if(Math.floor(WeatherZone[i].Time) > Math.floor(WeatherZone[i-1].Time))" & vbCrLf &
                                  "         {var dif=(WeatherZone[i].Time-Math.floor(WeatherZone[i].Time))*DayWidth;" & vbCrLf &
                                  "          var x2=x-dif;" & vbCrLf &
                                  "          ForeCastCtx.strokeStyle='rgba(255,255,255,1)';" & vbCrLf &
                                  "          ForeCastCtx.beginPath();" & vbCrLf &
                                  "          ForeCastCtx.moveTo(x2,GraphBottom+GraphBorder);" & vbCrLf &
                                  "          ForeCastCtx.lineTo(x2,0);" & vbCrLf &
                                  "          ForeCastCtx.stroke();" & vbCrLf &
                                  "         }" & vbCrLf &
                                  "    } " & vbCrLf &
                                  "  //Vertikale Linie für aktuellen Zeitpunkt" & vbCrLf &
                                  "  var x=(Now-WeatherZone[0].Time)*DayWidth+GraphBorder+GraphPosX;" & vbCrLf &
                                  "  ForeCastCtx.strokeStyle='rgba(255,255,255,1)';" & vbCrLf &
                                  "  ForeCastCtx.fillStyle='rgba(255,255,255,1)';" & vbCrLf &
                                  "  ForeCastCtx.beginPath();" & vbCrLf &
                                  "  ForeCastCtx.moveTo(x,GraphBottom+GraphBorder);" & vbCrLf &
                                  "  ForeCastCtx.lineTo(x,GraphTop+4);" & vbCrLf &
                                  "  ForeCastCtx.lineWidth=4;" & vbCrLf &
                                  "  ForeCastCtx.stroke();" & vbCrLf &
                                  "  ForeCastCtx.fillText('jetzt',x-20,GraphBottom+10); " & vbCrLf &
                                  "  ForeCastCtx.restore();" & vbCrLf &
                                  "}" & vbCrLf
            '****************************************************************************************************
            '* DrawTempUnit
            '****************************************************************************************************
            writeScriptWeather &= "function DrawTempUnit(Temp,x)" & vbCrLf &
                                  "{ var t=Math.round(Temp);" & vbCrLf &
                                  "  var y=GraphBottom+(TempMin-t)*zoomTemp+0.3*TextHeight;" & vbCrLf &
                                  "  UnitCtx.fillText(t+'°C',x,y);" & vbCrLf &
                                  "}  " & vbCrLf
            '****************************************************************************************************
            '* DrawTempLine
            '****************************************************************************************************
            writeScriptWeather &= "function DrawTempLine(Temp)" & vbCrLf &
                                  "{ var y=(GraphBottom+(TempMin-Temp)*zoomTemp);" & vbCrLf &
                                  "  ForeCastCtx.moveTo(0,y);" & vbCrLf &
                                  "  ForeCastCtx.lineTo(ForeCastCanvas.width,y);" & vbCrLf &
                                  "  ForeCastCtx.stroke();" & vbCrLf &
                                  "}" & vbCrLf
            '****************************************************************************************************
            '* createPathWetterTemp
            '****************************************************************************************************
            writeScriptWeather &= "function createPathWetterTemp(x1,x2)" & vbCrLf &
                                  "{ForeCastCtx.beginPath();" & vbCrLf &
                                  " ForeCastCtx.moveTo(x1,0);" & vbCrLf &
                                  " ForeCastCtx.lineTo(x2,0);" & vbCrLf &
                                  " ForeCastCtx.lineTo(x2,ForeCastCanvas.height);" & vbCrLf &
                                  " ForeCastCtx.lineTo(x1,ForeCastCanvas.height);" & vbCrLf &
                                  " ForeCastCtx.closePath();" & vbCrLf &
                                  "}" & vbCrLf
            '****************************************************************************************************
            '* ImgLoader
            '****************************************************************************************************
            writeScriptWeather &= "function ImgLoader()" & vbCrLf &
                                  "{ if(LoadedImages==WeatherZone.length)" & vbCrLf &
                                  "    {clearInterval(tImgLoader);" & vbCrLf &
                                  "     DrawWeatherCurrent();" & vbCrLf &
                                  "     DrawWeatherForeCast();" & vbCrLf &
                                  "     DrawWeatherUnit();" & vbCrLf &
                                  "    }" & vbCrLf &
                                  "}" & vbCrLf
            '****************************************************************************************************
            '* DayFromOADate
            '****************************************************************************************************
            writeScriptWeather &= "function DayFromOADate(oaDate)" & vbCrLf &
                                  "{ var Offset=(new Date).getTimezoneOffset() / (24 * 60);" & vbCrLf &
                                  "  var Datum=new Date((oaDate - 25569 + Offset) * 86400000);" & vbCrLf &
                                  "  return DayName[Datum.getDay()];" & vbCrLf &
                                  "}" & vbCrLf
            '****************************************************************************************************
            '* point2Curve2
            '****************************************************************************************************
            writeScriptWeather &= "function point2Curve2(ctx,points)" & vbCrLf &
                                  "{ ctx.moveTo(points[0].x, points[0].y);" & vbCrLf &
                                  "  for(i=1;i<points.length-2;i++)" & vbCrLf &
                                  "     {var xc=(points[i].x+points[i+1].x)/2;" & vbCrLf &
                                  "      var yc=(points[i].y+points[i+1].y)/2;" & vbCrLf &
                                  "      ctx.quadraticCurveTo(points[i].x,points[i].y,xc,yc);" & vbCrLf &
                                  "   }" & vbCrLf &
                                  "  ctx.quadraticCurveTo(points[i].x,points[i].y,points[i+1].x,points[i+1].y);" & vbCrLf &
                                  "  ctx.lineTo(points[i+1].x,GraphBottom+GraphBorder);" & vbCrLf &
                                  "  ctx.lineTo(points[0].x,GraphBottom+GraphBorder);" & vbCrLf &
                                  "  ctx.closePath();" & vbCrLf &
                                  "}" & vbCrLf
            '****************************************************************************************************
            '* point2Curve
            '****************************************************************************************************
            writeScriptWeather &= "function point2Curve(ctx,points)" & vbCrLf &
                                  "{ ctx.moveTo(points[0].x, points[0].y);" & vbCrLf &
                                  "  var f=0.25;" & vbCrLf &
                                  "  var t=0.8;" & vbCrLf &
                                  "  var m=0;" & vbCrLf &
                                  "  var dx1=0;" & vbCrLf &
                                  "  var dy1=0;" & vbCrLf &
                                  "" & vbCrLf &
                                  "  var preP=points[0];" & vbCrLf &
                                  "  for(var i=1; i<points.length; i++)" & vbCrLf &
                                  "     {var curP=points[i];" & vbCrLf &
                                  "      nexP=points[i+1];" & vbCrLf &
                                  "      if(nexP)" & vbCrLf &
                                  vbTab & "    {m=(nexP.y-preP.y)/(nexP.x-preP.x);" & vbCrLf &
                                  "         dx2=(nexP.x-curP.x)*-f;" & vbCrLf &
                                  "         dy2=dx2*m*t;" & vbCrLf &
                                  "        }" & vbCrLf &
                                  "      else" & vbCrLf &
                                  "        {dx2=0;" & vbCrLf &
                                  "         dy2=0;" & vbCrLf &
                                  "        }" & vbCrLf &
                                  "      ctx.bezierCurveTo(preP.x-dx1,preP.y-dy1,curP.x+dx2,curP.y+dy2,curP.x,curP.y);" & vbCrLf &
                                  "      dx1=dx2;" & vbCrLf &
                                  "      dy1=dy2;" & vbCrLf &
                                  "      preP=curP;" & vbCrLf &
                                  "     }" & vbCrLf &
                                  "" & vbCrLf &
                                  "  i=points.length-2;" & vbCrLf &
                                  "  ctx.lineTo(points[i+1].x,GraphBottom+GraphBorder);" & vbCrLf &
                                  "  ctx.lineTo(points[0].x,GraphBottom+GraphBorder);" & vbCrLf &
                                  "  ctx.closePath();" & vbCrLf &
                                  "}" & vbCrLf

            '****************************************************************************************************
            '* GraphMover
            '****************************************************************************************************
            writeScriptWeather &= "function GraphMover(dir)" & vbCrLf &
                                  "{ GraphPosX+=dir*4;" & vbCrLf &
                                  "  setGraphposLimit();" & vbCrLf &
                                  "  DrawWeatherForeCast();" & vbCrLf &
                                  "}" & vbCrLf
            '****************************************************************************************************
            '* ForeCastMouseUp
            '****************************************************************************************************
            writeScriptWeather &= "function ForeCastMouseUp(e)" & vbCrLf &
                                  "{ e.preventDefault();" & vbCrLf &
                                  "  mouseButtonPressed=false;" & vbCrLf &
                                  "  clearInterval(tGraphPosMover);" & vbCrLf &
                                  "}  " & vbCrLf
            '****************************************************************************************************
            '* ForeCastMouseDown
            '****************************************************************************************************
            writeScriptWeather &= "function ForeCastMouseDown(e)" & vbCrLf &
                                  "{ mouseDownPos=getMousePos(ForeCastCanvas,e);" & vbCrLf &
                                  "  e.preventDefault();" & vbCrLf &
                                  "  if(mouseDownPos.x<ForeCastCanvas.width*0.05) {tGraphPosMover=setInterval(function(){GraphMover(1)}, 10);return;}" & vbCrLf &
                                  "  if(mouseDownPos.x>ForeCastCanvas.width*0.95) {tGraphPosMover=setInterval(function(){GraphMover(-1)}, 10);return;}" & vbCrLf &
                                  "  GraphPosXOld=GraphPosX;" & vbCrLf &
                                  "  mouseButtonPressed=true;" & vbCrLf &
                                  "}  " & vbCrLf
            '****************************************************************************************************
            '* ForeCastMouseMove
            '****************************************************************************************************
            writeScriptWeather &= "function ForeCastMouseMove(e)" & vbCrLf &
                                  "{ mouseMovePos=getMousePos(ForeCastCanvas,e);" & vbCrLf &
                                  "  e.preventDefault();" & vbCrLf &
                                  "  if(mouseMovePos.x<ForeCastCanvas.width*0.05)      {ForeCastCanvas.style.cursor='w-resize';}" & vbCrLf &
                                  "  else if(mouseMovePos.x>ForeCastCanvas.width*0.95) {ForeCastCanvas.style.cursor='e-resize';}" & vbCrLf &
                                  "  else {ForeCastCanvas.style.cursor='auto';}" & vbCrLf &
                                  "  if(mouseButtonPressed)" & vbCrLf &
                                  "    {GraphPosX=GraphPosXOld-(mouseDownPos.x-mouseMovePos.x);" & vbCrLf &
                                  "     setGraphposLimit();" & vbCrLf &
                                  "     DrawWeatherForeCast();" & vbCrLf &
                                  "    }" & vbCrLf &
                                  "}  " & vbCrLf
            '****************************************************************************************************
            '* ForeCastDblClick
            '****************************************************************************************************
            writeScriptWeather &= "function ForeCastDblClick(e)" & vbCrLf &
                                  "{ var pos=getMousePos(ForeCastCanvas,e);" & vbCrLf &
                                  "  if(pos.x<ForeCastCanvas.width*0.05) {GraphPosX=GraphBorder;}" & vbCrLf &
                                  "  if(pos.x>ForeCastCanvas.width*0.95) {GraphPosX=ForeCastCanvas.width-WeatherZone.length*ColumnWidth-GraphBorder;}" & vbCrLf &
                                  "  setGraphposLimit();" & vbCrLf &
                                  "  DrawWeatherForeCast();" & vbCrLf &
                                  "}" & vbCrLf
            '****************************************************************************************************
            '* setGraphposLimit
            '****************************************************************************************************
            writeScriptWeather &= "function setGraphposLimit()" & vbCrLf &
                                  "{ var GraphWidth=WeatherZone.length*ColumnWidth-GraphBorder;" & vbCrLf &
                                  "  if(GraphPosX>GraphBorder) {GraphPosX=GraphBorder;}" & vbCrLf &
                                  "  if(GraphPosX<ForeCastCanvas.width-GraphWidth) {GraphPosX=ForeCastCanvas.width-GraphWidth;}" & vbCrLf &
                                  "}" & vbCrLf

            '****************************************************************************************************
            '* Dummy für genutzte Funktionen, die aber im Templates nicht gebraucht werden
            '****************************************************************************************************
            writeScriptWeather &= "function setRaumPar(a,b,c)" & vbCrLf &
                                  "{" & vbCrLf &
                                  "}" & vbCrLf

            ' Empty like setRaumPar; a call with any arguments does nothing and returns undefined.
            writeScriptWeather &= "function setFensterPar(a,b,c)" & vbCrLf &
                                  "{" & vbCrLf &
                                  "}" & vbCrLf

            ' This has the same empty body as the two stubs above, and it is the last definition.
            ' After it the text is complete, and it reaches the caller through the function-name
            ' variable at End Function.
            writeScriptWeather &= "function setLichtPar(a,b,c)" & vbCrLf &
                                  "{" & vbCrLf &
                                  "}" & vbCrLf


        Catch ex As Exception
            ' The exception is logged and swallowed. The caller then gets the script text built up
            ' to the failing step, which can end partway through the code.
            storeException(ex, "")
        End Try
    End Function

End Module
