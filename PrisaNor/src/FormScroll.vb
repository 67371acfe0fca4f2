' Loads one picture into a THB view as a single layer and lets the user zoom and scroll it with
' buttons, text boxes and a scrollbar. The constructor copies the given view settings onto
' thbView1 and enables scrolling, the preview scroll window and the popup menu. It then loads the
' image through a THBImageEdit and passes that editor's layer interface to the view. Handlers that
' set zoom or position directly call Redraw afterwards, and zoom changes also refresh tbZoomFactor
' through UpdateZoomFactor. Handlers that start a view command neither redraw nor touch the zoom
' box.
Imports THB
''' <summary>
''' Zusammenfassung für FormScroll.
''' </summary>
Public Class FormScroll

	Public Sub New(ByVal vs As ViewSettings)
		'
		' Erforderlich für die Windows Form-Designerunterstützung
		'
		InitializeComponent()

		' Any failure in applying settings, loading the file or assigning the layer is shown in a
		' message box, and the form stays open with whatever state was reached.
		Try

			'Anzeigeeinstellungen übertragen
			Utils.ApplyGlobalSettingsToTHBView( Me.thbView1, vs )
			'HScrollbar aktivieren
			Me.thbView1.Scroll.Enabled = True
			'selbsttätiges Nachscrollen aktivieren
			Me.thbView1.PreviewScrollWindow.Enabled = True
			'POPUP-Menu aktivieren
			Me.thbView1.PopupMenu.Enabled = True

			'Create Bitmap
			Dim ie As New THBImageEdit()
			'Bitmap-Daten in Editor laden
			ie.LoadPictureFromFile( Utils.GetPictureDir() & "bmw-z_01.jpg", thbImgFormat.Automatic )
			'Ebene erzeugen
			Dim layer1 As THBViewLayer = ie.InterfaceITHBViewLayer
			layer1.Name = "Layer0"
			'Ebene zuweisen
			Me.thbView1.Layers.ClearAndAdd( layer1 )

		Catch ex As Exception
			System.Windows.Forms.MessageBox.Show( ex.Message )
		End Try
	End Sub 'New


	Private Sub butStartZoomPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butStartZoomPlus.Click
		' Only starts the interactive command on the view; this handler neither redraws nor
		' refreshes the zoom box.
		Me.thbView1.Commands.Start( thbCommand.ZoomPlus )
	End Sub

	Private Sub butStartZoomMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butStartZoomMinus.Click
		Me.thbView1.Commands.Start( thbCommand.ZoomMinus )
	End Sub

	Private Sub butZoomWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butZoomWindow.Click
		Me.thbView1.Commands.Start( thbCommand.ZoomWindow )
	End Sub

	Private Sub butStartZoom100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butStartZoom100.Click
		' Same steps as butZoom100_Click: set the factor, show it, then redraw.
		Me.thbView1.Zoom.Factor = 100
		Me.UpdateZoomFactor()
		Me.thbView1.Redraw()
	End Sub

	Private Sub butZoomPan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butZoomPan.Click
		Me.thbView1.Commands.Start( thbCommand.Pan )
	End Sub

	Private Sub butZoomPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butZoomPlus.Click
		' Each click calls ZoomPlus with 10, then shows the resulting factor and redraws.
		Me.thbView1.Zoom.ZoomPlus( 10 )
		Me.UpdateZoomFactor()
		Me.thbView1.Redraw()
	End Sub

	Private Sub UpdateZoomFactor()
		Try
			' With "#0.##", a factor of 123.456 gives "123.46%", 100 gives "100%" and 0.5 gives
			' "0.5%", using the current culture's decimal separator.
			Me.tbZoomFactor.Text = String.Format("{0:#0.##}%", Me.thbView1.Zoom.Factor)
		Catch ex As Exception
			' If reading or formatting the factor throws, the box shows "0" without a percent
			' sign.
			Me.tbZoomFactor.Text = "0"
		End Try
	End Sub

	Private Sub butZoomMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butZoomMinus.Click
		Me.thbView1.Zoom.ZoomMinus( 10 )
		Me.UpdateZoomFactor()
		Me.thbView1.Redraw()
	End Sub

	Private Sub butZoom100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butZoom100.Click
		Me.thbView1.Zoom.Factor = 100
		Me.UpdateZoomFactor()
		Me.thbView1.Redraw()
	End Sub

	Private Sub butZoomFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butZoomFit.Click
		Me.thbView1.Zoom.Fit()
		Me.UpdateZoomFactor()
		Me.thbView1.Redraw()
	End Sub

	Private Sub butZoomSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butZoomSet.Click
		Try
			' Stripping the percent sign lets text written by UpdateZoomFactor, such as "150%",
			' parse back to 150 under the same culture.
			Dim txt As String = Me.tbZoomFactor.Text.Replace("%", "")
			Me.thbView1.Zoom.Factor = Double.Parse(txt)
			Me.thbView1.Redraw()
		Catch ex As Exception
		End Try
		' Parse or assignment errors are swallowed, and this call then overwrites the box with the
		' current factor, discarding the invalid input.
		Me.UpdateZoomFactor()
	End Sub

	Private Sub butScrollLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butScrollLeft.Click
		' Each scroll step is followed by Redraw so the view shows the new position.
		Me.thbView1.Scroll.Left()
		Me.thbView1.Redraw()
	End Sub

	Private Sub butScrollUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butScrollUp.Click
		Me.thbView1.Scroll.Up()
		Me.thbView1.Redraw()
	End Sub

	Private Sub butScrollRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butScrollRight.Click
		Me.thbView1.Scroll.Right()
		Me.thbView1.Redraw()
	End Sub

	Private Sub butScrollDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butScrollDown.Click
		Me.thbView1.Scroll.Down()
		Me.thbView1.Redraw()
	End Sub

	Private Sub butScrollCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butScrollCenter.Click
		Me.thbView1.Scroll.Center()
		Me.thbView1.Redraw()
	End Sub

	Private Sub butScrollTopLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butScrollTopLeft.Click
		Me.thbView1.Scroll.LeftTop()
		Me.thbView1.Redraw()
	End Sub

	Private Sub butScrollTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butScrollTo.Click
		Try
			' Int32.Parse throws on empty or non-numeric text, which is reported here.
			Dim x As Integer = Int32.Parse(Me.tbScrollToX.Text)
			Dim y As Integer = Int32.Parse(Me.tbScrollToY.Text)
			' Both values must parse before the view is moved, so one bad box leaves the position
			' unchanged.
			Me.thbView1.Scroll.ToWorldPos(x, y)
			Me.thbView1.Redraw()
		Catch ex As Exception
			System.Windows.Forms.MessageBox.Show( ex.Message )
		End Try
	End Sub

	Private Sub scrollZoom_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles scrollZoom.Scroll
		' The scrollbar's integer Value becomes the zoom factor directly, so its Minimum and
		' Maximum bound the reachable zoom; Value 250 sets factor 250, shown as "250%".
		Dim factor As Double = Me.scrollZoom.Value
		Me.thbView1.Zoom.Factor = factor
		Me.UpdateZoomFactor()
		Me.thbView1.Redraw()
	End Sub
End Class
