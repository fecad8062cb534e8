' Builds the browser-side JavaScript for a canvas widget that shows the light level from each
' compass direction together with moon, sun, cloud and rain icons. Current cWetter readings are
' spliced into the script text as literals. In the page, Init, the image-load poll, setSunValue,
' the timed mover and DrawSunViewer run in that order, all sharing the global SunImgList and
' SunValue arrays.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Net.NetworkInformation

Partial Module modJavaScripte

    Function writeScriptSunViewer() As String
        Dim html As String = ""
        Try
            ' Replace turns a comma decimal separator into the dot JavaScript needs, and Rain is
            ' lowercased to the literal true or false. Every SunImgList entry starts with pos and
            ' dest at 500, so each icon begins shifted off to the right.
            html =
"const eNord=0,eOst=1,eSued=2,eWest=3;
var Images=new Array();
var SunImgPathList=['Mond.png','Sonne.png','Wolke1.png','Wolke2.png','Regen1.png'];
var SunDirName=new Array;
SunDirName[eNord]='Nord';
SunDirName[eOst]='Ost';
SunDirName[eSued]='Süd';
SunDirName[eWest]='West';
var SunValue=new Array;
SunValue[eNord]=" & Replace(cWetter(eHimmelsrichtung.Nord).ToString(), ",", ".") & ";
SunValue[eOst]=" & Replace(cWetter(eHimmelsrichtung.Ost).ToString(), ",", ".") & ";
SunValue[eSued]=" & Replace(cWetter(eHimmelsrichtung.Süd).ToString(), ",", ".") & ";
SunValue[eWest]=" & Replace(cWetter(eHimmelsrichtung.West).ToString(), ",", ".") & ";
var isRain=" & cWetter.Rain.ToString.ToLower & ";
var SunViewerDiv=document.getElementById('SunViewerDiv');
var SunViewerCanvas=document.getElementById('SunViewerCanvas');
var SunViewerCtx=SunViewerCanvas.getContext('2d');
var CanvasZoomX=1;
var CanvasZoomY=1;
var imgOutpos=500;
var SunImgList=new Array;
SunImgList[SunImgList.length]={imgnum:0,xorig:0,yorig:0,w:90,h:90,pos:imgOutpos,dest:imgOutpos};
SunImgList[SunImgList.length]={imgnum:1,xorig:0,yorig:0,w:90,h:90,pos:imgOutpos,dest:imgOutpos};
SunImgList[SunImgList.length]={imgnum:3,xorig:5,yorig:-8,w:80,h:50,pos:imgOutpos,dest:imgOutpos};
SunImgList[SunImgList.length]={imgnum:2,xorig:-5,yorig:15,w:70,h:45,pos:imgOutpos,dest:imgOutpos};
SunImgList[SunImgList.length]={imgnum:2,xorig:-15,yorig:3,w:50,h:35,pos:imgOutpos,dest:imgOutpos};
SunImgList[SunImgList.length]={imgnum:2,xorig:5,yorig:-5,w:35,h:25,pos:imgOutpos,dest:imgOutpos};
SunImgList[SunImgList.length]={imgnum:4,xorig:-5,yorig:25,w:70,h:45,pos:imgOutpos,dest:imgOutpos};
"
            html &=
"var TextColor='" & ColFgLabel & "';
var LoadedSunImages=0;
var SunImagesLoaded=false;
var tSunImgLoader;
var tSunImgMover;
"
            ' Init runs as soon as the script executes, so SunViewerDiv and SunViewerCanvas must
            ' already be in the page. Image loads are counted in onload and polled every 500 ms.
            html &=
"Init();
function Init()
{ for(var i=0,len=SunImgPathList.length;i < len;i++)
     {Images[i]=new Image();
      Images[i].onload = function(){LoadedSunImages++;};
      Images[i].src=SunImgPathList[i];
     }
  tSunImgLoader=setInterval(function(){SunImgLoader()}, 500);
  SunViewerCanvas.onmousedown=DrawSunViewer;
  resizeSunViewer();
}
"
            ' Once all five images have loaded, polling stops and setSunValue(-1,0) places the
            ' icons from the injected readings.
            html &=
"function SunImgLoader()
{ if(LoadedSunImages==SunImgPathList.length)
    {clearInterval(tSunImgLoader);
     SunImagesLoaded=true;
     calcImgPos();
     setSunValue(-1,0);
    }
}
"
            ' Icons are centred on the canvas CSS size plus their xorig/yorig offsets. Until
            ' loading finishes no img is set, and DrawSunViewer skips entries without one.
            html &=
"function calcImgPos()
{ if(SunImagesLoaded)
    {var cx=SunViewerCanvas.clientWidth/2;
     var cy=SunViewerCanvas.clientHeight/2;
     for(var i=0;i < SunImgList.length;i++)
        {SunImgList[i].img=Images[SunImgList[i].imgnum];
         SunImgList[i].x=SunImgList[i].xorig+cx-SunImgList[i].w/2;
         SunImgList[i].y=SunImgList[i].yorig+cy-SunImgList[i].h/2;
        }
    }
}
"
            ' Each 30 ms tick moves pos toward dest by 20, 10, 4 or 2 as the gap drops below 60,
            ' 30 and 10. For example, 500 to 0 steps by 20 down to 60, then 40, 30, 20, 16, 12, 8,
            ' 6, 4, 2 and finally 0. The timer stops once no gap exceeds 1.
            html &=
"function SunImgMover()
{ var upd=false;
  for(var i=0;i < SunImgList.length;i++)
     {var dif=SunImgList[i].dest-SunImgList[i].pos;
      var difval=Math.abs(dif);
      var dir=(dif>0?1:-1)*20;
      if(Math.abs(dif)>1)
        {if(difval < 10) {SunImgList[i].pos+=dir/10;}
         else if(difval < 30) {SunImgList[i].pos+=dir/5;}
         else if(difval < 60) {SunImgList[i].pos+=dir/2;}
         else {SunImgList[i].pos+=dir;}
         upd=true;
        }
     }
  if(upd) 
    {DrawSunViewer();}
  else  
    {clearInterval(tSunImgMover);}
}
"
            ' A dir outside 0..3, such as -1, only re-evaluates the current values. It is daytime
            ' when north exceeds 500. The sun then shows above 20000, and the clouds show below
            ' 20000, 40000, 60000 and 80000, so a maximum of 30000 shows the sun with three
            ' clouds. Rain ignores daytime. A dest of 0 centres an icon, while imgOutpos pushes it
            ' off to the right.
            html &=
"function setSunValue(dir,value)
{ var SunMax=0;
  imgOutpos=parseInt(((SunViewerDiv.clientWidth/2)+90)*CanvasZoomX);
  if(dir>=0 && dir<SunValue.length)
    {SunValue[dir]=parseInt(value);}
  for(var i=0;i<SunValue.length;i++)
     {if(SunValue[i]>SunMax) {SunMax=SunValue[i];}}
  var DayTime=(SunValue[eNord] > 500);
  SunImgList[0].dest=(!DayTime) ? 0:imgOutpos;
  SunImgList[1].dest=((SunMax > 20000) && DayTime) ? 0:imgOutpos;
  SunImgList[2].dest=((SunMax < 20000) && DayTime) ? 0:imgOutpos;
  SunImgList[3].dest=((SunMax < 40000) && DayTime) ? 0:imgOutpos;
  SunImgList[4].dest=((SunMax < 60000) && DayTime) ? 0:imgOutpos;
  SunImgList[5].dest=((SunMax < 80000) && DayTime) ? 0:imgOutpos;
  SunImgList[6].dest=(isRain) ? 0:imgOutpos;
  for(var i=0;i < SunImgList.length;i++)
     {if(SunImgList[i].dest-SunImgList[i].pos)
        {clearInterval(tSunImgMover);
         tSunImgMover=setInterval(function(){SunImgMover()}, 30);
         break;
        }
     }
  DrawSunViewer();
  if(MainMenuId==0)
    {SunLightness=SunMax/100000;
     DrawHaus();
    }
 }
"
            ' Calls setSunValue with dir -1 so the rain icon moves without changing any reading.
            html &=
"function setRain(b)
{ isRain=b;
  setSunValue(-1,0);
}
"
            ' The backing width follows the div, and CanvasZoomX/Y convert CSS pixels to backing
            ' pixels. Because of that, imgOutpos and the icon positions are recomputed afterwards.
            html &=
"function resizeSunViewer()
{ SunViewerCanvas.width=SunViewerDiv.clientWidth-5;
  CanvasZoomX=SunViewerCanvas.width/SunViewerCanvas.clientWidth;
  CanvasZoomY=SunViewerCanvas.height/SunViewerCanvas.clientHeight;
  imgOutpos=parseInt(((SunViewerDiv.clientWidth/2)+90)*CanvasZoomX);
  calcImgPos();
  DrawSunViewer();
}
"
            ' Direction labels sit on an ellipse turned by HausRotation. With a rotation of 0,
            ' north gets -180°, where sin is 0 and cos is -1, so it lands at top centre, and east
            ' at -270° lands on the right. The rotation, sun height and azimuth are fixed into the
            ' text until the script is regenerated.
            html &=
"function DrawSunViewer()
{ var canvasWidth=SunViewerCanvas.clientWidth*CanvasZoomX;
  var canvasHeight=SunViewerCanvas.clientHeight*CanvasZoomY;
  SunViewerCtx.clearRect(0, 0, canvasWidth, canvasHeight);
  SunViewerCtx.fillStyle=TextColor;
  SunViewerCtx.textBaseline='top';
  SunViewerCtx.font='14px Arial';
  for(var i=0;i<SunImgList.length;i++)
     {var x=SunImgList[i].x*CanvasZoomX+SunImgList[i].pos;
      var y=SunImgList[i].y*CanvasZoomY-8;
      var w=SunImgList[i].w*CanvasZoomX;
      var h=SunImgList[i].h*CanvasZoomY;
      if(typeof(SunImgList[i].img)!='undefined')
        {SunViewerCtx.drawImage(SunImgList[i].img,x,y,w,h);}
     }
  SunViewerCtx.font='16px Arial';
  var SunValueTxtSize = SunViewerCtx.measureText('100kLx').width;
  SunViewerCtx.font='10px Arial';
  var SunDirTxtSize = SunViewerCtx.measureText('West').width;
  var TextBlockElipseWidth=parseInt((canvasWidth-SunValueTxtSize)/2);
  var TextBlockElipseHeight=parseInt((canvasHeight-55)/2);
  var rad=Math.PI/180;
  var CtrlCx=canvasWidth/2;
  var CtrlCy=canvasHeight/2-8;
  for(var i=0;i < SunValue.length;i++)
     {var winkel =-(i*90+" & Replace(cWetter.HausRotation.ToString().ToString, ",", ".") & "+180)*rad;
      var TextCx=CtrlCx + Math.sin(winkel) * TextBlockElipseWidth;
      var TextCy=CtrlCy + Math.cos(winkel) * TextBlockElipseHeight;
      SunViewerCtx.font='10px Arial';
      var txtSize=SunViewerCtx.measureText(SunDirName[i]).width;
      var txtPosX=TextCx-txtSize/2;
      var txtPosY=TextCy-6;
      SunViewerCtx.fillText(SunDirName[i],txtPosX,txtPosY-7);
      SunViewerCtx.font='14px Arial';
      var txt=getSunValueStr(i);
      txtSize=SunViewerCtx.measureText(txt).width;
      txtPosX=TextCx-txtSize/2;
      txtPosY=TextCy-8;
      SunViewerCtx.fillText(txt,txtPosX,txtPosY+5);
     }
  SunViewerCtx.font='10px Arial';
  var txt='Sonnenstand:    Höhe: '+parseInt(" & Replace(cWetter.SunHeight.ToString().ToString, ",", ".") & ")+'°    Azimut: '+parseInt(" & Replace(cWetter.SunAzimut.ToString().ToString, ",", ".") & ")+'°';
  var txtSize=SunViewerCtx.measureText(txt).width;
  SunViewerCtx.fillText(txt,(canvasWidth-txtSize)/2,canvasHeight-14);
}
"
            ' North is shown in lux and the other directions in truncated kilolux, so 45600
            ' becomes 45kLx.
            html &=
"function getSunValueStr(id)
{ if(id==eNord)
    {return SunValue[id]+'Lux';}
  else 
    {return parseInt(SunValue[id]/1000)+'kLx';}
}
"
        Catch ex As Exception
            ' On an exception, it is stored and the script text built so far is returned.
            storeException(ex, "")
        End Try
        Return html
    End Function

End Module
