' A thumbnail browser where the drive combo drives the folder list, and a folder click fills the
' thumbnail control with that folder's pictures. The constructor builds the thumbnail look: fonts,
' gradient backgrounds, thumb size and caption, name and size labels, then applies the style. The
' folder click stores the current path, and a double click joins that path with the first selected
' thumb's name. It loads that file into a new FormShow built with the stored view settings.
' Selection changes rebuild a label listing the selected names.
Imports THB

Public Class FormThumbnail
	''' <summary>
	''' Kept as a field because FillFromStrings_Click also creates its string array through it.
	''' </summary>
	Private uf As THBUtilsFactory
	Private gstrDisplayedFile As String
	Private gstrCurrentPath As String
	Private vs_ As ViewSettings
	''' <summary>
	''' Each FormShow opened by a double click is added here.
	''' </summary>
	Private disposeme_ As System.Collections.ArrayList

	Public Sub New(ByVal vs As ViewSettings)
		MyBase.New()
		' Created before InitializeComponent and outside the Try, so it exists even if the styling
		' below throws.
		disposeme_ = New System.Collections.ArrayList
		InitializeComponent()

		Try
			vs_ = vs
			uf = New THBUtilsFactory
			Dim foCaption As THBFont = uf.CreateTHBFont("Arial", 20)
			foCaption.Bold = True
			foCaption.Underline = True
			Dim foName As THBFont = uf.CreateTHBFont("Tahoma", 12)
			foName.Italic = True
			Dim foSize As THBFont = uf.CreateTHBFont("Courier New", 14)
			foSize.Bold = True
			ThbThumbnail1.UseExifThumb = True
			ThbThumbnail1.MultiSelect = True
			ThbThumbnail1.ShowScrollbars = True
			ThbThumbnail1.ShowStatusbar = True
			ThbThumbnail1.Background.Gradient = True
			ThbThumbnail1.Background.GradientColorsSet(Utils.RGB(204, 51, 0), Utils.RGB(255, 51, 0), Utils.RGB(102, 51, 0), Utils.RGB(150, 51, 0))
			ThbThumbnail1.Background.ColorOn = False
			ThbThumbnail1.THBImageEdit.UseEnterpriseEdition = True
			ThbThumbnail1.ThumbStyle.Width = 160
			ThbThumbnail1.ThumbStyle.Height = 100
			ThbThumbnail1.ThumbStyle.SelectedColor = Utils.RGB(255, 180, 0)
			ThbThumbnail1.ThumbStyle.ShowCaption = True
			ThbThumbnail1.ThumbStyle.ShowName = True
			ThbThumbnail1.ThumbStyle.ShowSize = True
			ThbThumbnail1.ThumbStyle.ShowToolTip = True
			With ThbThumbnail1.ThumbStyle.Panel.InterfaceITHBControl
				.Background.Color = Utils.RGB(0, 0, 255)
				.Background.Gradient = True
				.Background.GradientColorsSet(Utils.RGB(255, 255, 255), Utils.RGB(224, 224, 224), Utils.RGB(255, 255, 255), Utils.RGB(224, 224, 224))
			End With
			With ThbThumbnail1.ThumbStyle.Caption.InterfaceITHBControl
				.ForeColor = Utils.RGB(0, 0, 0)
				.Font = foCaption
			End With
			With ThbThumbnail1.ThumbStyle.Name.InterfaceITHBControl
				.ForeColor = Utils.RGB(0, 0, 0)
				.Font = foName
			End With
			With ThbThumbnail1.ThumbStyle.Size.InterfaceITHBControl
				.ForeColor = Utils.RGB(0, 0, 0)
				.Font = foSize
			End With
			' Called after every ThumbStyle property is set so the thumbnails are drawn with them.
			ThbThumbnail1.ApplyStyle()
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub

	Private Sub thbDriveCombo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles thbDriveCombo1.SelectedIndexChanged
		thbFolderListBox1.Path = thbDriveCombo1.Drive
	End Sub

	Private Sub thbFolderListBox1_ClickFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles thbFolderListBox1.ClickFolder
		Try
			Dim path As String = thbFolderListBox1.Path
			' An empty path is kept as is; otherwise a trailing backslash is ensured, e.g.
			' "C:\pics" becomes "C:\pics\" so a thumb name "a.jpg" later gives "C:\pics\a.jpg".
			If path.Length > 0 Then
				If path(path.Length - 1) <> "\" Then
					path = path & "\"
				End If
			End If
			gstrCurrentPath = path
            ThbThumbnail1.WaitForThreads(True)
            ThbThumbnail1.Fill(path, True)
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub

	''' <summary>
	''' Fills the control from a fixed list of file paths instead of a folder.
	''' </summary>
	Private Sub FillFromStrings_Click()
		Try
			Dim pa As THBArrayString = uf.CreateTHBArrayString()
			' The size must be set before SetAt fills indexes 0 to 5.
			pa.Size = 6
			pa.SetAt(0, "d:\pic\MonkBig.bmp")
			pa.SetAt(1, "d:\pic\5.tga")
			pa.SetAt(2, "d:\pic\18.jpg")
			pa.SetAt(3, "d:\pic\22.jpg")
			pa.SetAt(4, "d:\pic\37.tga")
			pa.SetAt(5, "d:\pic\Img4.jpg")
            ThbThumbnail1.WaitForThreads(True)
            ThbThumbnail1.FillFromStrings(pa, True)
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub

	Private Sub thbThumbnail1_EventSelectionChanged() Handles ThbThumbnail1.EventSelectionChanged
		Try
			' The label is rebuilt from scratch each time, names joined by ", ", e.g. "a.jpg,
			' b.png"; with nothing selected it stays empty.
			lblSelected.Text = ""
			If ThbThumbnail1.SelectedThumbs > 0 Then
				Dim i As Integer
				For i = 0 To ThbThumbnail1.SelectedThumbs - 1 Step 1
					If i > 0 Then
						lblSelected.Text = lblSelected.Text & ", "
					End If
					lblSelected.Text = lblSelected.Text & ThbThumbnail1.GetSelectedThumb(i).Name
				Next i
			End If
		Catch ex As Exception
			MessageBox.Show(ex.Message)
		End Try
	End Sub

       Private Sub thbThumbnail1_EventLButtonDblClk(ByVal keys As thbMouseKeys, ByVal x As Integer, ByVal y As Integer) Handles ThbThumbnail1.EventLButtonDblClk
           Try
               If ThbThumbnail1.SelectedThumbs > 0 Then
                   ' Only the first selected thumb is opened even though multiselect is on.
                   gstrDisplayedFile = gstrCurrentPath & ThbThumbnail1.GetSelectedThumb(0).Name
                   Dim ie As THBImageEdit
                   ie = New THBImageEdit
                   Dim frm As FormShow = New FormShow(vs_)
                   ' Added before loading, so the form is tracked even if LoadPictureFromFile
                   ' throws; the Catch then reports the error and the form is never shown.
                   disposeme_.Add(frm)
                   ie.LoadPictureFromFile(gstrDisplayedFile, thbImgFormat.Automatic)
                   ie.InterfaceITHBViewLayer.Name = "THBImage thumb"
                   frm.AssignImage(ie)
                   ' Show is modeless, so several image windows can be open at once.
                   frm.Show()
               End If
           Catch ex As Exception
               MessageBox.Show(ex.Message)
           End Try
       End Sub
End Class
