Imports System.IO

Module modHtmlPage
    ''' <summary>
    ''' Writes the login page. The form posts the fields login, pwd and ConType to ?login.
    ''' </summary>
    Friend Function writeHTMLStartPage() As String
        ' The page is built by appending one line at a time to result. Each += creates a new
        ' string. The Catch returns whatever was appended before the failure, so a partial login
        ' page is possible.
        Dim result As String = ""
        Try
            result = ""
            ' Every markup line ends in vbCrLf. This only affects how readable the page source is;
            ' browsers ignore the line breaks between tags.
            result += "<!DOCTYPE html PUBLIC -//W3C//DTD XHTML 1.0 Transitional//EN http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd>" & vbCrLf
            ' lang='de' marks the document language as German, which matches the German labels
            ' further down.
            result += "<html lang='de' xmlns=http://www.w3.org/1999/xhtml>" & vbCrLf
            result += " <head>" & vbCrLf
            ' This starting viewport lets the user zoom. ScreenRotate replaces the whole content
            ' attribute once the page loads, so these values apply only until Init runs.
            result += "  <meta name='viewport' content='user-scalable=yes, width=device-width, height=device-height, initial-scale=1'/>" & vbCrLf
            ' The page declares ISO-8859-1. The umlauts in the markup only display correctly if
            ' the response bytes use that same encoding.
            result += "  <meta http-equiv=Content-Type content=text/html; charset=iso-8859-1 />" & vbCrLf
            ' The favicon path is relative, so the browser resolves icon.png against the URL the
            ' login page was served from.
            result += "  <link rel='icon' type='image/png' href='icon.png' />" & vbCrLf
            result += "  <title>DalmeRex - Haustechnik</title>" & vbCrLf
            result += "  <style type='text/css'>" & vbCrLf
            ' .f1 styles the large title paragraph. .f2 styles the prompt line and the span that
            ' wraps the form labels and inputs.
            result += "   .f1 { font-family: Verdana, sans-serif; font-weight: bold; font-size:75px; color: #bbb; text-shadow:black 10px 10px 15px;}" & vbCrLf
            result += "   .f2 { font-family: Verdana, sans-serif; font-weight: bold; font-size:16px; color: #fff; text-shadow:black 4px 4px 4px;}" & vbCrLf
            ' The box is centred by subtracting half its size: 350 is half of the 700px width and
            ' 200 half of the 400px height. Change these together with width and height.
            result += "   #bg {position:absolute;" & vbCrLf
            result += "        left:calc(50% - 350px);" & vbCrLf
            result += "        top:calc(50% - 200px);" & vbCrLf
            ' ScreenRotate reads this height and the width below back through clientHeight and
            ' clientWidth. Changing them changes both the centring offsets above and the zoom
            ' ratio the script computes.
            result += "        height:400px;" & vbCrLf
            result += "        width:700px;" & vbCrLf
            result += "        text-align:center;" & vbCrLf
            result += "        text-shadow:black 5px 5px 5px;" & vbCrLf
            ' A plain blue fill comes first. It stays visible when none of the gradient
            ' declarations further down is understood.
            result += "        background-color: #00f; " & vbCrLf
            result += "        border-radius: 22px;" & vbCrLf
            ' The offset shadow and the rounded corners apply to the whole 700x400 box. They do
            ' not change its size, so the clientWidth and clientHeight read by ScreenRotate stay
            ' 700 and 400.
            result += "        box-shadow: 10px 10px 25px #000;" & vbCrLf
            ' Several background declarations follow. The browser keeps the last one it
            ' understands.
            result += "        background: -moz-linear-gradient(left top,#001,#00f 50%,#0cf);  /* Firefox */" & vbCrLf
            result += "        background-image: -webkit-gradient(linear,left top,right bottom,color-stop(0, #001), color-stop(0.5, #00F), color-stop(1, #0CF));  /* Chrome, Safari */" & vbCrLf
            result += "        background-image: -o-linear-gradient(top left, #001 0%, #00F 50%, #0CF 100%);  /* Opera */" & vbCrLf
            result += "        background-image: -ms-linear-gradient(top left, #001 0%, #00F 50%, #0CF 100%); /* IE10 */" & vbCrLf
            result += "        background-image: linear-gradient(to bottom right, #001 0%, #00F 50%, #0CF 100%);" & vbCrLf
            result += "        background: linear-gradient(right, #004, #00f);  /* IE11 */" & vbCrLf
            result += "   }" & vbCrLf
            ' .submit is used only by the Start button. The 20px margin spaces it away from the
            ' password field within the same span.
            result += "   .submit {" & vbCrLf
            result += "    padding:5px;" & vbCrLf
            result += "    padding-left:20px;" & vbCrLf
            result += "    padding-right:20px;" & vbCrLf
            result += "    margin:20px;" & vbCrLf
            result += "    font-size:16px;" & vbCrLf
            result += "    font-weight:bold;" & vbCrLf
            result += "   }" & vbCrLf
            ' .textbox centres the typed text in both the name and password inputs. The size
            ' attribute on each input still sets its width.
            result += "   .textbox {" & vbCrLf
            result += "    text-align:center;" & vbCrLf
            result += "    font-size:16px;" & vbCrLf
            result += "   }" & vbCrLf
            result += "  </style>" & vbCrLf

            ' The script sits in the head but does nothing until the body's onload handler calls
            ' Init. By then #bg, the hidden ConType field and the viewport meta all exist.
            result += "  <script type='text/javascript'>" & vbCrLf
            result += "   function Init()" & vbCrLf
            ' navigator.connection exists only in some browsers. Without it the hidden ConType
            ' field keeps its value 'none'.
            result += "   {var con=navigator.connection;" & vbCrLf
            ' typeof on an undefined property returns 'undefined' without throwing. Browsers
            ' lacking navigator.connection therefore skip the block quietly instead of aborting
            ' Init.
            result += "    if(typeof(con) != 'undefined')" & vbCrLf
            result += "      {var ct=con.type;" & vbCrLf
            ' Writing the connection type into the hidden field makes it part of the POST to
            ' ?login, next to login and pwd.
            result += "       document.getElementById('ConType').value=ct;" & vbCrLf
            result += "      }" & vbCrLf
            ' Scaling runs once at load and again on every rotation.
            result += "    window.addEventListener('orientationchange', ScreenRotate);" & vbCrLf
            ' The direct call applies the scale at load time. The listener registered just before
            ' covers later rotations.
            result += "    ScreenRotate();" & vbCrLf
            result += "   }" & vbCrLf
            ' Scales the fixed 700x400 login box to 80% of the screen: by width at orientation
            ' angle 0, otherwise by height. Example: a 375px-wide screen gives 375/700 x 0.8 ≈
            ' 0.43.
            result += "   function ScreenRotate()" & vbCrLf
            result += "   {" & vbCrLf
            ' ScreenRotate looks up the box by id on each call, so it always measures the current
            ' element.
            result += "    var bg=document.getElementById('bg');" & vbCrLf
            ' clientWidth and clientHeight include padding but not borders. #bg sets no padding,
            ' so they return the 700 and 400 from the style block.
            result += "    var bw=bg.clientWidth;" & vbCrLf
            result += "    var bh=bg.clientHeight;" & vbCrLf
            ' The ternary returns window.width only when that value compares less than
            ' window.screen.width. Otherwise the screen width is used, and the same pattern picks
            ' the height on the next line.
            result += "    var ww=(window.width < window.screen.width ? window.width : window.screen.width);" & vbCrLf
            result += "    var wh=(window.height < window.screen.height ? window.height : window.screen.height);" & vbCrLf
            ' ratio starts at 1. The var declarations inside the branches refer to this same
            ' function-scoped variable in JavaScript, so whichever branch runs overwrites it.
            result += "    var ratio=1;" & vbCrLf
            ' A non-zero angle takes the height branch. Example: a landscape screen 390px high
            ' gives 390/400 x 0.8 = 0.78.
            result += "    if(screen.orientation.angle==0)" & vbCrLf
            result += "      {var ratio=(ww/bw)*0.8;}" & vbCrLf
            result += "    else" & vbCrLf
            result += "      {var ratio=(wh/bh)*0.8;}" & vbCrLf
            ' The doubled quotes are the Visual Basic escape for one quote character. The browser
            ' receives meta[name="viewport"], which selects the tag written in the head.
            result += "    var vp=document.querySelector('meta[name=""viewport""]');" & vbCrLf
            ' Setting the initial, minimum and maximum scale to the same ratio, with
            ' user-scalable=no, pins the zoom at that ratio.
            result += "    vp.setAttribute('content', 'user-scalable=no,initial-scale='+ratio+',minimum-scale='+ratio+',maximum-scale='+ratio);" & vbCrLf
            result += "   }" & vbCrLf
            result += "  </script>" & vbCrLf
            result += " </head>" & vbCrLf
            ' onload fires after the document and its resources have loaded. Init can therefore
            ' rely on #bg and ConType being in the DOM.
            result += " <body onload='Init()'>" & vbCrLf
            result += "  <div id='bg'>" & vbCrLf
            result += "   <p class='f1'>DalmeRex</p>" & vbCrLf
            result += "   <p class='f2'>Bitte Anmelden:</p>" & vbCrLf
            ' The form posts back to the same path with the query ?login. The server must
            ' recognise that query to tell a login from a normal page request.
            result += "   <form action='?login' method='post'>" & vbCrLf
            result += "    <span class='f2'>" & vbCrLf
            ' The names login and pwd are the posted field names; renaming them changes the
            ' request.
            result += "     <a>Name: </a><input type='text' class='textbox' size='10' name='login' autofocus/>" & vbCrLf
            ' type='password' masks the input in the browser only. The value is still sent as the
            ' plain form field pwd in the POST body.
            result += "     <a> Passwort: </a><input type='password' class='textbox' size='10' name='pwd'/>" & vbCrLf
            ' The field needs both attributes. The id lets Init find it with getElementById, and
            ' the name makes the browser include it in the POST.
            result += "     <input type='hidden' name='ConType' id='ConType' value='none'>" & vbCrLf
            result += "     <input type='submit' class='submit' value ='Start'/>" & vbCrLf
            result += "    </span>" & vbCrLf
            result += "   </form>" & vbCrLf
            result += "  </div>" & vbCrLf
            result += " </body>" & vbCrLf
            result += "</html>" & vbCrLf

        Catch ex As Exception
            ' The exception goes to storeException with an empty second argument. Execution then
            ' continues to the Return, so the caller still gets a string.
            storeException(ex, "")
        End Try

        ' result is never Nothing here, because it is initialised to an empty string before the
        ' Try.
        Return result
    End Function

    ''' <summary>
    ''' Builds the full main page for one user, choosing the module from WebUser(UserID).MenuId.
    ''' Each writer in this module catches its own exceptions, logs them and returns the markup
    ''' built up to that point. A failure therefore produces a page with a cut-off fragment, not an
    ''' empty response.
    ''' </summary>
    Friend Function writeHTMLMain(UserID As Integer, Optional isDemo As Boolean = False) As String
        ' Exceptions raised directly in this method, for example when WebUser(UserID) cannot be
        ' read, go to the Catch below. Whatever markup was appended before that point is returned.
        Dim result As String = ""
        Try
            result = ""
            result += "<!DOCTYPE html PUBLIC -//W3C//DTD XHTML 1.0 Transitional//EN http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd>" & vbCrLf
            result += "<html  lang='de' xmlns=http://www.w3.org/1999/xhtml>" & vbCrLf

            '''''''''''''''
            ' Header
            '''''''''''''''
            result += "<head>" & vbCrLf
            ' Unlike the login page, this viewport has no user-scalable setting, and no script in
            ' this module rewrites it. The browser's default zoom behaviour applies.
            result += "<meta name='viewport' content='width=device-width, height=device-height, initial-scale=1'/>" & vbCrLf
            result += "<link rel='icon' type='image/png' href='MainHausForm.png'/>" & vbCrLf
            result += "<title>DalmeRex - Haustechnik</title>" & vbCrLf
            ' Global.css and Footer.css load for every module. The module stylesheet linked after
            ' them wins over rules of equal specificity, so module styling can override the shared
            ' rules.
            result += "<link rel='Stylesheet' href='Global.css' type='text/css'>" & vbCrLf
            result += "<link rel='Stylesheet' href='Footer.css' type='text/css'>" & vbCrLf
            ' Only these eight values get a stylesheet, and the Select below gives the same eight
            ' a body. Any other MenuId falls through both, leaving just the top menu and the
            ' footer. Keep the two lists in step.
            Select Case WebUser(UserID).MenuId
                Case eModule.Haus
                    result += "<link rel='Stylesheet' href='Haus.css' type='text/css'>" & vbCrLf
                Case eModule.Heizung
                    result += "<link rel='Stylesheet' href='Heiz.css' type='text/css'>" & vbCrLf
                Case eModule.Lüftung
                    result += "<link rel='Stylesheet' href='Luft.css' type='text/css'>" & vbCrLf
                Case eModule.Diagramm
                    result += "<link rel='Stylesheet' href='Diag.css' type='text/css'>" & vbCrLf
                Case eModule.Multimedia
                    result += "<link rel='Stylesheet' href='mm.css' type='text/css'>" & vbCrLf
                Case eModule.Schaltplan
                    result += "<link rel='Stylesheet' href='Schaltplan.css' type='text/css'>" & vbCrLf
                Case eModule.Web
                    result += "<link rel='Stylesheet' href='WebCam.css' type='text/css'>" & vbCrLf
                Case eModule.Wetter
                    result += "<link rel='Stylesheet' href='Wetter.css' type='text/css'>" & vbCrLf
            End Select


            ' This inline script is in the head and is not deferred, so the isDemo constant exists
            ' before any script further down the page runs.
            result += "<script language='javascript' type='text/javascript'>" & vbCrLf
            ' Boolean.ToString yields "True" or "False". Lower-casing makes it the JavaScript
            ' literal true or false, which the script needs because JavaScript is case-sensitive.
            result += " const isDemo=" & isDemo.ToString.ToLower & ";" & vbCrLf
            result += "</script>" & vbCrLf

            result += "</head>" & vbCrLf

            '''''''''''''''
            ' Body
            '''''''''''''''
            result += " <body id='Body' class='Body' onload='setTime();readParameter();'>" & vbCrLf

            ' überlagerndes DIV für Photoviewer
            result += "  <!-- überlagerndes DIV für Photoviewer -->" & vbCrLf
            ' Overlay for full-size photos, hidden on load. The arrows pass -1 and +1 to
            ' bigPhotoNext.
            result += "  <div id='bigPhotoViewer' style='display:none;'>" & vbCrLf
            ' The image has no src. The photo viewer stays empty until something assigns one.
            result += "   <img id='bigPhotoImage'>" & vbCrLf
            ' The close, previous and next controls are anchors without href, so they act only
            ' through their onclick handlers.
            result += "   <a id='bigPhotoClose' onclick='bigPhotoClose()'>&#10006;</a>" & vbCrLf
            result += "   <a id='bigPhotoPrev'  onclick='bigPhotoNext(-1)'>&#10094;</a>" & vbCrLf
            result += "   <a id='bigPhotoNext'  onclick='bigPhotoNext(1)'>&#10095;</a>" & vbCrLf
            result += "  </div>" & vbCrLf

            ' BodyDiv wraps the top menu, the middle part and the footer. It is closed just before
            ' </body>.
            result += "  <div id='BodyDiv' class='BodyDiv'>" & vbCrLf
            ' The top menu is the first child of BodyDiv. It receives isDemo so that its links
            ' match the demo or live mode of this page.
            result += writeHTMLTopMenu(UserID, isDemo) & vbCrLf

            '''''''''''''''
            ' Mittelteil
            '''''''''''''''
            result += "<!--  Mittelteil -->" & vbCrLf
            ' Each case writes the module body and then its scripts. These are deferred, so they
            ' run after the whole document is parsed, in the order written here.
            ' ScriptHausParameter must stay ahead of ScriptHausMain, and ScriptSchaltplanParameter
            ' ahead of the other Schaltplan scripts.
            Select Case WebUser(UserID).MenuId
                Case eModule.Haus
                    ' The Haus page is a two-column layout, built by the left and right writers in
                    ' that order and followed by its two script tags.
                    result += writeHTMLBodyHausLeft() & vbCrLf
                    result += writeHTMLBodyHausRight(UserID) & vbCrLf
                    result += "<script src='ScriptHausParameter.js' type='text/javascript' defer></script>" & vbCrLf
                    result += "<script src='ScriptHausMain.js' type='text/javascript' defer></script>" & vbCrLf
                Case eModule.Heizung
                    result += writeHTMLBodyHeizLeft() & vbCrLf
                    result += writeHTMLBodyHeizRight() & vbCrLf
                    result += "<script src='ScriptHeizMain.js' type='text/javascript' defer></script>" & vbCrLf
                Case eModule.Lüftung
                    result += writeHTMLBodyLuftLeft(UserID) & vbCrLf
                    result += writeHTMLBodyLuftRight(UserID) & vbCrLf
                    result += "<script src='ScriptLuftMain.js' type='text/javascript' defer></script>" & vbCrLf
                Case eModule.Diagramm
                    result += writeHTMLBodyDiagLeft() & vbCrLf
                    result += writeHTMLBodyDiagRight() & vbCrLf
                    result += "<script src='ScriptDiag.js' type='text/javascript' defer></script>" & vbCrLf
                Case eModule.Multimedia
                    result += writeHTMLBodyMMLeft() & vbCrLf
                    result += writeHTMLBodyMMRight(UserID) & vbCrLf
                    ' Multimedia reuses ScriptHausParameter.js and loads it before
                    ' ScriptAudioPlayer.js and ScriptMM.js. Deferred order makes the parameter
                    ' script run first.
                    result += "<script src='ScriptHausParameter.js' type='text/javascript' defer></script>" & vbCrLf
                    result += "<script src='ScriptAudioPlayer.js' type='text/javascript' defer></script>" & vbCrLf
                    result += "<script src='ScriptMM.js' type='text/javascript' defer></script>" & vbCrLf
                Case eModule.Schaltplan
                    result += writeHTMLBodySchaltplan() & vbCrLf
                    ' This is the only script tag in the module with an id, so it is the one
                    ' script element that can be found with getElementById.
                    result += "<script src='ScriptSchaltplanParameter.js' id='ScriptSchaltplanParameter' type='text/javascript' defer></script>" & vbCrLf
                    result += "<script src='ScriptSchaltplanMain.js' type='text/javascript' defer></script>" & vbCrLf
                    result += "<script src='ScriptSchaltplanSheet.js' type='text/javascript' defer></script>" & vbCrLf
                    result += "<script src='ScriptSchaltplanTool.js' type='text/javascript' defer></script>" & vbCrLf
                    result += "<script src='ScriptSchaltplanLib.js' type='text/javascript' defer></script>" & vbCrLf
                Case eModule.Web
                    result += writeHTMLBodyWebCamLeft() & vbCrLf
                    result += writeHTMLBodyWebCamRight() & vbCrLf
                    result += "<script src='ScriptWebCam.js' type='text/javascript' defer></script>" & vbCrLf
                Case eModule.Wetter
                    result += writeHTMLBodyWetter() & vbCrLf
                    result += "<script src='ScriptWetter.js' type='text/javascript' defer></script>" & vbCrLf
            End Select
            ' The closing marker is written even when the Select matches no case, so the middle
            ' section can be empty between its two markers.
            result += "<!-- /Mittelteil -->" & vbCrLf

            ' FooterDiv
            result += writeHTMLFooter() & vbCrLf
            ' Deferred, so SunViewerCanvas in the footer already exists when this script runs.
            result += "<script src='ScriptSunViewer.js' type='text/javascript' defer></script>" & vbCrLf

            ' This closes BodyDiv, which was opened before the top menu, so the menu, middle part,
            ' footer and sun script all sit inside it.
            result += "</div>" & vbCrLf
            ' The four scripts that follow come after </body>. HTML parsers still place them in
            ' the document and run them in source order.
            result += "</body>" & vbCrLf
            ' These four scripts are not deferred, so they run as the parser reaches them, before
            ' any deferred module script. Module scripts can rely on what these define.
            result += "<script src='ScriptGlobal.js' type='text/javascript'></script>" & vbCrLf
            result += "<script src='ScriptSlider.js' type='text/javascript'></script>" & vbCrLf
            result += "<script src='ScriptSwitchOnOff.js' type='text/javascript'></script>" & vbCrLf
            result += "<script src='ScriptTimeProg.js' type='text/javascript'></script>" & vbCrLf
            ' The page ends here. Two onload functions in the body tag, setTime and readParameter,
            ' are called only after the load event, when all blocking and deferred scripts have
            ' run.
            result += "</html>" & vbCrLf

        Catch ex As Exception
            ' On failure the page stops at whatever was appended. Closing tags such as </body> and
            ' </html> may then be missing from the response.
            storeException(ex, "")
        End Try

        ' The returned string is the whole HTML document. The caller is responsible for sending it
        ' and for any encoding.
        Return result
    End Function

    ''' <summary>
    ''' Writes the top menu with one icon per public WebSite entry, followed by the banner.
    ''' </summary>
    Private Function writeHTMLTopMenu(UserID As Integer, isDemo As Boolean) As String
        ' result stays empty if the Catch fires before the opening div is appended. Otherwise it
        ' holds the menu up to the failing entry.
        Dim result As String = ""
        Try
            Dim i As Integer
            Dim count As Integer = 0
            ' TopMenuDiv wraps all icons and the banner. The banner div is floated right inside
            ' it, after the icons.
            result = "<div id='TopMenuDiv'>" & vbCrLf
            result += " <!-- Kopf, Auswahl Hauptmenü -->" & vbCrLf
            ' Every WebSite entry is checked in index order. An empty array produces a menu
            ' holding only the banner.
            For i = 0 To WebSite.Length - 1
                ' Entries without an image or not public get no icon, but the remaining ones keep
                ' their indices, so gaps in the numbering are expected.
                If WebSite(i).Image <> "" AndAlso WebSite(i).isPublic Then
                    count += 1
                    ' The active highlight compares MenuId with the array index i, while the page
                    ' body switches on eModule values, and the link carries i. WebSite must be
                    ' ordered so that index i equals the matching eModule value; otherwise the
                    ' highlighted icon and the shown module disagree.
                    Dim styleName As String = If(WebUser(UserID).MenuId = i, "RadioButtonActiv", "RadioButton")
                    ' The styleName chosen above applies in both modes, so demo pages also
                    ' highlight the entry whose index equals MenuId.
                    If isDemo Then
                        ' Demo mode links to static pages Demo0.html, Demo1.html and so on, one
                        ' per WebSite index, instead of the query link below.
                        result += " <a href='Demo" & i.ToString & ".html'><img src='" & WebSite(i).Image & ".png' class='" & styleName & "' title='" & WebSite(i).Name & "' alt='" & WebSite(i).Name & "'></a>" & vbCrLf
                    Else
                        ' The menu index travels in the query as ?MenuID?<index>. Any change to
                        ' this format must be matched wherever that query is read.
                        result += " <a href='?MenuID?" & i.ToString & "'><img src='" & WebSite(i).Image & ".png' class='" & styleName & "' title='" & WebSite(i).Name & "' alt='" & WebSite(i).Name & "'></a>" & vbCrLf
                    End If
                End If
            Next
            ' The banner div is written after the icons but floated right. It therefore appears at
            ' the right edge while the icons stay on the left.
            result += " <div id='BannerDiv' style='float:right;'>" & vbCrLf
            ' Clicking the banner image calls logout(). The page has no other logout control.
            result += "  <img src='panorama2.jpg' title='Logout' onclick='logout();'>" & vbCrLf
            result += " </div>" & vbCrLf
            result += " <!-- /Auswahl Hauptmenü -->" & vbCrLf
            ' Only the outer TopMenuDiv is closed here. The caller adds a line break after the
            ' returned string.
            result += "</div>" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try
        ' No UserID validation happens here. A failing WebUser(UserID) lookup inside the loop is
        ' caught and yields the icons written so far.
        Return result
    End Function

    ''' <summary>
    ''' Writes the footer: temperatures, wind, date, open windows and lights per floor, and the sun
    ''' canvas. All values are a snapshot taken at render time.
    ''' </summary>
    Private Function writeHTMLFooter() As String
        Dim result As String = ""
        Try
            Dim i As Integer
            ' The three icons show the heating and hot-water state at the moment of rendering.
            Dim imgName As String = If(cHeizung.IsOn(True), "TempVorlaufHeizEin.png", "TempVorlaufHeizAus.png")
            ' The return-temperature icon uses the same IsOn(True) test as the forward icon, so
            ' the two heating icons always show the same on or off image.
            Dim imgNameRücklauf As String = If(cHeizung.IsOn(True), "TempRücklaufHeizEin.png", "TempRücklaufHeizAus.png")
            ' The hot-water icon follows BrauchWasserIsOn rather than IsOn, so it can differ from
            ' the two heating icons.
            Dim imgNameBrauchWasser As String = If(cHeizung.BrauchWasserIsOn(True), "BrauchWasserEin.png", "BrauchWasserAus.png")

            ' The footer is built without UserID or isDemo, so every user and mode gets the same
            ' footer for the same plant state.
            result = "<!-- Fussteil -->" & vbCrLf
            result += "<div id='FooterDiv' class='FooterDiv'>" & vbCrLf

            ' linker Temp-Block
            result += " <!-- linker Temp-Block -->" & vbCrLf
            ' Each value anchor carries its own id (TempA, TempHV, TempI, TempHR, Wind, TempBr),
            ' so the values can be found individually in the DOM after the page loads.
            result += " <div id='InfoFootTemp'>" & vbCrLf
            result += "  <table>" & vbCrLf
            result += "   <tr>" & vbCrLf
            ' Each table row pairs an outdoor or indoor reading on the left with a heating reading
            ' on the right. An empty 15px spacer cell sits between them.
            result += "    <td align='left'><img src='TempAussen.png' title='Aussentemperatur'></td>" & vbCrLf
            ' The format has two sections: the first applies to zero and positive values, the
            ' second to negatives, so a sign is always written. Under a German culture the decimal
            ' separator is a comma, and Replace turns "+21,5°" into "+21.5°". Examples: 21.46
            ' gives "+21.5°", -3.2 gives "-3.2°", 0 gives "+0.0°".
            result += "    <td align='left'><a id='TempA' class='f14w'>" & Replace(Format(cHeizung.TempIstAussen(True), "+0.0°;-0.0°"), ",", ".") & "</a></td>" & vbCrLf
            result += "    <td width='15'></td>" & vbCrLf
            result += "    <td align='left'><img src='" & imgName & "' title='Heizung Vorlauf'></td>" & vbCrLf
            ' The forward temperature uses the same two-section format and comma replacement as
            ' the outdoor value, so it always carries a sign and a dot decimal.
            result += "    <td align='left'><a id='TempHV' class='f14w'>" & Replace(Format(cHeizung.TempIstHeizVorlauf(True), "+0.0°;-0.0°"), ",", ".") & "</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td align='left'><img src='TempInnen.png' title='Innentemperatur'></td>" & vbCrLf
            result += "    <td align='left'><a id='TempI' class='f14w'>" & Replace(Format(cHeizung.TempIstInnen(True), "+0.0°;-0.0°"), ",", ".") & "</a></td>" & vbCrLf
            result += "    <td></td>" & vbCrLf
            result += "    <td align='left'><img src='" & imgNameRücklauf & "' title='Heizung Rücklauf'></td>" & vbCrLf
            result += "    <td align='left'><a id='TempHR' class='f14w'>" & Replace(Format(cHeizung.TempIstHeizRuecklauf(True), "+0.0°;-0.0°"), ",", ".") & "</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td align='left'><img src='Wind.png' title='Windgeschwindigkeit'></td>" & vbCrLf
            ' "0m/s" rounds to whole metres per second, e.g. 3.6 gives "4m/s". No decimal
            ' separator appears, so no comma replacement is needed.
            result += "    <td align='left'><a id='Wind' class='f14w'>" & Format(cWetter.WindIstWert, "0m/s") & "</a></td>" & vbCrLf
            result += "    <td></td>" & vbCrLf
            result += "    <td align='left'><img src='" & imgNameBrauchWasser & "' title='Brauchwassertemperatur'></td>" & vbCrLf
            ' Hot-water temperature, formatted like the other temperatures, for example 48.04
            ' gives "+48.0°".
            result += "    <td align='left'><a id='TempBr' class='f14w'>" & Replace(Format(cHeizung.TempIstBrauchWasser(True), "+0.0°;-0.0°"), ",", ".") & "</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf

            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf
            result += " <!-- /linker Info-Block -->" & vbCrLf

            ' mittlerer Info-Block Zeit
            result += " <!-- mittlerer Info-Block Zeit-->" & vbCrLf
            ' InfoFootTime holds the weekday, the date and the empty clock anchor, each as a
            ' separate anchor.
            result += " <div id='InfoFootTime'>" & vbCrLf
            ' "dddd" writes the full weekday name in the current culture of the server thread.
            result += "  <a class='FontDate'>" & Format(Now, "dddd") & "</a>" & vbCrLf
            ' dd and MM are zero-padded to two digits and yyyy gives four digits. The dots are
            ' copied literally, so the result is day, month and year separated by dots.
            result += "  <a class='FontDate'>" & Format(Now, "dd.MM.yyyy") & "</a>" & vbCrLf
            ' The clock anchor is left empty; no time is written here.
            result += "  <a class='FontTime' id='Uhr'></a>" & vbCrLf
            result += " </div>" & vbCrLf
            result += " <!-- /mittlerer Info-Block Zeit-->" & vbCrLf

            ' rechter Info-Block Fenster und Lichter
            result += " <!-- rechter Info-Block Fenster und Lichter-->" & vbCrLf
            ' This block shows, per floor, how many windows are open and how many lights are on,
            ' with a button below that calls setAllLightOff.
            result += " <div id='InfoFootLight'>" & vbCrLf
            result += "  <table align='center'>" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td></td>" & vbCrLf
            result += "    <td align='center'><a class='f14w'>Fenster</a></td>" & vbCrLf
            result += "    <td align='center'><a class='f14w'>Lichter</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf

            ' Zeile pro Etage
            Dim FensterCnt As Integer() = New Integer(2) {}
            ' FensterCnt was created with upper bound 2, so it holds three zeroed counters for
            ' floors 0, 1 and 2. An Etage outside that range throws in the loop, and the Catch
            ' cuts the footer off after the Fenster/Lichter heading row.
            For Each par In FensterPar
                ' Only windows with a sensor are counted. A window without a sensor is never shown
                ' as open here.
                If par.isSensor And Not par.Closed Then
                    ' The window's room name is looked up to its floor, and the floor number is
                    ' used directly as the array index.
                    FensterCnt(RaumPar.Item(getRaumID4Name(par.Room)).Etage) += 1
                End If
            Next
            ' Same three counters for lights that are on. A light counts here whatever its Aktor
            ' value, even though writeLichterDiv gives lights with Aktor "---" no row.
            Dim LichterCnt As Integer() = New Integer(2) {}
            ' Each entry in LichtPar is visited once, so two entries naming the same room add two
            ' to that room's floor.
            For Each par In LichtPar
                ' OnOff is read at render time. A light switched afterwards does not change this
                ' count until the page is written again.
                If par.OnOff Then
                    ' The room name is turned into an id by getRaumID4Name and looked up in
                    ' RaumPar for its floor, as for windows. Example: two lights on in rooms of
                    ' floor 1 give LichterCnt = {0, 2, 0}.
                    LichterCnt(RaumPar.Item(getRaumID4Name(par.Room)).Etage) += 1
                End If
            Next
            ' Floor index i must mean the same floor as in writeHTMLBodyHausLeft. Both call
            ' setEtage(i), and the floor buttons there are ordered OG, EG, UG.
            For i = 0 To 2
                result += "   <tr>" & vbCrLf
                ' EtageName must hold at least three entries, indexed like FensterCnt and
                ' LichterCnt. The label is written as it stands, followed by a colon.
                result += "    <td width='15%'><a class='f14w'>" & EtageName(i) & ":</a></td>" & vbCrLf
                ' A count of zero gets class f14g, any other count f14r. The ids
                ' InfoFensterCnt0..2 and InfoLichterCnt0..2 carry the floor index.
                result += "    <td width='35%' align='center'><a id='InfoFensterCnt" & i.ToString & "' onclick='setEtage(" & i.ToString & ")' class='" & If(FensterCnt(i) = 0, "f14g", "f14r") & "'>" & FensterCnt(i).ToString & "</a></td>" & vbCrLf
                ' The light count follows the same colour rule as the window count. Example:
                ' LichterCnt(2) = 3 gives class f14r and text "3", while 0 gives f14g and "0".
                result += "    <td width='35%' align='center'><a id='InfoLichterCnt" & i.ToString & "' onclick='setEtage(" & i.ToString & ")' class='" & If(LichterCnt(i) = 0, "f14g", "f14r") & "'>" & LichterCnt(i).ToString & "</a></td>" & vbCrLf
                result += "   </tr>" & vbCrLf

            Next
            ' The final row leaves its first cell empty, so the button spans only the two count
            ' columns.
            result += "   <tr>" & vbCrLf
            result += "    <td></td>" & vbCrLf
            ' The button calls setAllLightOff with no argument, so it covers all lights, not only
            ' those of one floor.
            result += "    <td colspan='2' align='center'><button type='button' onclick='setAllLightOff()'>Alle Lichter Aus</button></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf
            result += " <!-- /rechter Info-Block  Fenster und Lichter-->" & vbCrLf

            ' rechter Info-Block Sonne
            result += " <!-- rechter Info-Block Sonne-->" & vbCrLf
            ' The sun block sits to the right of the window and light counts and contains only
            ' SunViewerCanvas inside SunViewerDiv.
            result += " <div id='InfoFootSunViewer'>" & vbCrLf
            result += "  <div id='SunViewerDiv' align='center'>" & vbCrLf
            ' The calc sizes set only the displayed size. A canvas drawing buffer stays at the
            ' default 300x150 unless width and height are set on the element, so the image is
            ' stretched until a script sizes it.
            result += "   <canvas id='SunViewerCanvas' style='width:calc(100% - 5px); height:calc(100% - 5px);'>Ihr Browser unterstützt kein Canvas.</canvas>" & vbCrLf
            result += "  </div>" & vbCrLf
            result += " </div>" & vbCrLf
            result += " <!-- /rechter Info-Block Sonne-->" & vbCrLf

            result += " <!-- /Info Block -->" & vbCrLf
            result += "</div>" & vbCrLf
            result += "<!-- /Fussteil -->" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try
        ' A failure in any of the heating or weather getters at the top leaves result empty, so
        ' the page then has no FooterDiv at all.
        Return result
    End Function

    ''' <summary>
    ''' Writes a list of switchable lights grouped by room, in RaumPar order. ID names the outer
    ''' div, Font1 styles the table, Font2 each light name, and BgColor fills the slider cell.
    ''' visible False hides the whole div with display:none.
    ''' </summary>
    Private Function writeLichterDiv(ID As String, SymbolHeight As Integer, Font1 As String, Font2 As String, BgColor As String, visible As Boolean) As String
        ' The same writer serves any caller that passes its own ID, so the outer div id is the
        ' only part that keeps two embedded copies apart. The inner ids stay tied to LichtPar
        ' indices.
        Dim result As String = ""
        Try
            Dim image As String
            ' Style is either empty or display:none;. It is appended after width:100%; inside one
            ' style attribute.
            Dim Style As String = If(visible, "", "display:none;")
            Dim className As String
            Dim imgText As String
            Dim imgTitle As String

            ' The div always has class ControlDiv and width 100%. Only the display rule depends on
            ' the visible argument.
            result = "  <div id='" & ID & "' class='ControlDiv' style='width:100%; " & Style & "'>" & vbCrLf
            ' Font1 is applied as the class of the whole table, so room headings and separators
            ' inherit it. Light names get Font2 separately.
            result += "   <table width='100%' class='" & Font1 & "'>" & vbCrLf
            ' A separator row opens the table, so the first room heading always sits below a rule.
            result += "    <tr><td colspan='4'><hr></td></tr>" & vbCrLf
            ' Rooms appear in RaumPar order. Within a room, lights keep their LichtPar order
            ' because indices are added in ascending order.
            For Each RP In RaumPar
                ' A fresh list per room means indices never carry over from the previous room.
                Dim LichtList As New List(Of Integer)
                ' Collects the LichtPar indices of the lights in this room. Matching is by exact
                ' room name, and every light is scanned once per room.
                For i = 0 To LichtPar.Count - 1
                    ' The match is an exact string comparison. A light whose Room differs from
                    ' every RaumPar name in case or spacing appears in no room and gets no row.
                    If LichtPar(i).Room = RP.Name Then LichtList.Add(i)
                Next
                ' A room without lights gets no heading and no separator. A room whose lights all
                ' have Aktor "---" still gets both, with no rows between them.
                If LichtList.Count > 0 Then
                    ' The heading anchor's id is "Licht" joined directly to the room name.
                    ' Example: room "Bad" gives id LichtBad, so the id carries any characters the
                    ' room name contains.
                    result += "    <tr><td colspan='4'><a id='Licht" & RP.Name & "'>Raum: " & RP.Name & "</a></td></tr>" & vbCrLf
                End If
                ' i here runs over positions in LichtList, and LichtList(i) converts back to the
                ' LichtPar index used in every id and lookup below.
                For i = 0 To LichtList.Count - 1
                    ' Lights whose actuator is "---" get no row.
                    If LichtPar(LichtList(i)).Aktor <> "---" Then
                        ' The icon shows the on or off state read at render time: LichtOn.png when
                        ' OnOff is true, otherwise LichtOff.png.
                        image = If(LichtPar(LichtList(i)).OnOff, "LichtOn.png", "LichtOff.png")
                        ' The slider starts at 100 for a light that is on and 0 for one that is
                        ' off.
                        imgText = If(LichtPar(LichtList(i)).OnOff, "100", "0")
                        ' Every light slider gets the same title 'Bool' and class Slider. Only the
                        ' id tells them apart.
                        imgTitle = "title='Bool'"
                        className = "Slider"

                        result += "    <tr>" & vbCrLf
                        ' Ids use the index into LichtPar, not the position within the room.
                        ' ImgLicht_n and Licht_n therefore name the same light wherever this list
                        ' is embedded.
                        result += "     <td><img id='ImgLicht_" & LichtList(i).ToString & "' src='" & image & "' height='" & SymbolHeight & "'></td>" & vbCrLf
                        ' The light name is inserted as it stands into the anchor text. It is
                        ' styled with the Font2 class, not inherited from the table.
                        result += "     <td><a class='" & Font2 & "'>" & LichtPar(LichtList(i)).Name & "</a></td>" & vbCrLf
                        ' The percent sign follows imgText, so a light that is on shows "100%" and
                        ' one that is off shows "0%". BgColor fills the cell, and the cell takes
                        ' half the table width.
                        result += "     <td style='background:" & BgColor & ";width:50%;'><div class='SliderDiv' id='LiDiv'><a id='Licht_" & LichtList(i).ToString & "' class='" & className & "' " & imgTitle & ">" & imgText & "%</a></div></td>" & vbCrLf
                        result += "    </tr>" & vbCrLf
                    End If
                Next
                ' The closing separator uses the same test as the heading. Every room with lights
                ' therefore gets exactly one heading and one closing rule.
                If LichtList.Count > 0 Then
                    result += "    <tr><td colspan='4'><hr></td></tr>" & vbCrLf
                End If
            Next
            result += "   </table>" & vbCrLf
            result += "  </div>" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

#Region "Haussteuerung"

    ''' <summary>
    ''' Floor buttons are ordered OG, EG, UG, and setEtage receives the array index. Reordering this
    ''' list renumbers the floors for the script and for the footer.
    ''' </summary>
    Private Function writeHTMLBodyHausLeft() As String
        Dim result As String = ""
        Try
            Dim i As Integer
            Dim imgName As String()
            Dim styleName As String

            ' Index 0 is OG, 1 EG and 2 UG. These are the indices setEtage receives and the same
            ' ones the footer rows pass for each floor.
            imgName = New String() {"OG", "EG", "UG"}
            result = "<div id='HausLeft'>" & vbCrLf
            ' Three buttons are written, one per imgName entry. Adding a floor means extending
            ' this array and the three-slot counters in writeHTMLFooter together.
            For i = 0 To imgName.Length - 1
                ' Only the first floor button is rendered active.
                styleName = If(i = 0, "RadioButtonActiv", "RadioButton")
                ' Example: i = 1 gives src HausEG.png, id btnEtage1, onclick setEtage(1), and alt
                ' and title "EG".
                result += " <img src='Haus" & imgName(i) & ".png' class='" & styleName & "' id='btnEtage" & i.ToString & "' onclick='setEtage(" & i.ToString & ")' alt='" & imgName(i) & "' title='" & imgName(i) & "'>" & vbCrLf
            Next
            result += " <div id='HausDiv'>" & vbCrLf
            ' HausCanvas is written empty inside HausDiv. The fallback text shows only in browsers
            ' without canvas support.
            result += "  <canvas id='HausCanvas'>Ihr Browser unterstützt kein Canvas.</canvas>" & vbCrLf
            result += " </div>" & vbCrLf
            result += "</div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Button i calls showControlDiv(i). The control divs follow in the order of the calls below,
    ''' then the three info panels, with DisableDiv last.
    ''' </summary>
    Private Function writeHTMLBodyHausRight(UserID As Integer) As String
        Dim result As String = ""
        Try
            Dim i As Integer
            Dim imgName As String()
            Dim titel As String()
            Dim styleName As String

            ' imgName and titel are parallel arrays read with the same index. The loop runs over
            ' imgName.Length, so titel must be at least as long or the title lookup throws.
            imgName = New String() {"Hand", "Timer", "Sonne", "Dämmer", "WindEis", "Fenster", "Licht"}
            ' Example: index 4 pairs WindEis.png with the title "Wind/Eis". Index 6 pairs
            ' Licht.png with "Lichtfunktionen".
            titel = New String() {"Grundfunktionen Ein/Aus", "Zeit", "Verschattung", "Dämmerung", "Wind/Eis", "Fensterfunktionen", "Lichtfunktionen"}
            result = "<div id='HausRight'>" & vbCrLf
            ' Seven buttons are written, indices 0 to 6. These match the seven control divs
            ' appended below, whose tables carry ids HausCtrlTable0 to HausCtrlTable6.
            For i = 0 To imgName.Length - 1
                ' Only button 0 is rendered active, matching ControlHand, the one control div
                ' written with display:inline.
                styleName = If(i = 0, "RadioButtonActiv", "RadioButton")
                ' Example: i = 2 gives src Sonne.png, id btnSubMenu2, onclick showControlDiv(2)
                ' and title "Verschattung". That button pairs with ControlSonne, the third control
                ' div.
                result += " <img src='" & imgName(i) & ".png' class='" & styleName & "' id='btnSubMenu" & i.ToString & "' onclick='showControlDiv(" & i.ToString & ")' alt='" & imgName(i) & "' title='" & titel(i) & "'>" & vbCrLf
            Next
            ' The order of these calls fixes the order of the control divs in the document.
            result += writeHTMLBodySubHausHand(UserID) & writeHTMLBodySubHausZeit(UserID)
            ' Sonne and Dämmer are the third and fourth divs, matching buttons 2 and 3.
            result += writeHTMLBodySubHausSonne(UserID) & writeHTMLBodySubHausDaemmer(UserID)
            ' The window writer comes before the light writer. That keeps ControlFenster at
            ' position 5 and ControlLicht at position 6, matching the Fenster and Licht buttons.
            result += writeHTMLBodySubHausEis(UserID) & writeHTMLBodySubHausFX(UserID) & writeHTMLBodySubHausLx(UserID)
            ' The three info panels follow all seven control divs. Only InfoRaum is written with
            ' display:inline.
            result += writeHTMLBodySubHausInfoRaum()
            result += writeHTMLBodySubHausInfoFenster()
            result += writeHTMLBodySubHausInfoLicht()
            ' DisableDiv is written empty and last inside HausRight, after every control and info
            ' panel.
            result += " <div class='DisableDiv' id='DisableDiv'>" & vbCrLf
            result += " </div>" & vbCrLf
            result += "</div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the first control panel: eight master switches in five rows, then the manual blind
    ''' controls with a target radio group and three position buttons.
    ''' </summary>
    Private Function writeHTMLBodySubHausHand(UserId As Integer) As String
        Dim result As String = ""
        Try
            ' display:inline makes this the control div shown on load, together with InfoRaum.
            result = " <div id='ControlHand' class='HausCtrlDiv' style='display:inline;'>" & vbCrLf
            ' The number in each HausCtrlTable id equals the button index that shows the panel.
            ' This table is 0, for button 0.
            result += "  <table id='HausCtrlTable0' class='HausCtrlTable' width='100%'>" & vbCrLf
            result += "   <!--1.Zeile-->" & vbCrLf
            ' The first row holds only the Master Automatik switch. Every later row of switches
            ' holds two.
            result += "   <tr height='36' colspan='2'>" & vbCrLf
            ' Every switch in this panel passes isMaster True, so its handler is
            ' switchOnOff(this,true). Switches in the other panels pass the default False.
            result += writeHTMLOnOffTableData(UserId, "Master Automatik", 45, "MasterOn", True)
            result += "   </tr>" & vbCrLf
            result += "   <!--2.Zeile-->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' Rows 2 to 5 pair related master switches: time programs with wind and ice, and low
            ' and high shading with low and high dusk, then light and window automation.
            result += writeHTMLOnOffTableData(UserId, "Zeit Programme", 45, "MaTcl", True)
            result += writeHTMLOnOffTableData(UserId, "Wind/Eis", 45, "MaWiEis", True)
            result += "   </tr>" & vbCrLf
            result += "   <!--3.Zeile-->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeHTMLOnOffTableData(UserId, "Verschattung Tief", 45, "MaSoTi", True)
            result += writeHTMLOnOffTableData(UserId, "Dämmerung Tief", 45, "MaDaTi", True)
            result += "   </tr>" & vbCrLf
            result += "   <!--4.Zeile-->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeHTMLOnOffTableData(UserId, "Verschattung Hoch", 45, "MaSoHo", True)
            result += writeHTMLOnOffTableData(UserId, "Dämmerung Hoch", 45, "MaDaHo", True)
            result += "   </tr>" & vbCrLf
            result += "   <!--5.Zeile-->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeHTMLOnOffTableData(UserId, "Automatik Licht", 45, "MaLi", True)
            result += writeHTMLOnOffTableData(UserId, "Automatik Fenster", 45, "MaFe", True)
            result += "   </tr>" & vbCrLf
            result += "   <tr height='30'>" & vbCrLf
            ' The heading row spans all four columns and separates the automatic switches from the
            ' manual controls below.
            result += "    <td colspan='4' align='center'><a class='f16wu' style='pointer:default;'>Manuelle Bedienung:</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr height='20'>" & vbCrLf
            result += "    <td></td>" & vbCrLf
            ' All radios share the name RollMan, so exactly one target is selected. ManHaus is
            ' preselected and ManRaum starts disabled.
            result += "    <td colspan=2><input type='radio' name='RollMan' id='ManFasNord' onclick='setManButtonsEnabled();'/><label for='ManFasNord'>FassadeNord</label></td>" & vbCrLf
            ' checked='checked' makes Haus the selected target on load. The other radios start
            ' unchecked.
            result += "    <td colspan=2><input type='radio' name='RollMan' id='ManHaus' checked='checked' onclick='setManButtonsEnabled();'/><label for='ManHaus'>Haus</label></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr height='20'>" & vbCrLf
            result += "    <td></td>" & vbCrLf
            result += "    <td colspan=2><input type='radio' name='RollMan' id='ManFasOst' onclick='setManButtonsEnabled();'/><label for='ManFasOst'>FassadeOst</label></td>" & vbCrLf
            result += "    <td colspan=2><input type='radio' name='RollMan' id='ManEtage' onclick='setManButtonsEnabled();'/><label for='ManEtage'>Etage</label></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr height='20'>" & vbCrLf
            result += "    <td></td>" & vbCrLf
            ' The same ChrW character goes into the id, the for attribute and the label text, so
            ' the label stays bound to its radio.
            result += "    <td colspan=2><input type='radio' name='RollMan' id='ManFasS" & ChrW(&HFC) & "d' onclick='setManButtonsEnabled();'/><label for='ManFasS" & ChrW(&HFC) & "d'>FassadeS" & ChrW(&HFC) & "d</label></td>" & vbCrLf
            ' ManRaum is written disabled, so it cannot be chosen by clicking until something
            ' removes the disabled attribute.
            result += "    <td colspan=2><input type='radio' name='RollMan' id='ManRaum' disabled onclick='setManButtonsEnabled();'/><label for='ManRaum'>Raum</label></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr height='20'>" & vbCrLf
            result += "    <td></td>" & vbCrLf
            result += "    <td colspan=2><input type='radio' name='RollMan' id='ManFasWest' onclick='setManButtonsEnabled();'/><label for='ManFasWest'>FassadeWest</label></td>" & vbCrLf
            result += "    <td colspan=2></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr height='30'>" & vbCrLf
            result += "    <td colspan=4 align='center'>" & vbCrLf
            ' Hoch sends 0, Tief sends 100 and Verschatten sends 50 to btn_manSetRollPos.
            result += "     <button type='button' style='width:100px;' id='btnManVerschatten' onclick='btn_manSetRollPos(50)'>Verschatten</button>" & vbCrLf
            ' Each button passes a fixed number. The button order on screen is Verschatten, Hoch,
            ' Tief, which differs from the numeric order 50, 0, 100.
            result += "     <button type='button' style='width:100px;' id='btnManHoch' onclick='btn_manSetRollPos(0)'>Hoch</button>" & vbCrLf
            result += "     <button type='button' style='width:100px;' id='btnManTief' onclick='btn_manSetRollPos(100)'>Tief</button>" & vbCrLf
            result += "    </td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the Zeit panel: one time switch and the shared time-program row.
    ''' </summary>
    Private Function writeHTMLBodySubHausZeit(UserId As Integer) As String
        Dim result As String = ""
        Try
            ' This div has no inline style, unlike ControlHand. Whether it shows on load depends
            ' on the HausCtrlDiv class in the stylesheet.
            result = " <div id='ControlTimer' class='HausCtrlDiv'>" & vbCrLf
            result += "  <table id='HausCtrlTable1' class='HausCtrlTable' width='100%'>" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' TcOn is also the id of the time switch in the heating and ventilation pages. Only
            ' one module is rendered per page, so the id stays unique.
            result += writeHTMLOnOffTableData(UserId, "Zeit", 45, "TcOn")
            result += "    <td></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            ' writeHTMLTimeCtrlTableRow writes the fixed ids TimeDiv and TimeCanvas, so it may be
            ' called at most once per page. Only one module body is written per page, which keeps
            ' that true.
            result += writeHTMLTimeCtrlTableRow()
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the shading panel as a two-column table: low-position settings on the left and
    ''' high-position settings on the right, with a final row for the sun elevation.
    ''' </summary>
    Private Function writeHTMLBodySubHausSonne(UserId As Integer) As String
        Dim result As String = ""
        Try
            result = " <div id='ControlSonne' class='HausCtrlDiv'>" & vbCrLf
            result += "  <table id='HausCtrlTable2' class='HausCtrlTable' width='100%'>" & vbCrLf
            result += "   <!-- 1.Zeile -->" & vbCrLf
            result += "   <tr height='36' colspan='2'>" & vbCrLf
            ' The two switches in this row head the two columns of sliders beneath. SoTiOn goes
            ' with the So-Ti ids and SoHoOn with the So-Ho ids.
            result += writeHTMLOnOffTableData(UserId, "Sonne Tief", 45, "SoTiOn")
            result += writeHTMLOnOffTableData(UserId, "Sonne Hoch", 45, "SoHoOn")
            result += "   </tr>" & vbCrLf
            result += "   <!-- 2.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' Sliders come in pairs: the left column belongs to the Tief switch and the right to
            ' the Hoch switch in the first row.
            result += writeSliderTableData("Sonne.png", 40, "SoTiLux", ColBgBody)
            result += writeSliderTableData("Bedeckt.png", 40, "SoHoLux", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 3.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("ZögerTief.png", 36, "SoTiZo", ColBgBody)
            result += writeSliderTableData("ZögerHoch.png", 36, "SoHoZo", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 4.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' Both columns use the same outdoor-limit icon, and the next row shares the
            ' indoor-limit icon. Only the id prefix tells the columns apart.
            result += writeSliderTableData("TempGrenzAussen.png", 36, "SoTiTempA", ColBgBody)
            result += writeSliderTableData("TempGrenzAussen.png", 36, "SoHoTempA", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 5.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("TempGrenzInnen.png", 36, "SoTiTempI", ColBgBody)
            result += writeSliderTableData("TempGrenzInnen.png", 36, "SoHoTempI", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 6.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("Roll.png", 36, "SoTiPo", ColBgBody)
            result += writeSliderTableData("Roll.png", 36, "SoHoPo", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 7.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("RollWinkel.png", 36, "SoTiWi", ColBgBody)
            result += writeSliderTableData("RollWinkel.png", 36, "SoHoWi", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 8.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' The last slider row breaks the pairing. SoAzi sits in the left column and SoBal in
            ' the right, and neither has a partner in the other column.
            result += writeSliderTableData("Azimut.png", 36, "SoAzi", ColBgBody)
            result += writeSliderTableData("RollBalance.png", 36, "SoBal", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 9.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' This row has only the elevation icon and the SoAzHo slider, so the right column is
            ' empty.
            result += "    <td><img src='HöhenWinkel.png' height='36'></td>" & vbCrLf
            ' This slider is written by hand with the initial text 0. writeSliderTableData would
            ' write "." instead.
            result += "    <td style='background:" & ColBgBody & ";'><div class='SliderDiv'><a id='SoAzHo' class='Slider'>0</a></div></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            ' An empty row closes this table, as it does in the other Haus control and info
            ' tables.
            result += "   <tr></tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the dusk panel in the same two-column layout as the shading panel, followed by the
    ''' night ventilation settings.
    ''' </summary>
    Private Function writeHTMLBodySubHausDaemmer(UserId As Integer) As String
        Dim result As String = ""
        Try
            result = " <div id='ControlDämmer' class='HausCtrlDiv'>" & vbCrLf
            result += "  <table id='HausCtrlTable3' class='HausCtrlTable' width='100%'>" & vbCrLf
            result += "   <!-- 1.Zeile -->" & vbCrLf
            result += "   <tr height='36' colspan='2'>" & vbCrLf
            ' DaTiOn heads the left column of Da-Ti sliders and DaHoOn the right column of Da-Ho
            ' sliders.
            result += writeHTMLOnOffTableData(UserId, "Dämmer Tief", 45, "DaTiOn")
            result += writeHTMLOnOffTableData(UserId, "Dämmer Hoch", 45, "DaHoOn")
            result += "   </tr>" & vbCrLf
            result += "   <!-- 2.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' Both brightness sliders here use Sonne.png, while the shading panel shows
            ' Bedeckt.png for its right column.
            result += writeSliderTableData("Sonne.png", 40, "DaTiLux", ColBgBody)
            result += writeSliderTableData("Sonne.png", 40, "DaHoLux", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 3.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("ZögerTief.png", 36, "DaTiZo", ColBgBody)
            result += writeSliderTableData("ZögerHoch.png", 36, "DaHoZo", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 4.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("RollWinkel.png", 36, "DaTiWi", ColBgBody)
            result += writeSliderTableData("RollWinkel.png", 36, "DaHoWi", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 5.Zeile -->" & vbCrLf
            result += "   <tr height='36' colspan='2'>" & vbCrLf
            ' Night ventilation shares this panel. Its sliders below fill only the left column.
            result += writeHTMLOnOffTableData(UserId, "Nachts Lüften", 45, "NlOn")
            ' The insect-protection switch shares the row with NlOn. The three Nl sliders below
            ' all sit in the left column.
            result += writeHTMLOnOffTableData(UserId, "Insektenschutz", 45, "NlIs")
            result += "   </tr>" & vbCrLf
            result += "   <!-- 6.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' Each of these rows writes a single slider, so its row is one slider pair shorter
            ' than the dusk rows above.
            result += writeSliderTableData("TempGrenzAussen.png", 36, "NlTemp", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 7.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("Roll.png", 36, "NlPo", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 8.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("RollWinkel.png", 36, "NlWi", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <tr></tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>   " & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the wind and ice panel: each switch is followed by its own sliders, one per row.
    ''' </summary>
    Private Function writeHTMLBodySubHausEis(UserId As Integer) As String
        Dim result As String = ""
        Try
            result = " <div id='ControlWindEis' class='HausCtrlDiv'>" & vbCrLf
            result += "  <table id='HausCtrlTable4' class='HausCtrlTable' width='100%'>" & vbCrLf
            result += "   <!-- 1.Zeile -->" & vbCrLf
            result += "   <tr height='36' colspan='3'>" & vbCrLf
            ' The wind switch controls the threshold slider WindVal and the delay slider WindZo
            ' written below it.
            result += writeHTMLOnOffTableData(UserId, "Wind", 45, "WindOn")
            result += "   </tr>" & vbCrLf
            result += "   <!-- 2.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' Only one slider per row in this panel, so every row has two cells.
            result += writeSliderTableData("Wind.png", 36, "WindVal", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 3.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("ZögerTief.png", 36, "WindZo", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 4.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' The ice switch is followed by two sliders, EisEin and EisAus, in that order.
            result += writeHTMLOnOffTableData(UserId, "Eis", 45, "EisOn")
            result += "   </tr>" & vbCrLf
            result += "   <!-- 5.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' EisEin and EisAus use their own icons, EisEin.png and EisAus.png.
            result += writeSliderTableData("EisEin.png", 36, "EisEin", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 3.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("EisAus.png", 36, "EisAus", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <tr></tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the light panel: two switches, CopyOn and LuxOn, each in its own row. No sliders are
    ''' written here.
    ''' </summary>
    Private Function writeHTMLBodySubHausLx(UserId As Integer) As String
        Dim result As String = ""
        Try
            ' This div is written last among the control divs, matching button 6 (Licht).
            result = " <div id='ControlLicht' class='HausCtrlDiv'>" & vbCrLf
            ' Table number 6 belongs to the light panel even though writeHTMLBodySubHausFX,
            ' written just before it, uses 5.
            result += "  <table id='HausCtrlTable6' class='HausCtrlTable' width='100%'>" & vbCrLf
            result += "   <!-- 1.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeHTMLOnOffTableData(UserId, "Kopieren", 45, "CopyOn")
            result += "   </tr>" & vbCrLf
            result += "   <!-- 2.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeHTMLOnOffTableData(UserId, "Helligkeit", 45, "LuxOn")
            result += "   </tr>" & vbCrLf
            result += "   <!-- 3.Zeile -->" & vbCrLf
            ' The third row is written with no cells, so it holds space only through its height
            ' attribute.
            result += "   <tr height='36'>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr></tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the window panel: three rules, each a switch followed by its delay or position
    ''' sliders.
    ''' </summary>
    Private Function writeHTMLBodySubHausFX(UserId As Integer) As String
        Dim result As String = ""
        Try
            ' ControlFenster is the sixth control div in document order and pairs with button 5.
            result = " <div id='ControlFenster' class='HausCtrlDiv'>" & vbCrLf
            result += "  <table id='HausCtrlTable5' class='HausCtrlTable' width='100%'>" & vbCrLf
            result += "   <!-- 1.Zeile -->" & vbCrLf
            result += "   <tr height='36' colspan='3'>" & vbCrLf
            ' The first rule's switch FaRoHo is followed by a single delay slider, FaZoTi.
            result += writeHTMLOnOffTableData(UserId, "Fenster offen -> Rollladen hoch", 45, "FaRoHo")
            result += "   </tr>" & vbCrLf
            result += "   <!-- 2.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("ZögerTief.png", 36, "FaZoTi", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 3.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' The rain rule ReTi has two sliders after it: the delay ReZoTi and the blind position
            ' RePo.
            result += writeHTMLOnOffTableData(UserId, "Fenster offen und Regen -> Roll Tief", 45, "ReTi")
            result += "   </tr>" & vbCrLf
            result += "   <!-- 4.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("ZögerTief.png", 36, "ReZoTi", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 5.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("Roll.png", 36, "RePo", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 6.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            ' The privacy rule SiSuOn is followed by one brightness slider, SiSuLux.
            result += writeHTMLOnOffTableData(UserId, "Sichtschutz bei Licht", 45, "SiSuOn")
            result += "   </tr>" & vbCrLf
            result += "   <!-- 7.Zeile -->" & vbCrLf
            result += "   <tr height='36'>" & vbCrLf
            result += writeSliderTableData("Dämmer.png", 36, "SiSuLux", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <tr></tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the power-consumption panel with placeholder values. The server fills in no readings.
    ''' </summary>
    Private Function writeHTMLBodySubHausInfoRaum() As String
        Dim result As String = ""
        Try
            ' display:inline makes this the info panel visible on load, next to ControlHand.
            ' InfoFenster and InfoLicht have no inline style.
            result = " <div id='InfoRaum' class='HausInfoDiv' style='display:inline;'>" & vbCrLf
            result += "  <table class='InfoHeader' style='width:100%;'>" & vbCrLf
            result += "   <!-- 1.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td colspan='4'>" & vbCrLf
            result += "     <a>Stromverbrauch:</a>" & vbCrLf
            ' InfoRaumName is left empty. The heading reads "Stromverbrauch:" followed by nothing
            ' until the anchor's text is set.
            result += "     <a id='InfoRaumName'></a>" & vbCrLf
            result += "    </td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <!-- 2.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td><a>Aktuell:</a></td>" & vbCrLf
            ' Each value anchor starts as "---". The ids Lw, Lzt, Lzw, Lzm and Lzj mark the
            ' current, day, week, month and year values in the labels beside them.
            result += "    <td><a id='Lw'>---</a></td>" & vbCrLf
            result += "    <td><a>Tag:</a></td>" & vbCrLf
            result += "    <td><a id='Lzt'>---</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <!-- 3.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td><a>Woche:</a></td>" & vbCrLf
            result += "    <td><a id='Lzw'>---</a></td>" & vbCrLf
            result += "    <td><a>Monat:</a></td>" & vbCrLf
            result += "    <td><a id='Lzm'>---</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <!-- 4.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td><a>Jahr:</a></td>" & vbCrLf
            result += "    <td><a id='Lzj'>---</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr></tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the window info panel: a header, two read-only style sliders for position and angle,
    ''' and a list box.
    ''' </summary>
    Private Function writeHTMLBodySubHausInfoFenster() As String
        Dim result As String = ""
        Try
            ' Like InfoLicht, this panel has no inline display style, unlike InfoRaum.
            result = " <div id='InfoFenster' class='HausInfoDiv'>" & vbCrLf
            result += "  <table>" & vbCrLf
            result += "   <!-- 1.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            ' The header anchor starts with the text "Fenster:". Its id lets the text be replaced
            ' as a whole.
            result += "    <td colspan='5' class='InfoHeader'><a id='InfoFensterName'>Fenster:</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <!-- 2.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td width='45'><img src='Roll.png' height='36'></td>" & vbCrLf
            ' CurPo and CurWi start with the text 0, not the "." that writeSliderTableData writes.
            result += "    <td style='background:" & ColBgBody & ";'><div class='SliderDiv'><a id='CurPo' class='Slider'>0</a></div></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <!-- 3.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td><img src='RollWinkel.png' height='36'></td>" & vbCrLf
            result += "    <td style='background:" & ColBgBody & ";'><div class='SliderDiv'><a id='CurWi' class='Slider'>0</a></div></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr></tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += "  <table>" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td>" & vbCrLf
            ' size='6' shows six rows at once. The list starts with one empty option.
            result += "     <select size='6' id='InfoFensterList'>" & vbCrLf
            result += "      <option></option>" & vbCrLf
            result += "     </select>" & vbCrLf
            result += "    </td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the light info panel: header, on/off switch, dimmer slider and a list box, mirroring
    ''' the layout of the window panel.
    ''' </summary>
    Private Function writeHTMLBodySubHausInfoLicht() As String
        Dim result As String = ""
        Try

            result = " <div id='InfoLicht' class='HausInfoDiv'>" & vbCrLf
            result += "  <table>" & vbCrLf
            result += "   <!-- 1.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td colspan='2' class='InfoHeader'><a id='InfoLichtName'>Licht:</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <!-- 2.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            ' This switch is written directly rather than through writeHTMLOnOffTableData. It
            ' always uses onclick with isMaster false, whatever WebUser(...).isMobil says.
            result += "    <td width='45'><img src='OnOff1.png' height='36' id='LiOn' class='OnOffImg' onclick='switchOnOff(this,false)'></td>" & vbCrLf
            result += "    <td><a id='LiOnLab'>Ein/Aus</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <!-- 3.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            ' The id value LiOnImg is unquoted. That is valid HTML because it contains no spaces
            ' or quotes.
            result += "    <td width='45'><img src='Licht.png' height='36' id=LiOnImg></td>" & vbCrLf
            ' The dimmer slider DiVal starts at 0, like the sliders in the window info panel.
            result += "    <td style='background:" & ColBgBody & ";'><div class='SliderDiv'><a id='DiVal' class='Slider'>0</a></div></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr></tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += "  <table>" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td>" & vbCrLf
            result += "     <select size='6' id='InfoLichtList'>" & vbCrLf
            result += "      <option></option>" & vbCrLf
            result += "     </select>" & vbCrLf
            result += "    </td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

#End Region

#Region "Heizungssteurung"

    ''' <summary>
    ''' Slider icons in this column are 45px high. The status row below switches to 50px.
    ''' </summary>
    Private Function writeHTMLBodyHeizLeft() As String
        ' itemheight sets the icon cell width for the six sliders below. The status table later
        ' reuses the variable at 50.
        Dim itemheight As Integer = 45
        Dim result As String = ""
        Try

            ' result is still empty here, so += gives the same string as a plain assignment.
            result += " <div id='HeizLeft'>" & vbCrLf
            result += "  <table align='center'>" & vbCrLf
            result += "   <!-- 1.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            ' Each of the six rows holds one slider: day and night indoor temperature, forward
            ' limit, outdoor limit, and day and night hot-water temperature.
            result += writeSliderTableData("TempInnenTag.png", itemheight, "HeTempIT", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 2.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += writeSliderTableData("TempInnenNacht.png", itemheight, "HeTempIN", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 3.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += writeSliderTableData("HeizGrenz.png", itemheight, "HeVorGr", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 4.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += writeSliderTableData("TempGrenzAussen.png", itemheight, "HeTempGrA", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 5.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += writeSliderTableData("TempBrauchWasserTag.png", itemheight, "HeBrWT", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 6.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += writeSliderTableData("TempBrauchWasserNacht.png", itemheight, "HeBrWN", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "  </table>" & vbCrLf

            ' Status icons are 50px high, so Breite is 50 + 10 = 60.
            itemheight = 50
            Dim Breite As Integer = itemheight + 10
            ' The status table holds six icons in one row, written directly with ids HePuSo,
            ' HeWP1, HePuHe, HeWP2, HePuLa and HePuZi.
            result += "  <table id='HeizStatus'>" & vbCrLf
            result += "   <tr>" & vbCrLf
            ' Each component is drawn at opacity 1 when running and 0.3 when off, as sampled at
            ' render time.
            result += "    <td _width='" & Breite.ToString & "'><img src='SolePumpe.png'  id='HePuSo' style='opacity:" & If(cHeizung.SolePumpe(True), "1", "0.3") & ";' height='" & itemheight.ToString & "'></td>" & vbCrLf
            ' HeWP1 follows IsOn(True) and HeWP2 follows BrauchWasserIsOn(True). These are the
            ' same two tests that pick the footer's heating and hot-water icons.
            result += "    <td _width='" & Breite.ToString & "'><img src='Heizung1.png'   id='HeWP1'  style='opacity:" & If(cHeizung.IsOn(True), "1", "0.3") & ";' height='" & itemheight.ToString & "'></td>" & vbCrLf
            result += "    <td _width='" & Breite.ToString & "'><img src='Heizpumpe.png'  id='HePuHe' style='opacity:" & If(cHeizung.HeizPumpe(True), "1", "0.3") & ";' height='" & itemheight.ToString & "'></td>" & vbCrLf
            ' Example: with hot water running and heating off, HeWP2 is drawn at opacity 1 and
            ' HeWP1 at 0.3.
            result += "    <td _width='" & Breite.ToString & "'><img src='Heizung2.png'   id='HeWP2'  style='opacity:" & If(cHeizung.BrauchWasserIsOn(True), "1", "0.3") & ";' height='" & itemheight.ToString & "'></td>" & vbCrLf
            result += "    <td _width='" & Breite.ToString & "'><img src='LadePumpe.png'  id='HePuLa' style='opacity:" & If(cHeizung.LadePumpe(True), "1", "0.3") & ";' height='" & itemheight.ToString & "'></td>" & vbCrLf
            result += "    <td _width='" & Breite.ToString & "'><img src='ZirkulationEin.png' id='HePuZi' style='opacity:" & If(cHeizung.ZirkPumpe(True), "1", "0.3") & ";' height='" & itemheight.ToString & "'></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes four tab buttons, the time-program panel and the hidden setup panel. Button i passes
    ''' i to showControlDiv.
    ''' </summary>
    Private Function writeHTMLBodyHeizRight() As String
        Dim result As String = ""
        Try
            ' Icons und Überschriften Subgrundmenü
            Dim itemheight As Integer = 40
            Dim imgName As String()
            Dim titel As String()
            Dim styleName As String
            ' Index 3, Werkzeug, is the setup tab. Indices 0 to 2 are the three time programs,
            ' which all share the single time panel below.
            imgName = New String() {"TimerHeizung", "TimerBrauchwasser", "TimerZirkulation", "Werkzeug"}
            titel = New String() {"Zeitprogramm Heizung", "Zeitprogramm Brauchwasser", "Zeitprogramm Zirkulation", "Einstellungen"}
            result = " <div id='HeizRight'>" & vbCrLf

            ' SubTimeCtrl
            result += "  <div>" & vbCrLf
            For i = 0 To imgName.Length - 1
                styleName = If(i = 0, "RadioButtonActiv", "RadioButton")
                ' Each button passes its index to showControlDiv. Only button 0 is rendered
                ' active.
                result += "   <img src='" & imgName(i) & ".png' class='" & styleName & "' id='btnSubMenu" & i.ToString & "' onclick='showControlDiv(" & i.ToString & ")' height='" & itemheight.ToString & "px' title='" & titel(i) & "' style='margin-right:5px;'>" & vbCrLf
            Next
            result += "  </div>" & vbCrLf

            ' HeizRightTime has no inline display style, while HeizRightSetup below starts hidden.
            ' The time panel is therefore the one shown on load.
            result += "  <div id='HeizRightTime' class='HeizRightCtrl'>" & vbCrLf
            result += "   <table>" & vbCrLf
            result += "    <tr>" & vbCrLf
            ' The TcOn switch is written inline here with onclick, so this page ignores isMobil
            ' for it. In the Haus and ventilation pages, writeHTMLOnOffTableData writes TcOn and
            ' picks ontouchstart for mobile users.
            result += "     <td width='50px'><img src='OnOff1.png' height='" & itemheight.ToString & "px' id='TcOn' class='OnOffImg' onclick='switchOnOff(this,false)'></td>" & vbCrLf
            result += "     <td width='150px'><a>Zeit</a></td>" & vbCrLf
            result += "     <td>" & vbCrLf
            result += "      <div id='HeizProgDiv'>" & vbCrLf
            ' The programs are numbered from 0 for setHeizProg but labelled P1 to P3.
            result += "       <button id='buttonHeizProg0' type='button' onclick='setHeizProg(0)'>P1</button>" & vbCrLf
            result += "       <button id='buttonHeizProg1' type='button' onclick='setHeizProg(1)'>P2</button>" & vbCrLf
            result += "       <button id='buttonHeizProg2' type='button' onclick='setHeizProg(2)'>P3</button>" & vbCrLf
            result += "      </div>" & vbCrLf
            result += "     </td>" & vbCrLf
            result += "     <td>" & vbCrLf
            ' TimeControlHelp is written empty in small type. Nothing in this module fills it.
            result += "     <a id='TimeControlHelp' style='font-size:12px;'></a>" & vbCrLf
            result += "     </td>" & vbCrLf
            result += "    </tr>" & vbCrLf
            result += "   </table>" & vbCrLf
            ' The time-program row is appended after the table has closed. It brings the page's
            ' only TimeDiv and TimeCanvas.
            result += writeHTMLTimeCtrlTableRow()
            result += "  </div>" & vbCrLf

            ' SubHeizCtrl
            itemheight = 50
            ' The setup panel starts hidden, so the time panel above is the one visible on load.
            result += "  <div id='HeizRightSetup' class='HeizRightCtrl' style='display:none;'>" & vbCrLf
            ' The setup table contains seven slider rows, each 50px, after an empty 40px spacer
            ' row.
            result += "   <table align='center'>" & vbCrLf
            result += "    <tr height='40px'>" & vbCrLf
            result += "    </tr>" & vbCrLf
            result += "    <!-- 1.Zeile -->" & vbCrLf
            result += "    <tr>" & vbCrLf
            ' The setup slider ids HeTakt, HeTempAI, HeSonneAI, HeWetterAI, HeStabTemp, HeStabTakt
            ' and HeWasserDelta must stay unique on the page, like every SliderId.
            result += writeSliderTableData("HeizungTakt.png", itemheight, "HeTakt", ColBgBody)
            result += "    </tr>" & vbCrLf
            result += "    <!-- 2.Zeile -->" & vbCrLf
            result += "    <tr>" & vbCrLf
            result += writeSliderTableData("TempAIFaktor.png", itemheight, "HeTempAI", ColBgBody)
            result += "    </tr>" & vbCrLf
            result += "    <!-- 3.Zeile -->" & vbCrLf
            result += "    <tr>" & vbCrLf
            result += writeSliderTableData("SonneAIFaktor.png", itemheight, "HeSonneAI", ColBgBody)
            result += "    </tr>" & vbCrLf
            result += "    <!-- 4.Zeile -->" & vbCrLf
            result += "    <tr>" & vbCrLf
            result += writeSliderTableData("WetterAIFaktor.png", itemheight, "HeWetterAI", ColBgBody)
            result += "    </tr>" & vbCrLf
            result += "    <!-- 5.Zeile -->" & vbCrLf
            result += "    <tr>" & vbCrLf
            result += writeSliderTableData("HeizStabGrenzTemp.png", itemheight, "HeStabTemp", ColBgBody)
            result += "    </tr>" & vbCrLf
            result += "    <!-- 6.Zeile -->" & vbCrLf
            result += "    <tr>" & vbCrLf
            result += writeSliderTableData("HeizStabTakt.png", itemheight, "HeStabTakt", ColBgBody)
            result += "    </tr>" & vbCrLf
            result += "    <!-- 7.Zeile -->" & vbCrLf
            result += "    <tr>" & vbCrLf
            result += writeSliderTableData("BrauchWasserDelta.png", itemheight, "HeWasserDelta", ColBgBody)
            result += "    </tr>" & vbCrLf
            result += "   </table>" & vbCrLf
            result += "  </div>" & vbCrLf
            result += " </div>" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

#End Region

#Region "Lüftungssteuerung"

    ''' <summary>
    ''' Writes the ventilation settings column: five sliders, a spacer, then the burst-ventilation
    ''' switch with its time slider in a second table.
    ''' </summary>
    Private Function writeHTMLBodyLuftLeft(UserID As Integer) As String
        ' Every slider and the switch in this column use a 40px icon cell.
        Dim itemheight As Integer = 40
        Dim result As String = ""
        Try
            result = " <div id='LuftLeft'>" & vbCrLf
            result += " <!-- linke Spalte -->" & vbCrLf
            result += "  <table align='center'>" & vbCrLf
            result += "   <!-- 1.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            ' Day and night fan sliders come first, then the exhaust and supply air temperatures,
            ' then LuFeOff.
            result += writeSliderTableData("VentilatorTag.png", itemheight, "LuLeT", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 2.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += writeSliderTableData("VentilatorNacht.png", itemheight, "LuLeN", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 3.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += writeSliderTableData("TempAbLuft.png", itemheight, "LuTempAb", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 4.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += writeSliderTableData("TempZuLuft.png", itemheight, "LuTempZu", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "   <!-- 5.Zeile -->" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += writeSliderTableData("LuftFensterAus.png", itemheight, "LuFeOff", ColBgBody)
            result += "   </tr>" & vbCrLf
            ' This empty 20px row separates the five sliders from the burst-ventilation table
            ' below.
            result += "   <tr height='20'>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += "  <table align='center'>" & vbCrLf
            result += "   <tr>" & vbCrLf
            ' This switch goes through writeHTMLOnOffTableData, so it gets ontouchstart for mobile
            ' users and onclick for others.
            result += writeHTMLOnOffTableData(UserID, "StossLüften", itemheight, "StossLuftOnOff")
            result += "   </tr>" & vbCrLf
            result += "   <tr>" & vbCrLf
            ' StossLuftTime sits directly under its switch in the same table.
            result += writeSliderTableData("StossLuft.png", itemheight, "StossLuftTime", ColBgBody)
            result += "   </tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " <!-- /linke Spalte -->" & vbCrLf
            result += " </div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the ventilation time panel: a timer icon, the TcOn switch and the shared time-program
    ''' row.
    ''' </summary>
    Private Function writeHTMLBodyLuftRight(UserID As Integer) As String
        Dim result As String = ""
        Try
            result = " <div id='LuftRight'>" & vbCrLf
            ' The timer image has no id, class or handler. It is decorative.
            result += "  <img src='Timer.png'>" & vbCrLf
            result += "  <div id='LuftRightCtrl'>" & vbCrLf
            result += "   <table width='100%'>" & vbCrLf
            result += "    <tr>" & vbCrLf
            ' TcOn uses a 40px cell here, while the Haus time panel uses 45px for the same id.
            result += writeHTMLOnOffTableData(UserID, "Zeit", 40, "TcOn")
            result += "    </tr>" & vbCrLf
            result += "   </table>" & vbCrLf
            result += "  <div>" & vbCrLf
            ' The time-program row is placed inside a plain div, so its table row and cells sit
            ' outside any table element.
            result += writeHTMLTimeCtrlTableRow()
            result += "   </div>" & vbCrLf
            result += "  </div>" & vbCrLf
            result += " </div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

#End Region

#Region "Diagramm"

    ''' <summary>
    ''' Writes the diagram drawing area as three empty canvases.
    ''' </summary>
    Private Function writeHTMLBodyDiagLeft() As String
        Dim result As String = ""
        Try
            result = "<div id='DiagLeft'>" & vbCrLf
            ' The canvases are written in the order DiagYCanvas, DiagCanvas, DiagXCanvas, with no
            ' size attributes and no fallback text.
            result += " <canvas id='DiagYCanvas'></canvas>" & vbCrLf
            result += " <canvas id='DiagCanvas'></canvas>" & vbCrLf
            result += " <canvas id='DiagXCanvas'></canvas>" & vbCrLf
            result += "</div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the graph list from the diagram object, with one checkbox and label per graph,
    ''' followed by the show, detail, min/max and measuring controls.
    ''' </summary>
    Private Function writeHTMLBodyDiagRight() As String
        Dim result As String = ""
        Try
            ' The graph list is read from public_frmDiagramm.csDiagramm. The page therefore shows
            ' the same graph names and visibility that object holds at render time.
            Dim diag As csDiagramm = public_frmDiagramm.csDiagramm
            ' DiagRight is closed only after both control divs. An exception while reading diag
            ' leaves it unclosed in the returned string.
            result = "<div id='DiagRight'>" & vbCrLf
            result += "<!-- rechte Spalte -->" & vbCrLf
            result += " <div id='DiagCtrlDiv1'>" & vbCrLf
            result += "  <ul>" & vbCrLf
            Dim ch As String
            ' Checkbox chk{i} and label ank{i} share the graph index i used by showGraph and
            ' setActivGraph. A GraphCount of 0 gives an empty list.
            For i = 0 To diag.GraphCount - 1
                ' ch is " checked" with a leading space or empty, so it can be appended straight
                ' after the onclick attribute.
                ch = If(diag.GraphVisible(i), " checked", "")
                ' Example: i = 2 with a visible graph gives checkbox chk2 with
                ' showGraph(2,this.checked) and checked, and label ank2 calling setActivGraph(2)
                ' with GraphName(2) as text.
                result += "   <li><input type='checkbox' id='chk" & i.ToString & "' onclick='showGraph(" & i.ToString & ",this.checked)'" & ch & "/><a id='ank" & i.ToString & "' onclick='setActivGraph(" & i.ToString & ")'>" & diag.GraphName(i) & "</a></li>" & vbCrLf
            Next
            result += "  </ul>" & vbCrLf
            result += " </div>" & vbCrLf
            result += " <div id='DiagCtrlDiv2'>" & vbCrLf
            result += "  <table width='100%'>" & vbCrLf
            result += "   <tr width='50%'>" & vbCrLf
            ' showGraphAll(true) and showGraphAll(false) sit in the left column. The right column
            ' holds the Details and Min/Max toggles.
            result += "    <td><a onclick='showGraphAll(true)' title='Alle Graphen einblenden'>Alle Ein</a></td>" & vbCrLf
            result += "    <td><a onclick='switchDetail()' id='switchDetail' title='Punktuelle Informationen anzeigen'>Details</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td><a onclick='showGraphAll(false)' title='Alle Graphen ausblenden'>Alle Aus</a></td>" & vbCrLf
            result += "    <td><a onclick='switchMinMax()' id='switchMinMax' title='Höchsten und niedrigsten Wert anzeigen'>Min/Max</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr>" & vbCrLf
            ' The measuring toggle spans both columns in a row of its own.
            result += "    <td colspan='2'><a onclick='switchMeasuring()' id='switchMeasuring' title='Werte eines mit der Maus markierten Bereich anzeigen'>Bereich messen</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf
            result += "<!-- /rechte Spalte -->" & vbCrLf
            result += "</div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

#End Region

#Region "Multimedia"

    ''' <summary>
    ''' Writes the media type buttons and the tree view canvas.
    ''' </summary>
    Private Function writeHTMLBodyMMLeft() As String
        Dim result As String = ""
        Try
            Dim i As Integer
            Dim imgName As String()
            Dim styleName As String

            ' setMmTyp receives index 0, 1 or 2, which matches MmRightDiv0 to MmRightDiv2 in the
            ' right column.
            imgName = New String() {"Musik", "Video", "Photo"}
            result = "<div id='MMLeft'>" & vbCrLf
            For i = 0 To imgName.Length - 1
                styleName = If(i = 0, "RadioButtonActiv", "RadioButton")
                ' Example: i = 1 gives Video.png, id btnSubMenu1 and onclick setMmTyp(1). Only
                ' index 0, Musik, is written active.
                result += " <img src='" & imgName(i) & ".png' class='" & styleName & "' id='btnSubMenu" & i.ToString & "' onclick='setMmTyp(" & i.ToString & ")' alt='" & imgName(i) & "' title='" & imgName(i) & "'>" & vbCrLf
            Next
            result += " <div id='TreeViewDiv'>" & vbCrLf
            ' TreeViewCanvas sits under the three buttons inside TreeViewDiv.
            result += "  <canvas id='TreeViewCanvas'>Ihr Browser unterstützt kein Canvas.</canvas>" & vbCrLf
            result += " </div>" & vbCrLf
            result += "</div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes the three media panels. Index 0 is the audio player, 1 video and 2 photo, matching
    ''' the setMmTyp indices from writeHTMLBodyMMLeft.
    ''' </summary>
    Private Function writeHTMLBodyMMRight(UserID As Integer) As String
        Dim result As String = ""
        Try
            ' Icons und Überschriften Subgrundmenü
            Dim imgName As String() = New String() {"Musik", "Video", "Photo"}
            ' MMRight wraps all three panels, so switching media types only toggles the display of
            ' the inner divs.
            result = "<div id='MMRight'>" & vbCrLf
            result += "  <!-- --Musik-- -->" & vbCrLf
            ' Only the music panel (MmRightDiv0) is visible on load. The video and photo panels
            ' start with display:none.
            result += " <div id='MmRightDiv0' class='MMRightCtrl'>" & vbCrLf
            ' The audio element has no src and no controls attribute. The browser shows no player
            ' UI, and playback goes through the image buttons below.
            result += "  <audio id='audioPlayer'>" & vbCrLf
            result += "   <em>Ihr Browser unterstützt kein Audio.</em>" & vbCrLf
            result += "  </audio>" & vbCrLf
            result += "  <table width='100%'>" & vbCrLf
            result += "   <tr>" & vbCrLf
            ' AudioCover starts as the generic Musik.png.
            result += "    <td colspan='7' style='text-align:center;'><img src='Musik.png' id='AudioCover' class='Cover'></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr class='audioplayer'>" & vbCrLf
            ' Path.GetDirectoryName and Path.GetFileName split the first media file's path. In
            ' .NET Framework an empty or malformed path throws ArgumentException, and the catch
            ' then cuts the music player off at this point.
            result += "    <td colspan='7'><a id='mediaFilePath'>" & IO.Path.GetDirectoryName(mmFileName(0)) & "</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr class='audioplayer'>" & vbCrLf
            ' Example: if mmFileName(0) is "D:\Media\song.mp3", the anchor above shows "D:\Media"
            ' and this one shows "song.mp3".
            result += "    <td colspan='7'><a id='mediaFileName0'>" & IO.Path.GetFileName(mmFileName(0)) & "</a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr class='audioplayer'>" & vbCrLf
            ' The five transport images call mediaPlay, mediaPause, mediaStop, mediaPrev and
            ' mediaNext without arguments.
            result += "    <td><img src='mmPlay.png'  onclick='mediaPlay()'  title='Play'></td>" & vbCrLf
            result += "    <td><img src='mmPause.png' onclick='mediaPause()' title='Pause'></td>" & vbCrLf
            result += "    <td><img src='mmStop.png'  onclick='mediaStop()'  title='Stop'></td>" & vbCrLf
            result += "    <td><img src='mmPrev.png'  onclick='mediaPrev()'  title='Letztes Lied'></td>" & vbCrLf
            result += "    <td><img src='mmNext.png'  onclick='mediaNext()'  title='Nächstes Lied'></td>" & vbCrLf
            ' The doubled quotes inside the VB string reach the browser as single double-quotes,
            ' so the handler is mmVolume("Down"), and mmVolume("Up") on the next line.
            result += "    <td><img src='VolumeDown.png' onclick='mmVolume(""Down"")' title='Leiser'></td>" & vbCrLf
            result += "    <td><img src='VolumeUp.png'   onclick='mmVolume(""Up"")'   title='Lauter'></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            ' "zu Hause" is preselected when the user is in the local network or index 0 is
            ' already playing; otherwise "auf diesem Gerät" is. Exactly one of the two radios is
            ' checked. Or evaluates both operands.
            Dim isLocalNet As Boolean = WebUser(UserID).isLocalNet Or mmIsPlay(0)
            ' Example: a user outside the local network while index 0 is playing still gets "zu
            ' Hause" checked, because mmIsPlay(0) makes isLocalNet true.
            Dim radioHome As String = If(isLocalNet, "checked='checked'", "")
            Dim radioMobile As String = If(isLocalNet, "", "checked='checked'")
            result += "   <tr class='audioplayer'>" & vbCrLf
            result += "    <td colspan='7'>" & vbCrLf
            result += "     <table width='100%'>" & vbCrLf
            result += "      <tr class='audioplayer' style='height:35px;'>" & vbCrLf
            result += "       <td colspan='2'><a>Wiedergabe:</a></td>" & vbCrLf
            ' Clicking the anchor text checks its radio by script, because a plain anchor does not
            ' act as a label.
            result += "       <td colspan='2'><input type='radio' name='mediatarget' id='btnMediaHome' " & radioHome & "/><a onclick='document.getElementById(""btnMediaHome"").checked=""checked"";'>zu Hause</a></td>" & vbCrLf
            result += "       <td colspan='3'><input type='radio' name='mediatarget' id='btnMediaMobil' " & radioMobile & "/><a onclick='document.getElementById(""btnMediaMobil"").checked=""checked"";'>auf diesem Gerät</a></td>" & vbCrLf
            result += "      </tr>" & vbCrLf
            result += "      <tr>" & vbCrLf
            ' The empty image name drops the icon cell. ColSpan 5 spreads the slider across the
            ' row, and 80 fixes its width at 80px.
            result += writeSliderTableData("", 40, "AudioPlayerSlider", ColBgBody, 5, 80)
            result += "      </tr>" & vbCrLf
            result += "     </table>" & vbCrLf
            result += "    </td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf
            result += " <!-- ---Video--- -->" & vbCrLf
            ' The video panel holds only a cover image and two empty anchors, mediaFileName1 and
            ' VideoText.
            result += " <div id='MmRightDiv1'  class='MMRightCtrl' style='display:none;'>" & vbCrLf
            result += "  <table width='100%'>" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td colspan='5' style='text-align:center;'><img src='Video.png' id='VideoCover' class='Cover'></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr align='center' height='30px'>" & vbCrLf
            ' The file-name anchors are numbered by media index, so mediaFileName1 belongs to
            ' video and mediaFileName2 to photo.
            result += "    <td><a id='mediaFileName1'></a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr align='center' height='100px'>" & vbCrLf
            result += "    <td><a id='VideoText'></a></td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "  </table>" & vbCrLf
            result += " </div>" & vbCrLf
            result += " <!-- ----Photo---- -->" & vbCrLf
            ' The photo panel starts hidden, like the video panel.
            result += " <div id='MmRightDiv2'  class='MMRightCtrl' style='display:none;'>" & vbCrLf
            result += "  <label for='imgShowPreview' class='f14w'>" & vbCrLf
            ' The checkbox is nested inside its label, so clicking the label text toggles it. It
            ' passes itself to setImgShowPreview.
            result += "   <input type='checkbox' id='imgShowPreview' onclick='setImgShowPreview(this)'/>Bilder Vorschau anzeigen" & vbCrLf
            result += "  </label>" & vbCrLf
            ' PhotoDiv with its canvas starts hidden, and the cover div below starts visible. The
            ' preview is off on load.
            result += "  <div id='PhotoDiv' style='display:none;'>" & vbCrLf
            result += "   <canvas id='PhotoCanvas' src='Photo.png'>Ihr Browser unterstützt kein Canvas.</canvas>" & vbCrLf
            result += "  </div>" & vbCrLf
            result += "  <div id='PhotoCover'>" & vbCrLf
            result += "   <table width='100%'>" & vbCrLf
            result += "    <tr>" & vbCrLf
            result += "     <td colspan='5' style='text-align:center;'><img src='Photo.png' id='PhotoCover' class='Cover'></td>" & vbCrLf
            result += "    </tr>" & vbCrLf
            result += "    <tr align='center'>" & vbCrLf
            result += "     <td>" & vbCrLf
            result += "      <a id='mediaFileName2'></a>" & vbCrLf
            result += "     </td>" & vbCrLf
            result += "    </tr>" & vbCrLf
            result += "   </table>" & vbCrLf
            result += "  </div>" & vbCrLf
            result += " </div>" & vbCrLf
            result += "</div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

#End Region

#Region "Schaltplan"
    ''' <summary>
    ''' Writes the wiring-plan editor: tool, sheet and library canvases plus the property dialogs.
    ''' The Ok buttons of the component and time dialogs both call setPropertyComp.
    ''' </summary>
    Private Function writeHTMLBodySchaltplan() As String
        Dim result As String = ""
        Try
            ' result is empty at this point, so the first += acts as an assignment.
            result += "  <div id='SchCanvasDiv'>" & vbCrLf
            result += "   <table width='100%'>" & vbCrLf
            result += "    <tr>" & vbCrLf
            ' The tool strip spans two columns and has a fixed 40px height. The sheet canvas in
            ' the next row gets no size attributes.
            result += "     <td colspan='2'><canvas id='ToolStrip' height='40px'>Ihr Browser unterstützt kein Canvas</canvas></td>" & vbCrLf
            result += "    </tr>" & vbCrLf
            result += "    <tr>" & vbCrLf
            ' The sheet strip is fixed at 30px wide and the library strip at 85px. The sheet
            ' canvas between them takes its size from CSS or script.
            result += "     <td><canvas id='SheetStrip' width='30px'>Ihr Browser unterstützt kein Canvas</canvas></td>" & vbCrLf
            result += "     <td><canvas id='SheetCanvas'>Ihr Browser unterstützt kein Canvas</canvas></td>" & vbCrLf
            result += "     <td><canvas id='LibStrip' width='85px'>Ihr Browser unterstützt kein Canvas</canvas></td>" & vbCrLf
            result += "    </tr>" & vbCrLf
            result += "   </table>" & vbCrLf
            ' LibInfo and the size button follow the canvas table inside SchCanvasDiv.
            result += "   <a id='LibInfo'></a>" & vbCrLf
            ' The button starts with the label "+" and calls setSchematicSize with no argument.
            result += "   <button id='btnSchematicSize' type='button' onclick='setSchematicSize()'>+</button>" & vbCrLf
            result += "  </div>" & vbCrLf

            ' Property-DIV für Komponente
            result += "   <div id='PropDivComp'>" & vbCrLf
            ' The component dialog collects every possible property in one table. The selects are
            ' written without options.
            result += "    <table width='100%'>" & vbCrLf
            ' labObjTyp is left empty. It is the bold heading of the dialog.
            result += "     <tr align='center'><td colspan='4'><a style='font-size:16px;font-weight:bold;' id='labObjTyp'></a></td></tr>" & vbCrLf
            ' All five selects (Sensor, Kontakt, Aktor, Motor, Macro) and cboSignal below start
            ' with no options.
            result += "     <tr><td><a>Sensor:</a></td> <td colspan='3'><select id='cboSensor'></select></td></tr>" & vbCrLf
            result += "     <tr><td><a>Kontakt:</a></td><td colspan='3'><select id='cboKontakt'></select></td></tr>" & vbCrLf
            result += "     <tr><td><a>Aktor:</a></td>  <td colspan='3'><select id='cboAktor'></select></td></tr>" & vbCrLf
            result += "     <tr><td><a>Motor:</a></td>  <td colspan='3'><select id='cboMotor'></select></td></tr>" & vbCrLf
            result += "     <tr><td><a>Macro:</a></td>  <td colspan='3'><select id='cboMacro'></select></td></tr>" & vbCrLf
            ' The message field is a free text input, left aligned and as wide as its cell.
            result += "     <tr><td><a>Meldung:</a></td> <td colspan='3'><input type='text' id='txtMessage' style='width:100%;text-align:left;'></td></tr>" & vbCrLf
            result += "     <tr><td><a>Signal:</a></td> <td colspan='3'><select id='cboSignal'></select></td></tr>" & vbCrLf
            result += "     <tr><td><a>Signal neu:</a></td> <td colspan='3'><input type='text' id='inputSignal'></td></tr>" & vbCrLf

            result += "     <tr>" & vbCrLf
            ' These min and max values limit only the browser's number inputs. Typed or scripted
            ' values can still fall outside them.
            result += "      <td><a>Eingänge:</a></td><td><input type='number' id='inputCnt' min='2' max='10'/></td>" & vbCrLf
            result += "      <td><a>Wert:</a></td><td><input type='number' id='inputValue' min='-999' max='999'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "     <tr>" & vbCrLf
            ' Min, Max, Ein and Aus share the 1 to 50 range, while Wert, PWM-Interval, Verstärkung
            ' and Reglerzeit have their own ranges.
            result += "      <td><a>Min:</a></td><td><input type='number' id='inputMin' min='1' max='50'/></td>" & vbCrLf
            result += "      <td><a>PWM-Interval:</a></td><td><input type='number' id='inputPwmInterval' min='0' max='999'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "     <tr>" & vbCrLf
            result += "      <td><a>Max:</a></td><td><input type='number' id='inputMax' min='1' max='50'/></td>" & vbCrLf
            result += "      <td><a>Verstärkung:</a></td><td><input type='number' id='inputGain' min='-50' max='50'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "     <tr>" & vbCrLf
            result += "      <td><a>Ein:</a></td><td><input type='number' id='inputEin' min='1' max='50'/></td>" & vbCrLf
            result += "      <td><a>Reglerzeit(Tn):</a></td><td><input type='number' id='inputReglerZeit' min='1' max='999'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "     <tr>" & vbCrLf
            result += "      <td><a>Aus:</a></td><td><input type='number' id='inputAus' min='1' max='50'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "     <tr>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "     <tr>" & vbCrLf
            ' style='width:auto;' keeps the checkboxes at their natural size in all four cells.
            result += "      <td><a>Spiegeln:</a></td><td><input type='checkbox' id='chkMirror' style='width:auto;'/></td>" & vbCrLf
            result += "      <td><a>steigende Flanke:</a></td><td><input type='checkbox' id='chkEdgeUp' style='width:auto;'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "     <tr>" & vbCrLf
            result += "      <td><a>Aktiv:</a></td><td><input type='checkbox' id='chkEnabled' style='width:auto;'/></td>" & vbCrLf
            result += "      <td><a>fallende Flanke:</a></td><td><input type='checkbox' id='chkEdgeDown' style='width:auto;'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "    </table>" & vbCrLf
            result += "    <hr>" & vbCrLf
            ' The component dialog's Ok calls setPropertyComp with no argument.
            result += "    <button type='button' onclick='setPropertyComp()'>Ok</button>" & vbCrLf
            ' Abbrechen calls hidePropertyDiv in all four dialogs, so one function serves every
            ' cancel button.
            result += "    <button type='button' onclick='hidePropertyDiv()'>Abbrechen</button>" & vbCrLf
            result += "   </div> " & vbCrLf

            ' Property-DIV für Zeit-Programm
            result += "   <div id='PropDivTime'>" & vbCrLf
            ' TimeDiv is the container for the fixed-size TimeCanvas of the time-program dialog.
            result += "    <div id='TimeDiv'>" & vbCrLf
            ' PropDivTime has its own TimeDiv and TimeCanvas, fixed at 400x267. The Schaltplan
            ' page never calls writeHTMLTimeCtrlTableRow, so these ids appear only once.
            result += "     <canvas id='TimeCanvas' width='400px' height='267px'>Ihr Browser unterstützt kein Canvas.</canvas>" & vbCrLf
            result += "    </div>" & vbCrLf
            result += "    <div>" & vbCrLf
            result += "     <a>Zeiteinheit:</a>" & vbCrLf
            result += "     <select style='width:80px;' onchange='setTimeStep(this)'>" & vbCrLf
            ' The time step options are in minutes, with 15 preselected, the same choices as in
            ' writeHTMLTimeCtrlTableRow.
            result += "      <option value='5'>5 min</option>" & vbCrLf
            result += "      <option value='15' selected>15 min</option>" & vbCrLf
            result += "      <option value='30'>30 min</option>" & vbCrLf
            result += "      <option value='60'>60 min</option>" & vbCrLf
            result += "     </select>" & vbCrLf
            result += "     <a style='margin-left:20px;'>Zeit-Programm:</a>" & vbCrLf
            ' The + and - buttons call TimeProgAdd and TimeProgDel, the same handlers as in the
            ' shared time row.
            result += "     <button type='button' onclick='TimeProgAdd()'>+</button>" & vbCrLf
            result += "     <button type='button' onclick='TimeProgDel()'>-</button>" & vbCrLf
            result += "    </div>" & vbCrLf
            result += "    <table>" & vbCrLf
            ' chkTimeEnabled is a separate checkbox from chkEnabled in the component dialog, so
            ' each dialog has its own Aktiv flag.
            result += "     <tr><td><a>Aktiv:</a></td><td><input type='checkbox' id='chkTimeEnabled' style='width:auto;'/></td></tr>" & vbCrLf
            result += "    </table>" & vbCrLf
            result += "    <hr>" & vbCrLf
            ' This Ok button calls setPropertyComp, the same function as the component dialog, not
            ' a dedicated time handler.
            result += "    <button type='button' onclick='setPropertyComp()'>Ok</button>" & vbCrLf
            result += "    <button type='button' onclick='hidePropertyDiv()'>Abbrechen</button>" & vbCrLf
            result += "   </div>" & vbCrLf

            ' ProperDiv Box
            result += "   <div id='PropDivBox'>" & vbCrLf
            ' The box dialog is sized to 400x120px through table attributes.
            result += "    <table  width='400px' height='120px'>" & vbCrLf
            result += "     <tr>" & vbCrLf
            result += "      <td><a>Name:</a></td>" & vbCrLf
            result += "      <td colspan='3'><input type='text' size='32' id='inputTextBoxName'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "     <tr>" & vbCrLf
            ' Foreground and background colour each pair a colour picker with an opacity number,
            ' in the same row layout as the text dialog below.
            result += "      <td><a>Farbe:</a></td><td><input type='color' id='inputTextBoxColor'/></td>" & vbCrLf
            ' Opacity is entered on a scale of 0 to 100.
            result += "      <td><a>Deckkraft:</a></td><td><input type='number' id='inputTextBoxAlpha' min='0' max='100'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "     <tr>" & vbCrLf
            result += "      <td><a>Hintergrund:</a></td><td><input type='color' id='inputTextBoxBackColor'/></td>" & vbCrLf
            result += "      <td><a>Deckkraft:</a></td><td><input type='number' id='inputTextBoxBackAlpha' min='0' max='100'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "    </table>" & vbCrLf
            result += "    <hr>" & vbCrLf
            ' The box dialog's Ok calls setPropertyBox.
            result += "    <button type='button' onclick='setPropertyBox()'>Ok</button>" & vbCrLf
            result += "    <button type='button' onclick='hidePropertyDiv()'>Abbrechen</button>" & vbCrLf
            result += "   </div>" & vbCrLf

            ' ProperDiv String
            result += "   <div id='PropDivString'>" & vbCrLf
            ' The text dialog's table is 390x267px, close to the time dialog's canvas size.
            result += "    <table  width='390px' height='267px'>" & vbCrLf
            ' The text area is 14 rows by 54 columns and has no maximum length.
            result += "     <tr><td colspan='4'><textarea rows='14' cols='54' id='inputTextStringText'></textarea></td></tr>" & vbCrLf
            result += "     <tr>" & vbCrLf
            result += "      <td><a>Farbe:</a></td><td><input type='color' id='inputTextStringColor'/></td>" & vbCrLf
            result += "      <td><a>Deckkraft:</a></td><td><input type='number' id='inputTextStringAlpha' min='0' max='100'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "     <tr> " & vbCrLf
            result += "      <td><a>Hintergrund:</a></td><td><input type='color' id='inputTextStringBackColor'/></td>" & vbCrLf
            result += "      <td><a>Deckkraft:</a></td><td><input type='number' id='inputTextStringBackAlpha' min='0' max='100'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "     <tr> " & vbCrLf
            ' The font name is free text. The size is limited to 1 to 100 only by the input's min
            ' and max.
            result += "      <td><a>Font:</a></td><td><input type='text' id='inputTextStringFont' size='15'/></td>" & vbCrLf
            result += "      <td><a>Grösse:</a></td><td><input type='number' id='inputTextStringFontSize' min='1' max='100'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "     <tr> " & vbCrLf
            result += "      <td><a>Fett:</a></td><td><input type='checkbox' id='inputTextStringFontBold'/></td>" & vbCrLf
            result += "     </tr>" & vbCrLf
            result += "    </table>" & vbCrLf
            result += "    <hr>" & vbCrLf
            ' The text dialog's Ok calls setPropertyString. Each of the three other dialogs has
            ' its own Ok target except the time dialog, which shares setPropertyComp.
            result += "    <button type='button' onclick='setPropertyString()'>Ok</button>" & vbCrLf
            result += "    <button type='button' onclick='hidePropertyDiv()'>Abbrechen</button>" & vbCrLf
            result += "   </div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

#End Region

#Region "Webcam"
    ''' <summary>
    ''' Writes the camera checkbox list and then a visible light list, both in the left column.
    ''' </summary>
    Private Function writeHTMLBodyWebCamLeft() As String
        Dim result As String = ""
        Try
            result = "<div id='WebCamLeft'>" & vbCrLf
            result += "<!-- linke Spalte -->" & vbCrLf
            result += " <div id='WebCamCtrl1'>" & vbCrLf
            result += "  <p><a>Installierte Kameras: </a></p>" & vbCrLf
            result += "   <table>" & vbCrLf
            Dim checked As String
            ' Zero cameras give an empty table. The right column then also has no camera divs.
            For i = 0 To WebCam.Count - 1
                ' Only the first camera starts checked. chkWebCam_i pairs with WebCamImageDiv_i
                ' and WebCamCanvas_i from writeHTMLBodyWebCamRight, since both loops run over
                ' WebCam in the same order.
                checked = If(i = 0, " checked", "")
                result += "    <tr>" & vbCrLf
                result += "     <td><img src='WebCam.png' height='35'></td>" & vbCrLf
                result += "     <td>" & vbCrLf
                ' All checkboxes share the name chkWebCam and call switchWebCam without arguments,
                ' so the handler must read every checkbox state itself.
                result += "      <input type='checkbox' name='chkWebCam' id='chkWebCam_" & i.ToString & "' onclick='switchWebCam()' " & checked & "/>" & vbCrLf
                result += "     </td>" & vbCrLf
                ' The camera name links to '#' and calls switchWebCam. Clicking the name does not
                ' toggle the checkbox in the same row.
                result += "     <td><a href='#' onclick='switchWebCam()'>" & WebCam(i).Name & "</a></td>" & vbCrLf
                result += "    </tr>" & vbCrLf
            Next
            result += "   </table>" & vbCrLf
            result += "  </p>" & vbCrLf
            result += " </div>" & vbCrLf
            ' The webcam page also shows the full light list, visible, with 35px icons.
            result += writeLichterDiv("WebCamCtrl2", 35, "f14", "f20", ColBgBody, True)
            result += "<!-- /linke Spalte -->" & vbCrLf
            result += "</div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Writes one hidden canvas container per camera, indexed like the checkboxes on the left.
    ''' </summary>
    Private Function writeHTMLBodyWebCamRight() As String
        Dim result As String = ""
        Try

            result = " <div id='WebCamRight'>" & vbCrLf
            result += "<!-- rechte Spalte -->" & vbCrLf
            ' The loop runs over WebCam in the same order as writeHTMLBodyWebCamLeft, so index i
            ' names the same camera in both columns.
            For i = 0 To WebCam.Count - 1
                ' Every camera div starts hidden, including the one whose checkbox is checked.
                ' With no cameras, no divs are written.
                result += " <div id='WebCamImageDiv_" & i.ToString & "' class='WebCamDiv' style='display:none;'>" & vbCrLf
                ' Every canvas shares the class WebCamCanvas and is told apart only by its index
                ' suffix.
                result += "  <canvas id='WebCamCanvas_" & i.ToString & "' class='WebCamCanvas'></canvas>" & vbCrLf
                result += " </div>" & vbCrLf
            Next
            result += "<!-- /rechte Spalte -->" & vbCrLf
            result += "</div>" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

#End Region

    ''' <summary>
    ''' Writes three empty canvases for current weather, units and forecast.
    ''' </summary>
    Private Function writeHTMLBodyWetter() As String
        Dim result As String = ""
        Try

            ' The weather page has no left and right columns, only these three divs, each wrapping
            ' one canvas.
            result = " <div id='WetterCurrent'>" & vbCrLf
            result += "  <canvas id='CurrentCanvas'>Ihr Browser unterstützt kein Canvas</canvas>" & vbCrLf
            result += " </div>" & vbCrLf
            result += " <div id='WetterUnit'>" & vbCrLf
            result += "  <canvas id='UnitCanvas'>Ihr Browser unterstützt kein Canvas</canvas>" & vbCrLf
            result += " </div>" & vbCrLf
            result += " <div id='WetterForeCast'>" & vbCrLf
            result += "  <canvas id='ForeCastCanvas'>Ihr Browser unterstützt kein Canvas</canvas>" & vbCrLf
            result += " </div>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

#Region "grundsätzliche Bausteine"

    '''''''''''''''''''''
    ' Grundlegende Bausteine EIN-Aus mit Beschriftung
    '''''''''''''''''''''
    Private Function writeHTMLOnOffTableData(UserId As Integer, text As String, ImgWidth As Integer, Id As String, Optional isMaster As Boolean = False) As String
        ' Example: a desktop user with Id "MasterOn" and isMaster True gets
        ' onclick='switchOnOff(this,true)'. A mobile user gets the same handler on ontouchstart.
        Dim result As String = ""
        Try
            ' Mobile users get the handler on touchstart and everyone else on click. Only one of
            ' the two attributes is written per switch.
            Dim clickCons As String = If(WebUser(UserId).isMobil, "ontouchstart", "onclick")
            ' The switch always starts with OnOff1.png. Its on/off state is not written by the
            ' server.
            result = "      <td width='" & ImgWidth.ToString & "'><img src='OnOff1.png' id='" & Id & "' class='OnOffImg' " & clickCons & "='switchOnOff(this," & isMaster.ToString.ToLower & ")'></td>" & vbCrLf
            ' The label text is inserted as it stands into an anchor in the second cell. Each call
            ' therefore adds exactly two cells to the current row.
            result += "      <td><a>" & text & "</a></td>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    ' Grundlegende Bausteine Zeit-Steuerung
    Private Function writeHTMLTimeCtrlTableRow() As String
        ' Writes two table rows: the time canvas, then the time step select with the add and
        ' delete buttons. The caller must provide the surrounding table.
        Dim result As String = ""
        Try

            ' The first row's cell spans five columns, while the second row's spans six.
            result = "   <tr>" & vbCrLf
            result += "    <td colspan='5'>" & vbCrLf
            ' TimeDiv and TimeCanvas are fixed ids, and this canvas gets no width or height
            ' attributes.
            result += "     <div id='TimeDiv'>" & vbCrLf
            result += "      <canvas id='TimeCanvas'>Ihr Browser unterstützt kein Canvas.</canvas>" & vbCrLf
            result += "     </div>" & vbCrLf
            result += "    </td>" & vbCrLf
            result += "   </tr>" & vbCrLf
            result += "   <tr>" & vbCrLf
            result += "    <td colspan='6'>" & vbCrLf
            result += "     <div>" & vbCrLf
            result += "      <a>Zeiteinheit:</a>" & vbCrLf
            ' setTimeStep receives the select element itself, so it reads the chosen value in
            ' minutes from the option.
            result += "      <select onchange='setTimeStep(this)'>" & vbCrLf
            result += "       <option value='5'>5 min</option>" & vbCrLf
            result += "       <option value='15' selected>15 min</option>" & vbCrLf
            result += "       <option value='30'>30 min</option>" & vbCrLf
            result += "       <option value='60'>60 min</option>" & vbCrLf
            result += "      </select>" & vbCrLf
            result += "      <a style='margin-left:20px;'>Zeit-Programm:</a>" & vbCrLf
            ' The add and delete buttons pass no argument, so the handlers must work out which
            ' program they act on.
            result += "      <button type='button' onclick='TimeProgAdd()'>+</button>" & vbCrLf
            result += "      <button type='button' onclick='TimeProgDel()'>-</button>" & vbCrLf
            result += "     </div>" & vbCrLf
            result += "    </td>" & vbCrLf
            result += "   </tr>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        Return result
    End Function

    '''''''''''''''''''''
    ' Grundlegende Bausteine Slider mit optional Symbol
    '''''''''''''''''''''
    Private Function writeSliderTableData(ImgFile As String, ImgSize As Integer, SliderId As String, BgColor As String, Optional ColSpan As Integer = 0, Optional SliderWidth As Integer = 0) As String
        ' Writes one or two cells: an optional icon cell and a slider cell whose anchor starts
        ' with the text ".".
        Dim result As String = ""
        Try

            ' An empty ImgFile drops the icon cell, leaving the row one cell short. Callers that
            ' need alignment pass ColSpan.
            If ImgFile <> "" Then
                ' ImgSize sets only the cell width. The image itself gets no size attribute and
                ' shows at its natural size.
                result += "      <td width='" & ImgSize.ToString & "'><img src='" & ImgFile & "'></td>" & vbCrLf
            End If
            ' SW holds either an empty string or a style attribute that goes on the slider anchor,
            ' not on the cell.
            Dim SW = ""
            ' A value of 0 for SliderWidth or ColSpan writes no attribute at all.
            If SliderWidth > 0 Then SW = "style='width:" & SliderWidth.ToString & "px;'"
            ' Example: ColSpan 5 and SliderWidth 80, as used by the audio player, give a cell with
            ' colspan='5' and an anchor with style='width:80px;'.
            Dim CS As String = If(ColSpan = 0, "", "colspan='" & ColSpan.ToString & "'")
            ' SliderId becomes an element id and must be unique on the page. The anchor starts
            ' with the text ".".
            result += "      <td " & CS & " style='background:" & BgColor & ";'><div class='SliderDiv'><a id='" & SliderId & "' class='Slider' " & SW & ">.</a></div></td>" & vbCrLf
        Catch ex As Exception
            storeException(ex, "")
        End Try
        ' An exception here returns whatever cells were already appended, so a row may end up with
        ' only its icon cell.
        Return result
    End Function

#End Region

End Module
