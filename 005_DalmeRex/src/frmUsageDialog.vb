' Lists the objects that use a given item and, on a click, brings the matching view of the main
' application forward with that object focused. Setting ObjectList fills the list view. Load
' registers the dialog in UsageDialog, adds two columns and restores the zoom and window bounds
' that btnOK saved to the registry. A click picks the target form by the object's type and queues
' the navigation there with BeginInvoke, and moving the zoom slider replays the click for the
' current selection. setFormTransparent fades the dialog to half opacity and back.
Imports System.Threading.Tasks
Imports Newtonsoft.Json

Partial Public Class frmUsageDialog

    Private Property m_ObjectList As List(Of clReferenzObject)
    Private Property LV_Sorter As New ListViewColumnSorter

    Public Property ObjectList() As List(Of clReferenzObject)
        Get
            Return m_ObjectList
        End Get
        Set(ByVal value As List(Of clReferenzObject))
            m_ObjectList = value
            ' Setting the list refills the view at once. Load fills it again after adding the
            ' columns, and the fill clears the items first, so setting the list before Load leaves
            ' no duplicate rows.
            Call LV_ObjectUsage_Fill()
        End Set
    End Property

    WriteOnly Property Header As String
        Set(value As String)
            LabHeader.Text = "Verwendung von " & value
        End Set
    End Property

    Private Sub frmUsageDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            Dim FormBounds As String

            ' With an empty list the dialog gets no columns, no restored bounds or zoom, and is
            ' not registered in UsageDialog. A list that was never set makes Count throw, and the
            ' Catch below stores that exception.
            If ObjectList.Count() = 0 Then Exit Sub
            ' The dialog registers itself as the open usage dialog only after the empty-list check
            ' passes, and btnOK clears this reference.
            UsageDialog = Me
            Me.TopMost = True 'make visible to the front

            With Me.LV_ObjectUsage
                .ListViewItemSorter = LV_Sorter
                .FullRowSelect = True
                .Columns.Add("Sensor/Aktor", 200)
                .Columns.Add("Verwendung", 200)
            End With
            Call LV_ObjectUsage_Fill()

            ' The key "UsageZoolLevel" must match the name btnOK writes. If nothing is stored yet,
            ' the slider starts at 50.
            Me.slZoomLevel.Value = readRegistryValue(Of Integer)("Optionen", "UsageZoolLevel", 50)

            FormBounds = readRegistryValue(Of String)("Optionen", "UsageDialog", "")
            If Not String.IsNullOrEmpty(FormBounds) Then
                Dim rec As Rectangle
                ' The stored string is the JSON of a Rectangle that btnOK wrote from Me.Bounds, so
                ' position and size come back together.
                rec = JsonConvert.DeserializeObject(Of Rectangle)(FormBounds)
                Me.Bounds = rec
            End If


        Catch ex As Exception
            Call storeException(ex)
        End Try

    End Sub

    Private Sub LV_ObjectUsage_Fill()
        Try
            Call Me.LV_ObjectUsage.Items.Clear()

            For Each objRef In Me.m_ObjectList
                Dim NewItem As New ListViewItem
                NewItem.Name = objRef.Name
                NewItem.Text = objRef.Name
                ' Keeping the object itself in Tag lets the click handler branch on its ObjTyp
                ' without looking it up by name.
                NewItem.Tag = objRef
                NewItem.SubItems.Add(objRef.Usage)
                Me.LV_ObjectUsage.Items.Add(NewItem)
            Next

        Catch ex As Exception
            Call storeException(ex)
        End Try
    End Sub

    Private Sub LV_ObjectUsage_Click(sender As Object, e As EventArgs) Handles LV_ObjectUsage.Click
        Try
            Dim objRef As clReferenzObject
            Dim ActivTab As Single

            If Me.LV_ObjectUsage.SelectedItems.Count = 0 Then Exit Sub

            ' ActivTab is the slider's position as a fraction of its range. For example, a value
            ' of 50 with a Maximum of 100 gives 0.5. Only the Schaltplan branch passes it on, to
            ' setCompFocus.
            ActivTab = Me.slZoomLevel.Value / Me.slZoomLevel.Maximum
            ' Only the first selected row is acted on.
            objRef = Me.LV_ObjectUsage.SelectedItems(0).Tag

            Select Case objRef.ObjTyp
                Case Is = eReferenzObjTyp.Raum
                    ' BeginInvoke queues the lambda on the target form's UI thread and returns
                    ' without waiting. The lambda captures objRef, which is already set when it
                    ' runs.
                    public_frmHaus.BeginInvoke(Sub()
                                                   public_frmMain.rbHaus.Value = True
                                                   public_frmHaus.setFocusedRaum(objRef)
                                               End Sub)
                Case Is = eReferenzObjTyp.Fenster
                    public_frmHaus.BeginInvoke(Sub()
                                                   public_frmMain.rbHaus.Value = True
                                                   public_frmHaus.setFocusedFenster(objRef)
                                               End Sub)
                Case Is = eReferenzObjTyp.Licht
                    public_frmHaus.BeginInvoke(Sub()
                                                   public_frmMain.rbHaus.Value = True
                                                   public_frmHaus.setFocusedLicht(objRef)
                                               End Sub)
                Case Is = eReferenzObjTyp.Grafik
                    public_frmHaus.BeginInvoke(Sub()
                                                   public_frmMain.rbHaus.Value = True
                                                   public_frmHaus.setFocusedGrafik(objRef)
                                               End Sub)
                Case Is = eReferenzObjTyp.Diagramm
                    public_frmDiagramm.BeginInvoke(Sub()
                                                       public_frmMain.rbDiagram.Value = True
                                                       public_frmDiagramm.setActivGraph(objRef)
                                                   End Sub)
                Case Is = eReferenzObjTyp.Macro
                    public_frmMultimedia.BeginInvoke(Sub()
                                                         public_frmMain.rbMultiMedia.Value = True
                                                         If public_frmMultimedia.showActivMacro(objRef) Then
                                                             public_frmMultimedia.Focus()
                                                         End If
                                                     End Sub)
                Case Is = eReferenzObjTyp.Schaltplan
                    public_frmSchaltplan.BeginInvoke(Sub()
                                                         public_frmMain.rbSchaltplan.Value = True
                                                         public_frmSchaltplan.csSchaltplanEditor.setCurrentSheet(objRef)
                                                         public_frmSchaltplan.csSchaltplanEditor.setCompFocus(objRef, ActivTab)
                                                     End Sub)
                Case Is = eReferenzObjTyp.Heizung
                    public_frmHeizung.BeginInvoke(Sub()
                                                      public_frmMain.rbHeizung.Value = True
                                                      public_frmHeizung.flashAktorIcon(objRef)
                                                      ' For Heizung, the aktor icon flashes on the heating
                                                      ' form and the sensor icon on the info form. If the
                                                      ' info form reports True, the dialog fades for 2000
                                                      ' ms. The returned Task is not awaited, so the
                                                      ' lambda returns while the fade goes on.
                                                      If public_frmInfo.flashSensorIcon(objRef) Then
                                                          Me.setFormTransparent(2000)
                                                      End If
                                                  End Sub)
                Case Is = eReferenzObjTyp.Lüftung
                    public_frmLüftung.BeginInvoke(Sub()
                                                      public_frmMain.rbLüftung.Value = True
                                                      public_frmLüftung.flashSensorIcon(objRef)
                                                  End Sub)
                Case Is = eReferenzObjTyp.Wetter
                    ' The Wetter branch switches no main-form tab and only flashes the icon on the
                    ' info form, with the same fade as above.
                    public_frmInfo.BeginInvoke(Sub()
                                                   If public_frmInfo.flashSensorIcon(objRef) Then
                                                       Me.setFormTransparent(2000)
                                                   End If
                                               End Sub)
                Case Is = eReferenzObjTyp.WebCam
                    public_frmWeb.BeginInvoke(Sub()
                                                  public_frmMain.rbWeb.Value = True
                                                  public_frmWeb.setFocusedCam(objRef)
                                              End Sub)
            End Select

        Catch ex As Exception
            Call storeException(ex)
        End Try
    End Sub

    Private Sub LV_ObjectUsage_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LV_ObjectUsage.ColumnClick
        ' Sorting goes to the shared LV_ColumnClick, with the sorter that Load attached to this
        ' list view.
        Call LV_ColumnClick(Me.LV_ObjectUsage, Me.LV_Sorter, e)
    End Sub

    Private Sub slZoomLevel_Changed(sender As Object, e As EventArgs) Handles slZoomLevel.Changed
        ' The click handler uses neither sender nor e, so Nothing is passed. With no selection it
        ' returns early. Otherwise it navigates again with the new ActivTab.
        Call LV_ObjectUsage_Click(Nothing, Nothing)
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            Dim FormBounds As String

            FormBounds = JsonConvert.SerializeObject(Me.Bounds)
            Call writeRegistryValue("Optionen", "UsageDialog", FormBounds, False)
            ' The zoom level is written as text under the same misspelled key that Load reads back
            ' as an Integer.
            Call writeRegistryValue("Optionen", "UsageZoolLevel", Me.slZoomLevel.Value.ToString(), False)

            ' The global reference is cleared before Close, so other code no longer finds this
            ' dialog once OK is pressed.
            UsageDialog = Nothing
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Call storeException(ex)
        End Try
    End Sub

    Private Sub btnGoBack_Click(sender As Object, e As EventArgs) Handles btnGoBack.Click
        ' Only the main form's tab switches to the options view, and this dialog stays open.
        public_frmMain.rbOption.Value = True
    End Sub

    Private Async Function setFormTransparent(Optional delayMS As Integer = 2000) As Task
        Try
            Dim FadeTime As Integer
            Dim Steps As Integer
            Dim StepDelay As Integer

            ' With the default 2000 ms, FadeTime is 333 and StepDelay is 33, so each 10-step fade
            ' takes about 330 ms. Math.Max keeps each step at least 1 ms when delayMS is small.
            FadeTime = delayMS \ 6
            Steps = 10
            StepDelay = Math.Max(1, FadeTime \ Steps)

            For i As Integer = 1 To Steps
                ' 0.5 * i is a Double, so there is no integer division. Opacity steps from 0.95 at
                ' i = 1 down to 0.5 at i = 10.
                Me.Opacity = 1.0 - 0.5 * i / Steps
                Await Task.Delay(StepDelay)
            Next

            Me.Opacity = 0.5
            ' The hold time subtracts four FadeTimes, not two. For 2000 ms this holds for 2000 -
            ' 1332 = 668 ms, so the whole effect lasts about 1330 ms.
            Await Task.Delay(delayMS - FadeTime * 4)

            For j As Integer = 1 To Steps
                Me.Opacity = 0.5 + 0.5 * j / Steps
                Await Task.Delay(StepDelay)
            Next

            ' Opacity ends at exactly 1.0, so rounding in the steps cannot leave the form slightly
            ' transparent.
            Me.Opacity = 1.0

        Catch ex As Exception
            Call storeException(ex)
        End Try
    End Function
End Class
