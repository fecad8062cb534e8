''' <summary>
''' Builds the application's CSS as plain strings, with one function for shared base rules, one per
''' page area and one for the footer, each returning rule text to its caller. Every function follows
''' the same pattern: it starts from an empty string, appends rule blocks separated by vbCrLf, and
''' inserts colour values from ColFgLabel, ColBgItem, ColBgBody, ColBgFrame and ColBgItem2 along
''' with heights derived from HTML_Body_Height. Apart from those values the functions share no
''' state, and they can be called in any order. Any exception goes to storeException, and the text
''' built up to that point is returned, so a failure produces a shortened or empty stylesheet
''' instead of an error.
''' </summary>
Module modStyleSheet
    ''' <summary>
    ''' Base pixel height for the main content panels. The page functions subtract fixed offsets
    ''' from it, for example 570 - 50 = 520px for the right-hand control panels and 570 - 75 = 495px
    ''' for the heating left panel and the diagram list.
    ''' </summary>
    Private Const HTML_Body_Height As Integer = 570

    ''' <summary>
    ''' Returns the base rules: link and label typography, coloured status labels, buttons, the top
    ''' menu, body variants, slider buttons, on/off images, radio-button images and the audio
    ''' player. Colours are read from ColFgLabel, ColBgItem and ColBgBody at the moment of the call,
    ''' so a changed colour only appears the next time this runs.
    ''' </summary>
    Friend Function writeCssGlobal() As String
        Dim txt As String = ""

        ' Everything is built inside one Try. If a concatenation throws, storeException records it
        ' and the partly built txt is still returned.
        Try
            ' The first assignment replaces the empty string and every later block appends. Block
            ' order is therefore the order of rules in the output, which matters wherever rules of
            ' equal specificity overlap.
            txt = "a,label,radiobutton {" & vbCrLf _
            & " font-family: Arial, sans-serif;" & vbCrLf _
            & " font-size:14px;" & vbCrLf _
            & " font-style:normal; " & vbCrLf _
            & " font-weight:bold;" & vbCrLf _
            & " color:" & ColFgLabel & ";" & vbCrLf _
            & " text-decoration:none;" & vbCrLf _
            & "}" & vbCrLf
            ' .f14r and .f14g are the same block-level, centred, clickable label with a fixed red
            ' or green background, and .f16wu adds an underline. FontDate and FontTime set padding
            ' to zero so the 30px and 60px text sits flush on its ColBgItem background.
            txt = txt &
                ".f14r  {font-size:14px; color: " & ColFgLabel & "; background-color: #FF0000; text-decoration:none; display:block; padding:3px; text-align:center; cursor:pointer;}" & vbCrLf _
                & ".f14g  {font-size:14px; color: " & ColFgLabel & "; background-color: #00FF00; text-decoration:none; display:block; padding:3px; text-align:center; cursor:pointer;}" & vbCrLf _
                & ".f14w  {font-size:14px; color: " & ColFgLabel & "; }" & vbCrLf _
                & ".f16wu {font-size:16px; color: " & ColFgLabel & "; text-decoration:underline; }" & vbCrLf _
                & ".FontDate {font-size:30px; color: " & ColFgLabel & "; background-color: " & ColBgItem & "; display:block; padding: 0px; }" & vbCrLf _
                & ".FontTime {font-size:60px; color: " & ColFgLabel & "; background-color: " & ColBgItem & "; display:block; padding: 0px; }" & vbCrLf

            txt = txt &
                "button {" & vbCrLf _
                & " cursor: pointer;" & vbCrLf _
                & " padding:3px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#TopMenuDiv {" & vbCrLf _
                & " height:60px;" & vbCrLf _
                & "}" & vbCrLf

            ' Menu icons are 80% of the 60px bar (48px), with max-height capping them at 50px.
            txt = txt &
                "#TopMenuDiv img{" & vbCrLf _
                & " cursor:pointer;" & vbCrLf _
                & " border-top-right-radius:5px;" & vbCrLf _
                & " padding:2px;" & vbCrLf _
                & " height:80%;" & vbCrLf _
                & " max-height:50px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#BannerDiv {" & vbCrLf _
                & " padding-right:5px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".SubMenu img {" & vbCrLf _
                & " cursor:pointer;" & vbCrLf _
                & " padding-right:5px;" & vbCrLf _
                & " border:0;" & vbCrLf _
                & "}" & vbCrLf

            ' Desktop body is 25px narrower than its container but never below 950px. Text
            ' selection is turned off through each vendor-prefixed property, followed by the
            ' standard one.
            txt = txt &
                ".Body {" & vbCrLf _
                & " width:calc(100% - 25px);" & vbCrLf _
                & " min-width:950px;" & vbCrLf _
                & " -ms-user-select: none;" & vbCrLf _
                & " -webkit-user-select: none;" & vbCrLf _
                & " -moz-user-select: none;" & vbCrLf _
                & " user-select: none;" & vbCrLf _
                & "}" & vbCrLf

            ' The mobile body keeps the 950px minimum but takes the full width, paints ColBgBody
            ' and removes the margin. The block is split across two statements at the colour
            ' value, and the emitted text is the same as a single block.
            txt = txt &
                ".BodyMobil {" & vbCrLf _
                & " width:100%;" & vbCrLf _
                & " min-width:950px;" & vbCrLf _
                & " -ms-user-select: none;" & vbCrLf _
                & " -webkit-user-select: none;" & vbCrLf _
                & " -moz-user-select: none;" & vbCrLf _
                & " user-select: none;" & vbCrLf _
                & " background-color:" & ColBgBody & ";"
            txt = txt & vbCrLf _
                & " margin:0px;" & vbCrLf _
                & "}" & vbCrLf

            ' BodyDiv and BodyDivMobil differ only in the drop shadow, which the mobile variant
            ' leaves out.
            txt = txt &
                ".BodyDiv {" & vbCrLf _
                & " width:100%;" & vbCrLf _
                & " padding:2px;" & vbCrLf _
                & " display:inline-table;" & vbCrLf _
                & " background-color:" & ColBgBody & ";"
            txt = txt & vbCrLf _
                & " box-shadow:black 5px 5px 25px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".BodyDivMobil {" & vbCrLf _
                & " width:100%;" & vbCrLf _
                & " padding:2px;" & vbCrLf _
                & " display:inline-table;" & vbCrLf _
                & " background-color:" & ColBgBody & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".Slider a {" & vbCrLf _
                & " font-size:14px;" & vbCrLf _
                & "}" & vbCrLf

            ' The background is declared several times in a row. A browser keeps the last
            ' declaration it can parse, so the flat #555 fallback comes first, then the prefixed
            ' gradients, then the unprefixed form.
            txt = txt &
                ".SliderDiv a {" & vbCrLf _
                & " position: relative;" & vbCrLf _
                & " width:40px;" & vbCrLf _
                & " padding: 6px;" & vbCrLf _
                & " text-align: center;" & vbCrLf _
                & " overflow:hidden;" & vbCrLf _
                & " display: block; " & vbCrLf _
                & " cursor:pointer;" & vbCrLf _
                & " color: black;" & vbCrLf _
                & " text-shadow:none;" & vbCrLf _
                & " border-bottom: 1px solid black;" & vbCrLf _
                & " border-right: 1px solid black; " & vbCrLf _
                & " background:#555;" & vbCrLf _
                & " background:-moz-linear-gradient(top,#eee,#777);" & vbCrLf _
                & " background-image: -webkit-gradient(linear, left top, left bottom, color-stop(0, #eee), color-stop(1, #777));" & vbCrLf _
                & " background-image: -o-linear-gradient(top, #eee, #777);" & vbCrLf _
                & " filter:progid:DXImageTransform.Microsoft.gradient(startColorstr='#eeeeee', endColorstr='#777777',GradientType=0);" & vbCrLf _
                & " background-image: -ms-linear-gradient(top, #eee,#777);" & vbCrLf _
                & " background: linear-gradient(bottom,#eee,#777);" & vbCrLf _
                & " border-radius: 2px;" & vbCrLf _
                & " box-shadow: 2px 2px 6px #000;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".SliderDiv a:hover {" & vbCrLf _
                & " color: white; " & vbCrLf _
                & " text-shadow:black 1px 1px 3px;" & vbCrLf _
                & "}" & vbCrLf

            ' The disabled variant matches .SliderDiv a in size, padding and border, so switching
            ' between the two classes does not shift the layout. It uses the default cursor and
            ' fades to 25% opacity, with filter:alpha repeating that opacity for older Internet
            ' Explorer.
            txt = txt &
                ".SliderDivDisabled a {" & vbCrLf _
                & " position: relative; " & vbCrLf _
                & " width:40px;" & vbCrLf _
                & " padding: 6px; " & vbCrLf _
                & " text-align: center; " & vbCrLf _
                & " overflow:hidden;" & vbCrLf _
                & " display: block; " & vbCrLf _
                & " cursor:default;" & vbCrLf _
                & " color: black; " & vbCrLf _
                & " text-shadow:none;" & vbCrLf _
                & " border-bottom: 1px solid black;" & vbCrLf _
                & " border-right: 1px solid black; " & vbCrLf _
                & " background:#555;" & vbCrLf _
                & " background:-moz-linear-gradient(top,#eee,#777);" & vbCrLf _
                & " background-image: -webkit-gradient(linear, left top, left bottom, color-stop(0, #eee), color-stop(1, #777));" & vbCrLf _
                & " background-image: -o-linear-gradient(top, #eee, #777);" & vbCrLf _
                & " filter:progid:DXImageTransform.Microsoft.gradient(startColorstr='#ffffff', endColorstr='#888888',GradientType=0);" & vbCrLf _
                & " background-image: -ms-linear-gradient(top, #aaa,#eee 50%,#aaa 50%,#888);" & vbCrLf _
                & " background: linear-gradient(bottom, #aaa,#eee 50%,#aaa 50%,#888);" & vbCrLf _
                & " border-radius: 2px;" & vbCrLf _
                & " box-shadow: 2px 2px 6px #000;" & vbCrLf _
                & " opacity: 0.25;" & vbCrLf _
                & " filter: alpha(opacity=25);" & vbCrLf _
                & "}" & vbCrLf

            ' OnOffImg and OnOffImgDisabled form a pair: the same image is either fully opaque
            ' with a pointer cursor, or shown at 25% with the default cursor.
            txt = txt &
                ".OnOffImg {" & vbCrLf _
                & " cursor:pointer;" & vbCrLf _
                & " opacity: 1;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".OnOffImgDisabled {" & vbCrLf _
                & " cursor:default;" & vbCrLf _
                & " opacity: 0.25;" & vbCrLf _
                & "}" & vbCrLf

            ' Radio images start at 20% opacity and fade to full over 0.2s on hover, with the
            ' transition repeated under each vendor prefix.
            txt = txt &
                ".RadioButton {" & vbCrLf _
                & " cursor:pointer;" & vbCrLf _
                & " border:0;" & vbCrLf _
                & " opacity: 0.2;" & vbCrLf _
                & " transition: opacity 0.2s;" & vbCrLf _
                & " -o-transition: opacity 0.2s;" & vbCrLf _
                & " -moz-transition: opacity 0.2s;" & vbCrLf _
                & " -webkit-transition: opacity 0.2s;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".RadioButton:hover {" & vbCrLf _
                & " cursor:pointer;" & vbCrLf _
                & " opacity: 1;" & vbCrLf _
                & "}" & vbCrLf

            ' .RadioButtonActiv has the same specificity as .RadioButton and is emitted after it,
            ' so an element with both classes stays at opacity 1. Moving this block above
            ' .RadioButton would let the 0.2 value win.
            txt = txt &
                ".RadioButtonActiv {" & vbCrLf _
                & " opacity: 1;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".audioPlayer {" & vbCrLf _
                & " text-align:center;" & vbCrLf _
                & " height:25px;" & vbCrLf _
                & "}" & vbCrLf

            ' Player icons are set to 50px here. writeCssMM emits the same selector with 40px, and
            ' when both are on one page the one that appears later wins.
            txt = txt &
                ".audioPlayer img{" & vbCrLf _
                & " height:50px;" & vbCrLf _
                & " cursor:pointer;" & vbCrLf _
                & "}" & vbCrLf


        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return txt

    End Function

    ''' <summary>
    ''' Returns the house-overview rules: a 60/40 two-column layout, hidden control and info panels,
    ''' and a translucent overlay. Each column subtracts 4px from its percentage to make room for
    ''' its 2px left and right margins. That way 60% + 40% plus 8px of margins fills the width
    ''' exactly, and the second float does not wrap below the first.
    ''' </summary>
    Friend Function writeCssHaus() As String
        Dim txt As String = ""

        Try

            txt = "#HausLeft img,#HausRight img{" & vbCrLf _
                & " height:40px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#HausLeft {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(60% - 4px);" & vbCrLf _
                & " height:auto;" & vbCrLf _
                & " min-height:400px;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#HausRight {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(40% - 4px);" & vbCrLf _
                & " height:auto;" & vbCrLf _
                & " min-height:400px;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & "}" & vbCrLf

            ' The house container takes the height left after 44px, with a 496px minimum.
            txt = txt &
                "#HausDiv {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:100%;" & vbCrLf _
                & " height:calc(100% - 44px);" & vbCrLf _
                & " min-height:496px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            ' Control panels start with display:none, so they render only once something overrides
            ' display. This rule sets only their size, alignment and colour.
            txt = txt &
                ".HausCtrlDiv {" & vbCrLf _
                & " text-align:left;" & vbCrLf _
                & " display:none;" & vbCrLf _
                & " height:calc(100% - 160px);" & vbCrLf _
                & " margin-bottom:2px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            ' Tables in the control area are 2px shorter than the panel itself (100% - 162px
            ' against 100% - 160px), with a 377px minimum.
            txt = txt &
                "#HausCtrlTable, .HausCtrlDiv table{" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & " height:calc(100% - 162px);" & vbCrLf _
                & " min-height:377px;" & vbCrLf _
                & "}" & vbCrLf

            ' #TimeDiv is also defined by writeCssHeiz, writeCssLuft and writeCssSchaltplan. This
            ' version sets only the background, while the heating and ventilation versions also
            ' set height:80%.
            txt = txt &
                "#TimeDiv {" & vbCrLf _
                & " background-color:" & ColBgItem & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".HausInfoDiv {" & vbCrLf _
                & " display:none;" & vbCrLf _
                & "}" & vbCrLf

            ' Info tables are half width and float left, so two sit side by side inside
            ' .HausInfoDiv. overflow:hidden keeps each one at 115px.
            txt = txt &
                ".HausInfoDiv table{" & vbCrLf _
                & " width:50%;" & vbCrLf _
                & " height:115px;" & vbCrLf _
                & " overflow:hidden;" & vbCrLf _
                & " margin-top:3px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & " float:left;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
            ".HausInfoDiv a {" & vbCrLf _
            & " font-size:12px;" & vbCrLf _
            & " margin:5px;" & vbCrLf _
            & " font-weight:normal;" & vbCrLf _
            & "}" & vbCrLf

            txt = txt &
            ".HausInfoDiv option {" & vbCrLf _
            & " font-size:11px;" & vbCrLf _
            & "}" & vbCrLf

            txt = txt &
            ".HausInfoDiv select {" & vbCrLf _
            & " width:100%;" & vbCrLf _
            & "}" & vbCrLf

            ' The overlay is absolutely positioned and hidden by default. At 60% opacity in the
            ' frame colour it dims whatever it covers, and filter:alpha repeats the opacity for
            ' older Internet Explorer.
            txt = txt &
                ".DisableDiv {" & vbCrLf _
                & " position:absolute;" & vbCrLf _
                & " display:none;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & " opacity: 0.6;" & vbCrLf _
                & " filter: alpha(opacity=60);" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".InfoHeader a {" & vbCrLf _
                & " margin:5px;" & vbCrLf _
                & "}" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return txt
    End Function

    ''' <summary>
    ''' Returns the heating page rules: a fixed-height status panel on the left, a control panel on
    ''' the right, and the programme button row. Both panel heights come from HTML_Body_Height, so
    ''' changing that constant rescales the two columns together.
    ''' </summary>
    Friend Function writeCssHeiz() As String
        Dim txt As String = ""

        Try
            txt = "#HeizLeft img,#HeizRightSetup table img{" & vbCrLf _
                & " height:45px;" & vbCrLf _
                & "}" & vbCrLf

            ' Height is 570 - 75 = 495px. With the 25px top padding under the default content-box
            ' sizing, the painted box is 520px tall, the same as .HeizRightCtrl (570 - 50).
            ' margin-top:46px moves it down by the same offset used for #LuftLeft and #MMRight.
            txt = txt &
                "#HeizLeft {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(50% - 4px);" & vbCrLf _
                & " height:" & (HTML_Body_Height - 75) & "px;" & vbCrLf _
                & " min-height:400px;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-top:46px;" & vbCrLf _
                & " padding-top:25px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
            & "}" & vbCrLf

            txt = txt &
                "#HeizLeft table{" & vbCrLf _
                & " width:90%;" & vbCrLf _
                & " text-align:center;" & vbCrLf _
                & " margin:20px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#HeizRight {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(50% - 4px);" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & "}" & vbCrLf

            ' On this page #TimeDiv also gets height:80% as well as the item background.
            txt = txt &
                "#TimeDiv {" & vbCrLf _
                & " height:80%;" & vbCrLf _
                & " background-color:" & ColBgItem & ";" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#HeizRight table{" & vbCrLf _
                & " width:90%;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".HeizRightCtrl {" & vbCrLf _
                & " width:100%;"
            ' In VB, subtraction binds tighter than &, so HTML_Body_Height - 50 is evaluated first
            ' and the output reads height:520px;.
            txt = txt & vbCrLf _
                & " height:" & HTML_Body_Height - 50 & "px;" & vbCrLf _
                & " min-height:425px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";" & vbCrLf _
                & "}" & vbCrLf

            ' Programme buttons have a fixed 50px width, so every button in the row is the same
            ' size whatever its label.
            txt = txt &
                "#HeizProgDiv button{" & vbCrLf _
                & " padding:4px;" & vbCrLf _
                & " margin-left:2px;" & vbCrLf _
                & " margin-right:2px;" & vbCrLf _
                & " width:50px;" & vbCrLf _
                & " font-weight: bold;" & vbCrLf _
                & "}" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return txt
    End Function

    ''' <summary>
    ''' Returns the ventilation page rules. The layout matches the heating page, with two columns of
    ''' 50% minus 4px for margins and a 520px right-hand control panel.
    ''' </summary>
    Friend Function writeCssLuft() As String
        Dim txt As String = ""

        Try
            txt = "#LuftLeft img,#LuftRight img{" & vbCrLf _
                & " height:40px;" & vbCrLf _
                & "}" & vbCrLf

            ' Height is 570 - 110 = 460px, and the 60px top padding brings the box to 520px,
            ' matching #LuftRightCtrl. Compared with #HeizLeft, the larger padding places the
            ' content lower while the total height stays the same.
            txt = txt &
                "#LuftLeft {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(50% - 4px);" & vbCrLf _
                & " height:" & (HTML_Body_Height - 110) & "px;" & vbCrLf _
                & " min-height:350px;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-top:46px;" & vbCrLf _
                & " padding-top:60px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
            & "}" & vbCrLf

            txt = txt &
                "#LuftLeft table{" & vbCrLf _
                & " width:90%" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#LuftRight {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(50% - 4px);" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#TimeDiv {" & vbCrLf _
                & " height:80%;" & vbCrLf _
                & " background-color:" & ColBgItem & ";"
            txt = txt & vbCrLf _
            & "}" & vbCrLf

            ' The right-hand control panel has a 4px top margin and is 520px high (570 - 50), with
            ' a 410px minimum.
            txt = txt &
                "#LuftRightCtrl {" & vbCrLf _
                & " margin-top:4px;" & vbCrLf _
                & " width:100%;" & vbCrLf _
                & " height:" & HTML_Body_Height - 50 & "px;" & vbCrLf _
                & " min-height:410px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return txt
    End Function

    ''' <summary>
    ''' Returns the diagram page rules: a canvas area on the left, and a fixed 210px control column
    ''' on the right holding a link list and a small strip below it.
    ''' </summary>
    Friend Function writeCssDiag() As String
        Dim txt As String = ""

        Try
            ' Width subtracts 218px: the 210px #DiagRight, plus its 2px margin on each side (4px),
            ' plus this panel's own 4px of side margins. The full 570px body height is used here.
            txt = "#DiagLeft {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(100% - 218px);" & vbCrLf _
                & " height:" & HTML_Body_Height & "px;" & vbCrLf _
                & " min-height:415px;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#DiagYCanvas {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#DiagXCanvas {" & vbCrLf _
                & " margin-left:30px;;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#DiagRight {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:210px;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & "}" & vbCrLf

            ' The list panel is 570 - 75 = 495px tall with a 340px minimum. overflow-y:scroll
            ' always shows the scrollbar, even when the list fits.
            txt = txt &
                "#DiagCtrlDiv1 {" & vbCrLf _
                & " text-align:left;" & vbCrLf _
                & " width:100%;" & vbCrLf _
                & " height:" & HTML_Body_Height - 75 & "px;" & vbCrLf _
                & " min-height:340px;" & vbCrLf _
                & " background:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & " overflow-y:scroll;" & vbCrLf _
                & "}" & vbCrLf

            ' A 67px strip below the list with 4px top margin and 4px top padding. overflow:hidden
            ' clips anything taller.
            txt = txt &
                "#DiagCtrlDiv2 {" & vbCrLf _
                & " text-align:left;" & vbCrLf _
                & " width:100%;" & vbCrLf _
                & " height:67px;" & vbCrLf _
                & " background:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & " overflow:hidden;" & vbCrLf _
            & " margin-top:4px;" & vbCrLf _
            & " padding-top:4px;" & vbCrLf _
            & "}" & vbCrLf

            txt = txt &
                "#DiagCtrlDiv1 ul{" & vbCrLf _
                & " list-style: none;" & vbCrLf _
                & " padding:0px;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-top:15px;" & vbCrLf _
                & "}" & vbCrLf

            ' List items never wrap, so long labels are cut off at the panel edge instead of
            ' widening or lengthening the list.
            txt = txt &
                "#DiagCtrlDiv1 li{" & vbCrLf _
                & " text-overflow:clip;" & vbCrLf _
                & " white-space:nowrap;" & vbCrLf _
                & " overflow:hidden;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#DiagCtrlDiv1 a{" & vbCrLf _
                & " margin-left:7px;" & vbCrLf _
                & " padding:2px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#DiagCtrlDiv2 a{" & vbCrLf _
                & " margin-top:10px;" & vbCrLf _
                & " margin-left:7px;" & vbCrLf _
                & " padding:2px;" & vbCrLf _
                & " font-size:14px;" & vbCrLf _
                & "}" & vbCrLf

            ' Shared hover style: a half-transparent white background over the frame colour
            ' highlights the link under the pointer.
            txt = txt &
                "#DiagCtrlDiv1 a:hover," & vbCrLf _
                & "#DiagCtrlDiv2 a:hover{" & vbCrLf _
                & " background:rgba(255,255,255,0.5);" & vbCrLf _
                & " cursor:pointer;" & vbCrLf _
                & "}" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return txt
    End Function

    ''' <summary>
    ''' Returns the multimedia page rules: a scrolling tree view, a photo area, a full-size photo
    ''' viewer with navigation controls, two 50% columns, and a smaller audio icon size.
    ''' </summary>
    Friend Function writeCssMM() As String
        Dim txt As String = ""

        Try
            ' Int of 570 - 50 is still 520, so the tree view is 520px high, kept between 200px and
            ' 800px. Vertical scrolling is forced on and horizontal overflow is hidden.
            txt = "#TreeViewDiv {" & vbCrLf _
                & " height:" & Int(HTML_Body_Height - 50) & "px;" & vbCrLf _
                & " min-height:200px;" & vbCrLf _
                & " max-height:800px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & " overflow-y:scroll;" & vbCrLf _
                & " overflow-x:hidden;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".Cover {" & vbCrLf _
                & " margin-top:5px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#PhotoDiv {" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & " overflow-y:auto;" & vbCrLf _
                & " overflow-x:hidden;" & vbCrLf _
                & " -ms-user-select: none;" & vbCrLf _
                & " -webkit-user-select: none;" & vbCrLf _
                & " -moz-user-select: none;" & vbCrLf _
                & " user-select: none;" & vbCrLf _
                & "}" & vbCrLf

            ' The full-size viewer is hidden by default. When shown, its image is stretched to the
            ' viewer's full width and height, so the displayed proportions follow the viewer and
            ' not the image.
            txt = txt &
                "#bigPhotoViewer {" & vbCrLf _
                & " display:none;" & vbCrLf _
                & " width:100%;" & vbCrLf _
                & " height:100%;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#bigPhotoViewer img{" & vbCrLf _
                & " width:100%;" & vbCrLf _
                & " height:100%;" & vbCrLf _
                & "}" & vbCrLf



            ' Shared style for the three overlay controls: absolutely placed at half height,
            ' lifted 25px by the negative top margin, and translucent until hovered.
            txt = txt &
                "#bigPhotoPrev, #bigPhotoNext, #bigPhotoClose{" & vbCrLf _
                & " cursor: pointer;" & vbCrLf _
                & " position: absolute;" & vbCrLf _
                & " top: 50%;" & vbCrLf _
                & " width: auto;" & vbCrLf _
                & " padding: 16px;" & vbCrLf _
                & " margin-top: -25px;" & vbCrLf _
                & " color: rgba(255,255,255,0.6);" & vbCrLf _
                & " background: rgba(0,0,0,0.4);" & vbCrLf _
                & " font-weight: bold;" & vbCrLf _
                & " font-size: 50px;" & vbCrLf _
                & " transition: 0.4s ease;" & vbCrLf _
                & " border-radius: 5px;" & vbCrLf _
                & " user-select: none;" & vbCrLf _
                & " -webkit-user-select: none;" & vbCrLf _
                & "}" & vbCrLf

            ' These single-ID rules come after the shared block and override it by order:
            ' #bigPhotoNext moves to 50px from the right, and #bigPhotoClose also moves to top:0
            ' with a 40px glyph. #bigPhotoPrev gets no horizontal offset in this text.
            txt = txt &
                "#bigPhotoNext {" & vbCrLf _
                & " right: 50px;" & vbCrLf _
                & " border-radius: 5px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#bigPhotoClose {" & vbCrLf _
                & " right: 50px;" & vbCrLf _
                & " top: 0;" & vbCrLf _
                & " font-size: 40px;" & vbCrLf _
                & " border-radius: 5px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#bigPhotoPrev:hover, #bigPhotoNext:hover, #bigPhotoClose:hover {" & vbCrLf _
                & " color: rgba(255,255,255,1);" & vbCrLf _
                & " background: rgba(0,0,0,1);" & vbCrLf _
                & "}" & vbCrLf


            txt = txt &
                "#MMLeft {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(50% - 4px);" & vbCrLf _
                & " min-height:390px;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#MMLeft img{" & vbCrLf _
                & " height:40px;" & vbCrLf _
                & " margin-right:10px;" & vbCrLf _
                & "}" & vbCrLf

            ' The right column moves down 46px, the same offset given to #HeizLeft and #LuftLeft.
            txt = txt &
                "#MMRight {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(50% - 4px);" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-top:46px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#MMRight canvas{" & vbCrLf _
                & " width:100%;" & vbCrLf _
                & " max-height:95%;" & vbCrLf _
                & "}" & vbCrLf

            ' Same 520px height as the other right-hand control panels. overflow-y:auto adds a
            ' scrollbar only when the content is taller.
            txt = txt &
                ".MMRightCtrl {" & vbCrLf _
                & " width:100%;" & vbCrLf _
                & " height:" & Int(HTML_Body_Height - 50) & "px;" & vbCrLf _
                & " min-height:415px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & " overflow-y:auto;" & vbCrLf _
                & " overflow-x:hidden;" & vbCrLf _
                & "}" & vbCrLf

            ' Replaces the 50px from writeCssGlobal with 40px when this text comes after it on the
            ' page.
            txt = txt &
                ".audioPlayer img{" & vbCrLf _
                & " height:40px;" & vbCrLf _
                & "}" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return txt
    End Function

    ''' <summary>
    ''' Returns the schematic page rules: a full-height canvas container, floating property panels,
    ''' a library info label and a size toggle button.
    ''' </summary>
    Friend Function writeCssSchaltplan() As String
        Dim txt As String = ""

        Try
            ' The canvas container uses the full 570px height and the full width minus its 4px of
            ' side margins.
            txt = "#SchCanvasDiv { " & vbCrLf _
                & " width:calc(100% - 4px);" & vbCrLf _
                & " height:" & Int(HTML_Body_Height) & "px;" & vbCrLf _
                & " min-height:400px;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
            & "}" & vbCrLf

            txt = txt &
                "#TimeDiv {" & vbCrLf _
                & " background-color:" & ColBgItem & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#SchCanvasDiv canvas{ " & vbCrLf _
                & " margin:0px;" & vbCrLf _
                & " padding:0px;" & vbCrLf _
                & " float:left;" & vbCrLf _
                & "}" & vbCrLf

            ' The four property panels share one 400px, fixed-position, shadowed box.
            ' visibility:hidden, unlike display:none, keeps them in the layout while they are
            ' invisible.
            txt = txt &
                "#PropDivComp,#PropDivTime,#PropDivBox,#PropDivString {" & vbCrLf _
                & " width:400px;" & vbCrLf _
                & " position:fixed;" & vbCrLf _
                & " padding:5px;" & vbCrLf _
                & " background:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & " box-shadow:black 5px 5px 30px 5px;" & vbCrLf _
                & " visibility:hidden;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#PropDivComp a,#PropDivTime a,#PropDivBox a,#PropDivString a {" & vbCrLf _
                & " font-family: Arial, sans-serif; " & vbCrLf _
                & " font-size:14px; " & vbCrLf _
                & " font-weight:normal;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#PropDivComp select {" & vbCrLf _
                & " width:100%;" & vbCrLf _
            & "}" & vbCrLf

            ' #PropDivTime is not in this list, so its buttons keep their default placement.
            txt = txt &
                "#PropDivComp button,#PropDivBox button,#PropDivString button {" & vbCrLf _
                & " float:right;" & vbCrLf _
                & " margin-left:5px;" & vbCrLf _
                & " min-width:50px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#PropDivComp input {" & vbCrLf _
                & " width:60px;" & vbCrLf _
                & " text-align: right;" & vbCrLf _
                & " border-style: hidden;" & vbCrLf _
                & "}" & vbCrLf

            ' The comma splits this selector. input:disabled applies only inside #PropDivComp, but
            ' select:disabled matches every disabled select on the page and gives it the
            ' ColBgItem2 background.
            txt = txt &
                "#PropDivComp input:disabled,select:disabled {" & vbCrLf _
                & " background:" & ColBgItem2 & ";"
            txt = txt & vbCrLf _
            & "}" & vbCrLf

            txt = txt &
            "#LibInfo {" & vbCrLf _
            & " font-size:12px;" & vbCrLf _
            & " font-weight:normal;" & vbCrLf _
            & " color:" & ColFgLabel & ";" & vbCrLf _
            & " float:left;" & vbCrLf _
            & " margin-left:10px;" & vbCrLf _
            & "}" & vbCrLf


            ' A small 30x20px button floated right, with 12px bold text.
            txt = txt &
                "#btnSchematicSize {" & vbCrLf _
                & " font-size:12px;" & vbCrLf _
                & " font-weight:bold;" & vbCrLf _
                & " width:30px;" & vbCrLf _
                & " height:20px;" & vbCrLf _
                & " float:right;" & vbCrLf _
                & "}" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return txt
    End Function

    ''' <summary>
    ''' Returns the webcam page rules: a fixed 440px left column with two control panels, and a
    ''' flexible right area holding floated camera tiles.
    ''' </summary>
    Friend Function writeCssWebCam() As String
        Dim txt As String = ""

        Try
            txt = "#WebCamLeft {" & vbCrLf _
                & " width:440px;" & vbCrLf _
                & " height:" & Int(HTML_Body_Height) & "px;" & vbCrLf _
                & " min-height:400px;" & vbCrLf _
                & " display:inline-block;" & vbCrLf _
                & " float:left;" & vbCrLf _
                & "}" & vbCrLf

            ' Width subtracts 20px because the 10px padding on each side is added outside the
            ' content width. Int(228) emits 228, giving a 228px panel with a 188px minimum.
            txt = txt &
                "#WebCamCtrl1 {" & vbCrLf _
                & " width:calc(100% - 20px);" & vbCrLf _
                & " height:" & Int(228) & "px;" & vbCrLf _
                & " min-height:188px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & " overflow-y:auto;" & vbCrLf _
                & " overflow-x:hidden;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
            & " margin-bottom:4px;" & vbCrLf _
            & " padding:10px;" & vbCrLf _
            & "}" & vbCrLf

            ' The second panel is 317px tall with the same 188px minimum. overflow-y:scroll keeps
            ' its scrollbar visible at all times.
            txt = txt &
            "#WebCamCtrl2 {" & vbCrLf _
            & " width:calc(100% - 20px);" & vbCrLf _
            & " height:" & Int(317) & "px;" & vbCrLf _
            & " min-height:188px;" & vbCrLf _
            & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & " overflow-y:scroll;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & "}" & vbCrLf

            ' Width subtracts 448px: the 440px left column plus this panel's 6px left and 2px
            ' right margins.
            txt = txt &
                "#WebCamRight {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(100% - 448px);" & vbCrLf _
                & " height:" & Int(HTML_Body_Height) & "px;" & vbCrLf _
                & " min-height:400px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-left:6px;" & vbCrLf _
                & " overflow-y:scroll;" & vbCrLf _
                & "}" & vbCrLf

            ' Each camera tile floats left, so tiles wrap into rows inside the scrolling right
            ' panel, separated by 3px margins and framed by a faint border and shadow.
            txt = txt &
                ".WebCamDiv{" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " margin:3px;" & vbCrLf _
                & " border:1px solid rgba(255,255,255,0.25);" & vbCrLf _
                & " box-shadow: 3px 3px 15px black;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".WebCamCanvas{" & vbCrLf _
                & " cursor:pointer;" & vbCrLf _
                & "}" & vbCrLf


        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return txt
    End Function

    ''' <summary>
    ''' Returns the weather page rules: three floated columns, each 570px high, for current values,
    ''' units and the forecast.
    ''' </summary>
    Friend Function writeCssWeather() As String
        Dim txt As String = ""

        Try
            txt = "#WetterCurrent {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:215px;" & vbCrLf _
                & " height:" & HTML_Body_Height & "px;" & vbCrLf _
                & " min-height:400px;" & vbCrLf _
                & " margin:2px; " & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                "#WetterUnit {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:60px;" & vbCrLf _
                & " height:" & HTML_Body_Height & "px;" & vbCrLf _
                & " min-height:400px;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-right:0px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            ' Width subtracts 283px: the 215px current column plus its 4px of side margins, the
            ' 60px unit column plus its 2px left margin, and this column's own 2px right margin.
            ' The zero inner margins let the unit and forecast columns touch.
            txt = txt &
                "#WetterForeCast {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(100% - 283px);" & vbCrLf _
                & " height:" & HTML_Body_Height & "px;" & vbCrLf _
                & " min-height:400px;" & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-left:0px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return txt
    End Function

    ''' <summary>
    ''' Returns the footer rules for both the desktop (.FooterDiv) and mobile (.FooterDivMobil)
    ''' layouts, with every panel 150px high.
    ''' </summary>
    Friend Function writeCssFooter(ByVal UserId As Integer) As String
        Dim txt As String = ""

        Try
            ' The semicolon is part of the value, so each "height:" & FooterHeight below already
            ' closes its declaration.
            Dim FooterHeight As String = "150px;"
            ' The user lookup runs before any text is appended. If it throws, the Catch leaves txt
            ' empty and an empty string is returned.
            Dim isMobil As Boolean = WebUser(UserId).isMobil

            txt = ".FooterDiv,.FooterDivMobil {" & vbCrLf _
            & " display:inline-table;" & vbCrLf _
            & " margin-bottom:3px;" & vbCrLf _
            & " width:100%;" & vbCrLf _
            & "}" & vbCrLf

            txt = txt &
                ".FooterDiv img {" & vbCrLf _
                & " border:0;" & vbCrLf _
                & " height:40px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".FooterDivMobil img {" & vbCrLf _
                & " border:0;" & vbCrLf _
                & " height:35px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".FooterDiv button,.FooterDivMobil button {" & vbCrLf _
                & " margin-top:12px;" & vbCrLf _
                & " width: 100%;" & vbCrLf _
                & "}" & vbCrLf


            ' Desktop layout: four panels at 25% minus 4px each, and their 2px side margins add 4
            ' × 4px back, totalling 100%.
            txt = txt &
                ".FooterDiv #InfoFootTemp {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(25% - 4px);" & vbCrLf _
                & " height:" & FooterHeight & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-bottom:0px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".FooterDiv #InfoFootTemp table{" & vbCrLf _
                & " margin-left:auto;" & vbCrLf _
                & " margin-right:auto;" & vbCrLf _
                & "}" & vbCrLf

            ' The time panel uses the item colour instead of the frame colour and centres its
            ' content.
            txt = txt &
                ".FooterDiv #InfoFootTime {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(25% - 4px);" & vbCrLf _
                & " height:" & FooterHeight & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-bottom:0px;" & vbCrLf _
                & " background-color:" & ColBgItem & ";"
            txt = txt & vbCrLf _
                & " text-align:center;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".FooterDiv #InfoFootLight {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(25% - 4px);" & vbCrLf _
                & " height:" & FooterHeight & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-bottom:0px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".FooterDiv #InfoFootSunViewer {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(25% - 4px);" & vbCrLf _
                & " height:" & FooterHeight & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-bottom:0px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            ' Mobile layout: the temperature, light and sun panels take 33%, 34% and 33%, each
            ' minus 4px for margins, which totals 100% because the time panel is hidden.
            txt = txt &
                ".FooterDivMobil #InfoFootTemp {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(33% - 4px);" & vbCrLf _
                & " height:" & FooterHeight & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-bottom:0px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".FooterDivMobil #InfoFootTemp table{" & vbCrLf _
                & " margin-left:5px;" & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".FooterDivMobil #InfoFootLight {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(34% - 4px);" & vbCrLf _
                & " height:" & FooterHeight & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-bottom:0px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

            txt = txt &
                ".FooterDivMobil #InfoFootTime {" & vbCrLf _
                & " display:none;" & vbCrLf _
                & "}" & vbCrLf

            ' Only the mobile sun panel rounds its bottom-right corner, with a 9px radius.
            txt = txt &
                ".FooterDivMobil #InfoFootSunViewer {" & vbCrLf _
                & " float:left;" & vbCrLf _
                & " width:calc(33% - 4px);" & vbCrLf _
                & " height:" & FooterHeight & vbCrLf _
                & " margin:2px;" & vbCrLf _
                & " margin-bottom:0px;" & vbCrLf _
                & " border-bottom-right-radius:9px;" & vbCrLf _
                & " background-color:" & ColBgFrame & ";"
            txt = txt & vbCrLf _
                & "}" & vbCrLf

        Catch ex As Exception
            storeException(ex, "")
        End Try

        Return txt
    End Function

End Module
