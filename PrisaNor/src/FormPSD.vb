Public Class FormPSD
    Inherits System.Windows.Forms.Form

	Private ie As THB.THBImageEdit
	Private psdlayers As THB.THBPSDLayers


	Public Sub New(ByVal vs As ViewSettings)
		MyBase.New()

		'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
		InitializeComponent()

		Try
			' Change the behaviour of the view control
			thbView1.Scroll.Enabled = True
			thbView1.Scroll.ViewAreaPosition = THB.thbPosition.PICPOS_CD
			thbView1.PreviewScrollWindow.Enabled = True
			thbView1.PopupMenu.Enabled = True

			Dim file As String = Utils.GetPictureDir() + "Flower.psd"

			' Get the original psd file
			ie = New THB.THBImageEdit()
			ie.LoadPictureFromFile(file, THB.thbImgFormat.Automatic)

			' Get the layers
			Dim pl As New THB.THBPSDLayersFactory()
			psdlayers = pl.CreateTHBPSDLayers()
			psdlayers.LoadFromFile(file, True)

			Dim vl As THB.THBViewLayer = psdlayers.InterfaceITHBViewLayer
			vl.Name = "PSDLayer"
			thbView1.Layers.ClearAndAdd(vl)

			' Show the layers in the listbox
			ShowLayers(psdlayers)

			' This runs after ShowLayers, whose check events set every layer's visibility, so this
			' hidden state is not overwritten there.
			Dim psdl As THB.THBPSDLayer = psdlayers.GetLayerByName("Summary Layer [Flat]")
			psdl.Visible = False
			psdl.Selected = False

			' Show the drawing
			thbView1.Redraw()

		Catch e As Exception
			MessageBox.Show(e.Message)
		End Try
	End Sub

	Private Sub ShowLayers(ByVal psdlayers As THB.THBPSDLayers)
		lbPSDLayers.Items.Clear()

		Dim i As Integer = 0

		For i = 0 To psdlayers.LayerCount - 1
			lbPSDLayers.Items.Add(psdlayers.GetLayerAt(i).LayerName)
		Next

		' Checks all layers exepct the first one 
		' Sets all layers to visible except the first one
		For i = 0 To lbPSDLayers.Items.Count - 1

			' SetItemChecked raises ItemCheck, so these calls also set each layer's visibility
			' through the handler.
			If i = 0 Then
				lbPSDLayers.SetItemChecked(i, False)

			Else
				lbPSDLayers.SetItemChecked(i, True)
			End If

		Next

	End Sub

	Private Sub DrawOriginalPSD()
		Utils.DrawToPanel(panPSD, ie)
	End Sub

	Private Sub lbPSDLayers_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lbPSDLayers.ItemCheck
		Try

			Dim i As Integer = 0
			Dim c As CheckState

			For i = 0 To lbPSDLayers.Items.Count - 1

				c = lbPSDLayers.GetItemCheckState(i)

				' ItemCheck fires before the box changes, so GetItemCheckState still returns the
				' old state; the clicked item must use e.NewValue.
				If i = e.Index Then
					c = e.NewValue
				End If

				' Layers are found by their displayed name, so list text must match the layer
				' name.
				Dim psdl As THB.THBPSDLayer = psdlayers.GetLayerByName(lbPSDLayers.Items(i).ToString())

				psdl.Visible = (c = CheckState.Checked)
				psdl.Selected = (c = CheckState.Checked)

			Next

			thbView1.Redraw()

		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try

	End Sub

	Private Sub FormPSD_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint, panPSD.Paint
		DrawOriginalPSD()
	End Sub
End Class
