''' <summary>
''' The sheets of the editor as JavaScript object literals for the Schaltplan web page
''' (writeScriptSchaltplanParameter writes them into ScriptSchaltplanParameter.js; initParts of
''' writeScriptSchaltplanMain reads them). The fields are those compToString, wireToString,
''' textStrToString and textBoxToString of the page send back.
''' </summary>
Partial Public Class csSchaltplanEditor

    ''' <summary>
    ''' Escapes text for a single-quoted JavaScript literal. The backslash is doubled first so the
    ''' backslashes added for quotes are not doubled again. CR is dropped and LF becomes the two
    ''' characters \n, so "a" CR LF "b" turns into a\nb. Nothing gives an empty string.
    ''' </summary>
    Private Shared Function jsText(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("\", "\\").Replace("'", "\'").Replace(vbCr, "").Replace(vbLf, "\n")
    End Function

    ''' <summary>
    ''' Builds one object literal per component of the given sheet, each ending in ";". Decimals go
    ''' through Single2String. Booleans are lowercased because VB's ToString gives True/False.
    ''' CompType is written as its name and SignalType as its number. TimeProgsListToString is put
    ''' in quotes without jsText.
    ''' </summary>
    Friend Function getCompHTMLstring(sheet As Integer) As List(Of String)
        Dim result As New List(Of String)
        Try
            For Each c As clComponentObject In Sheets(sheet).Component
                result.Add("{typ:'" & c.CompType.ToString & "',id:" & c.ID.ToString &
                           ",x:" & Single2String(c.Location.X) & ",y:" & Single2String(c.Location.Y) &
                           ",aktor:'" & jsText(c.AktorName) & "',sensor:'" & jsText(c.SensorName) &
                           "',inport:" & c.InportCount.ToString &
                           ",min:" & Single2String(c.SchwelleMin) & ",max:" & Single2String(c.SchwelleMax) &
                           ",gain:" & Single2String(c.Gain) & ",pwmi:" & c.PWMInterval.ToString &
                           ",tn:" & c.ReglerTimeTn.ToString & ",counter:" & c.CntMax.ToString &
                           ",on:" & c.DurationOn.ToString & ",off:" & c.DurationOff.ToString &
                           ",outValue:" & Single2String(c.Outport.Value) & ",outSignalTyp:" & CInt(c.Outport.SignalType).ToString &
                           ",mirror:" & c.Mirror.ToString.ToLower & ",enabled:" & c.Enabled.ToString.ToLower &
                           ",edgeUp:" & c.EdgeUp.ToString.ToLower & ",edgeDown:" & c.EdgeDown.ToString.ToLower &
                           ",Tcl:'" & TimeProgsListToString(c.TimeProgs) & "',message:'" & jsText(c.Message) & "'};")
            Next
        Catch ex As Exception
            ' The literals built before the failure are still returned. A bad sheet index gives an
            ' empty list, and an error partway gives a shortened one.
            storeException(ex)
        End Try
        Return result
    End Function

    Friend Function getWireHTMLstring(sheet As Integer) As List(Of String)
        Dim result As New List(Of String)
        Try
            For Each w As clWireObject In Sheets(sheet).Wire
                ' Each point becomes "x;y|" with CInt rounding, so a trailing bar remains, e.g.
                ' (10.4, 20.6) -> "10;21|". Nodes are joined without a trailing bar, e.g.
                ' "3;1|5;0".
                Dim points As String = String.Join("", w.Points.Select(Function(p) CInt(p.X).ToString & ";" & CInt(p.Y).ToString & "|"))
                Dim nodes As String = String.Join("|", w.Nodes.Select(Function(n) n.ComponentID.ToString & ";" & n.Pin.ToString))
                ' Here typ is the SignalType number, unlike components, whose typ is the type
                ' name.
                result.Add("{typ:" & CInt(w.SignalType).ToString & ",id:" & w.NetID.ToString &
                           ",points:'" & points & "',nodes:'" & nodes & "'};")
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return result
    End Function

    Friend Function getStringHTMLstring(sheet As Integer) As List(Of String)
        Dim result As New List(Of String)
        Try
            For Each t As clStringObject In Sheets(sheet).TextString
                ' Text, font family and font style are escaped; the colour strings are inserted
                ' unchanged inside quotes.
                result.Add("{text:'" & jsText(t.Text) & "',x:" & Single2String(t.Location.X) & ",y:" & Single2String(t.Location.Y) &
                           ",font:'" & jsText(t.FontFamily) & "',fontSize:" & Single2String(t.FontSize) &
                           ",fontStyle:'" & jsText(t.FontStyle) & "',foreColor:'" & t.rgbaForeColor & "',backColor:'" & t.rgbaBackColor & "'};")
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return result
    End Function

    Friend Function getTextBoxHTMLstring(sheet As Integer) As List(Of String)
        Dim result As New List(Of String)
        Try
            For Each b As clTextBoxObject In Sheets(sheet).TextBox
                ' The box text goes out under the key title, and w and h use plain ToString
                ' instead of Single2String.
                result.Add("{title:'" & jsText(b.Text) & "',x:" & Single2String(b.Location.X) & ",y:" & Single2String(b.Location.Y) &
                           ",w:" & b.w.ToString & ",h:" & b.h.ToString &
                           ",foreColor:'" & b.rgbaForeColor & "',backColor:'" & b.rgbaBackColor & "'};")
            Next
        Catch ex As Exception
            storeException(ex)
        End Try
        Return result
    End Function

End Class
