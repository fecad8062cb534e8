' Hosts a weather display control and a settings panel in the same spot, and two option buttons
' choose which one is in front. On load the form registers itself in a global and fills the
' refresh-interval list. It then passes the location coordinates and the stored update interval to
' the weather control, and starts on the display. The settings panel writes the API key and the
' refresh interval to the registry.
Imports System.Windows.Forms
Imports CommonTools

Friend Class frmWetter
   ''' <summary>
   ''' When the weather control reports no data, both the main form and this form switch to their
   ''' settings option.
   ''' </summary>
   Private Sub CsWetter1_noDataClick(sender As Object, e As EventArgs) Handles csWetter.noDataClick
      Try
         public_frmMain.rbWetter.Value = True
         Me.optWetter1.Value = True
      Catch ex As Exception
         storeException(ex, Nothing)
      End Try
   End Sub

   Private Sub WetterForm_Load(sender As Object, e As EventArgs) Handles Me.Load

      public_frmWeather = Me

      setFormGlobals(Me)

      Me.cboWetterRefreshInterval.Items.Clear()
      Me.cboWetterRefreshInterval.Items.AddRange(New Object() {0, 1, 5, 10, 30, 60, 120, 240, 360})

      Me.optWetter0.BackImage = My.Resources.Resources.Sonne
      Me.optWetter1.BackImage = My.Resources.Resources.Settings

      Me.csWetter.Geo_Lat = Standort.GeoLat
      Me.csWetter.Geo_Lon = Standort.GeoLon

      ' Falls back to 360 when no interval is stored, the largest entry in the list above.
      Me.csWetter.UpdateInterval = readRegistryValue(Of Integer)("System", "WetterUpdateInterval", 360)

      ' Gives both views identical bounds, so BringToFront alone swaps which one is visible.
      PanelSettings.Bounds = csWetter.Bounds

      optWetter0_Click(Nothing, Nothing)

   End Sub

   Private Sub optWetter0_Click(sender As Object, e As EventArgs) Handles optWetter0.Click
      Me.csWetter.BringToFront()
   End Sub

   Private Sub optWetter1_Click(sender As Object, e As EventArgs) Handles optWetter1.Click
      PanelSettings.BringToFront()
   End Sub

   Private Sub LinkOpenWeatherMap_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkOpenWeatherMap.LinkClicked
      Try
         Dim strUrl As String = "https://openweathermap.org/appid"
         Process.Start(strUrl)
      Catch ex As Exception
         storeException(ex, Nothing)
         MsgBox("Beim Aufruf der Website ist ein Fehler aufgetreten!", MsgBoxStyle.Exclamation)
      End Try
   End Sub

   Private Sub txt_WetterApiKey_GotFocus(sender As Object, e As EventArgs) Handles txt_WetterApiKey.GotFocus
      Dim txt As TextBox = CType(sender, TextBox)
      txt.SelectAll()
   End Sub

   Private Sub btn_SaveAuthKeys_Click(sender As Object, e As EventArgs) Handles btn_SaveAuthKeys.Click
      ' Forces SaveSettingsEnabled on for this write and restores the previous value afterwards,
      ' also after a caught exception.
      Dim bSaveSettings As Boolean = SaveSettingsEnabled
      SaveSettingsEnabled = True
      Try
         btn_SaveAuthKeys.Enabled = False
         WetterApiKey = txt_WetterApiKey.Text
         writeRegistryValue("System", "WetterApiKey", WetterApiKey, False)
         btn_SaveAuthKeys.Enabled = True
      Catch ex As Exception
         btn_SaveAuthKeys.Enabled = True
         storeException(ex, Nothing)
      End Try
      SaveSettingsEnabled = bSaveSettings
   End Sub

   Private Sub cboWetterRefreshInterval_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboWetterRefreshInterval.SelectedIndexChanged
      ' Parses the selected entry, for example "30" becomes 30, and stores it at once as text.
      Me.csWetter.UpdateInterval = Integer.Parse(cboWetterRefreshInterval.Text)
      writeRegistryValue("System", "WetterUpdateInterval", Me.csWetter.UpdateInterval.ToString, False)
   End Sub
End Class
