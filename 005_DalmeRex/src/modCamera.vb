''' <summary>
''' Keeps webcam overlays in step with window and light state and turns overlay actions into
''' commands. The update routines copy a position or an on/off state by name into every camera's
''' overlay entries and repaint each camera. The setter routines look the parameter up by name and
''' drive the actor or motor; errors go to storeException.
''' </summary>
Public Module modCamera

    Friend Sub updateWebCamWindow(wp As clFensterParameter)
        Try
            For Each cam As clsCamera In WebCam
                For Each kvp As clsCamera.clWebCamFenster In cam.Fenster
                    If kvp.Name = wp.Name Then
                        kvp.Pos = wp.CurPos
                    End If
                Next
                ' Each camera is repainted even when none of its entries matched.
                cam.PicBox.Refresh()
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try

    End Sub

    Friend Sub updateWebCamLight(lp As clLichtParameter)
        Try
            For Each cam As clsCamera In WebCam
                For Each kvp As clsCamera.clWebCamLicht In cam.Licht
                    If kvp.Name = lp.Name Then
                        kvp.OnOff = lp.OnOff
                    End If
                Next
                cam.PicBox.Refresh()
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub WebCam_setLichtOnOff(LichtName As String)
        Try
            Dim lp As clLichtParameter = getLichtPar4Name(LichtName)
            If lp Is Nothing Then Exit Sub

            Dim Aktor As clDalmeRex_Aktor = getAktor(lp.Aktor)
            If Aktor Is Nothing Then Exit Sub

            ' Toggles the light by writing the inverse of the current state: OnOff True leads to
            ' setValue(False).
            Aktor.setValue(Not lp.OnOff)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Sub WebCam_setFensterPos(FensterName As String, Pos As Integer)
        Try
            Dim fp As clFensterParameter = getFensterPar4Name(FensterName)
            If fp Is Nothing Then Exit Sub

            ' HaltLL is 100 when moving to a higher position and 0 otherwise; for example, CurPos
            ' 30 and Pos 80 give 100.
            Dim HaltLL As Integer = If(fp.CurPos < Pos, 100, 0)
            fp.setMotorPos(Pos, HaltLL, eTriggerFenster.Web, eFensterCmd.HandActiv)

        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
    End Sub

    Friend Function getWebCam4Name(name As String) As clsCamera
        Try
            For Each kvp As clsCamera In WebCam
                ' Matching ignores case; when no camera matches, Nothing is returned.
                If kvp.Name.ToLower = name.ToLower Then
                    Return kvp
                End If
            Next
        Catch ex As Exception
            storeException(ex, Nothing)
        End Try
        Return Nothing
    End Function

End Module
