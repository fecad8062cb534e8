' Main window code that sets button images on load and swaps the visible content form when one of
' the radio buttons is clicked. Each click handler passes its form to setActivMainForm, which
' records the previous and active forms in shared variables, fades the new form in, then hides the
' old one. Most handlers send errors to storeException instead of letting them escape.
Partial Class frmMain

	Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

		Try
			' Publishes this instance in a shared variable before the rest of setup runs.
			public_frmMain = Me
			setFormGlobals(Me)

			'set Radiobutton images
			rbHaus.BackImage = My.Resources.Resources.MainHausForm
			rbHeizung.BackImage = My.Resources.Resources.MainHeizForm
			rbLüftung.BackImage = My.Resources.Resources.MainLuftForm
			rbDiagram.BackImage = My.Resources.Resources.MainDiagramForm
			rbMultiMedia.BackImage = My.Resources.Resources.MainMultimediaForm
			rbSchaltplan.BackImage = My.Resources.Resources.MainSchaltplanForm
			rbWeb.BackImage = My.Resources.Resources.Internet
			rbWetter.BackImage = My.Resources.Resources.MainWetterForm
			rbSpeech.BackImage = My.Resources.Resources.Microphone
			rbOption.BackImage = My.Resources.Resources.Settings

			btn_Help.BackgroundImage = My.Resources.Resources.btnHelp
			btn_minimieren.BackgroundImage = My.Resources.Resources.Mainmini

		Catch ex As Exception
			storeException(ex, Nothing)
		End Try

	End Sub


#Region "Forms starten"
	'##############################################################################################	
	Private Sub rbHaus_Click(sender As Object, e As EventArgs) Handles rbHaus.Click
		setActivMainForm(frmHaus)
	End Sub

	Private Sub rbHeizung_Click(sender As Object, e As EventArgs) Handles rbHeizung.Click
		setActivMainForm(frmHeiz)
	End Sub

	Private Sub rbLüftung_Click(sender As Object, e As EventArgs) Handles rbLüftung.Click
		setActivMainForm(frmLuft)
	End Sub

	Private Sub rbDiagram_Click(sender As Object, e As EventArgs) Handles rbDiagram.Click
		setActivMainForm(frmDiagramm)
	End Sub

	Private Sub rbMultiMedia_Click(sender As Object, e As EventArgs) Handles rbMultiMedia.Click
		setActivMainForm(frmMultimedia)
	End Sub

	Private Sub rbSchaltplan_Click(sender As Object, e As EventArgs) Handles rbSchaltplan.Click
		setActivMainForm(frmSchaltplan)
	End Sub

	Private Sub rbWeb_Click(sender As Object, e As EventArgs) Handles rbWeb.Click
		setActivMainForm(frmWeb)
	End Sub

	Private Sub rbWetter_Click(sender As Object, e As EventArgs) Handles rbWetter.Click
		setActivMainForm(frmWetter)
	End Sub

	Private Sub rbSpeech_Click(sender As Object, e As EventArgs) Handles rbSpeech.Click
		setActivMainForm(frmSpeech)
	End Sub

	Private Sub rbOption_Click(sender As Object, e As EventArgs) Handles rbOption.Click
		setActivMainForm(frmOption)
	End Sub

#End Region

#Region "MenüButton"
	'##############################################################################################	
	Private Sub btn_Help_Click(sender As Object, e As EventArgs) Handles btn_Help.Click

		Dim strHelp As String = ""
		Dim strURL As String = "http://www.homecontrol-product.example/"
		Try
			' Process.Start lets the system open the address; any failure is logged and reported
			' to the user in a message box.
			Diagnostics.Process.Start(strURL + strHelp)

		Catch ex As Exception
			storeException(ex, Nothing)
			MsgBox("Beim Aufruf der Website ist ein Fehler aufgetreten!", MsgBoxStyle.Exclamation)
		End Try
	End Sub

	Private Sub btn_minimieren_Click(sender As Object, e As EventArgs) Handles btn_minimieren.Click
		'minimize Window
		Try

			' Clears the house editor's selection first; the window minimized is frmTaskBar, not
			' this form.
			public_frmHaus.csHausEditor.ClearSelection()

			frmTaskBar.WindowState = FormWindowState.Minimized

		Catch ex As Exception
			storeException(ex, Nothing)
		End Try

	End Sub

	Private Sub Lab_Info_Click(sender As Object, e As EventArgs) Handles Lab_Info.Click
		rbOption.Value = True
	End Sub
#End Region

	Private Async Sub setActivMainForm(frm As Form)

		Try

			' Clicking the button of the form already shown does nothing, so it is neither faded
			' again nor hidden.
			If frm Is ActivMainForm Then
				Exit Sub
			End If

			' Both shared variables change before the first Await, so a click arriving mid-fade
			' already sees the new active form.
			PrevMainForm = ActivMainForm
			ActivMainForm = frm
			' Each switch keeps its own forms, so a click during a fade does not redirect this fade.
			Dim prevForm As Form = PrevMainForm


			frm.Opacity = 0
			frm.Visible = True
			frm.BringToFront()
			' With Steps = 10, opacity goes 0.1, 0.2 … 1.0, one step after each Interval delay;
			' VB's / returns a Double, so the fractions are not truncated.
			For ct As Integer = 1 To FormFade.Steps
				Await Task.Delay(FormFade.Interval)
				frm.Opacity = (ct / FormFade.Steps)
			Next

			' The old form is hidden only after the fade, and only if a later click has not made
			' it active again; otherwise a form just brought back would vanish.
			If prevForm IsNot Nothing AndAlso prevForm IsNot ActivMainForm Then
				prevForm.Opacity = 0
				prevForm.Visible = False
			End If

		Catch ex As Exception
			storeException(ex, Nothing)
		End Try
	End Sub

End Class
