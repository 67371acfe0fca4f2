' A Windows form that browses folders, loads one image at a time into a single THBImageEdit,
' applies edits chosen by button, and saves the result in a chosen format. The drive combo feeds
' the folder list, the folder list feeds the file list, and selecting a file calls LoadFile, which
' puts the image into the viewer as its only layer. Every edit handler works on the shared `ie`
' instance, catches its own exception, and ends with UpdateInfoAndRedraw to refresh the status
' bar, page count and view. The constructor must create `ie` and the lookup collections before
' setting any combo selection whose change handler reads them.
Imports THB

Public Class FormProfessional
    ''' <summary>
    ''' The single editor instance that every handler reads and changes; it holds the current image,
    ''' its draw mode and the file-format settings used by later saves.
    ''' </summary>
    Private ie As THBImageEdit = Nothing
    ''' <summary>
    ''' Format codes returned when the optional import/export DLLs are registered; each stays 0 if
    ''' its DLL file was not found at startup.
    ''' </summary>
    Private nImgFormatIJpeg As Integer = 0
    Private nImgFormatJpeg2000 As Integer = 0
    Private nImgFormatJbig2 As Integer = 0
    ''' <summary>
    ''' Path of the file the current image came from, used to count frames and to reload a page;
    ''' empty after a clipboard paste.
    ''' </summary>
    Private fileName As String = ""
    ''' <summary>
    ''' Display name to format code, stored as strings; the same order is used for the combo items,
    ''' so a combo index is also an index into this collection.
    ''' </summary>
    Private colSaveToFile As System.Collections.Specialized.NameValueCollection
    Private colDrawMode As System.Collections.Specialized.NameValueCollection
    Private uf_ As THBUtilsFactory = Nothing

#Region "Constructor"
    Public Sub New(ByVal vs As ViewSettings)

        ''
        ''  First call of InitializeComponent
        ''
        InitializeComponent()

        Try
            ' Runs first, so the explicit view settings below override whatever the global
            ' settings set for the same options.
            Utils.ApplyGlobalSettingsToTHBView(thbView1, vs)

            ''
            ''  First set the object references
            ''
            ie = New THBImageEdit
            uf_ = New THBUtilsFactory

            ''
            ''  Set the Dither selection
            ''
            Me.cbDither.Items.Add("No Dither")
            Me.cbDither.Items.Add("Ordered Dither")
            Me.cbDither.Items.Add("FloydSteinberg Dither")
            Me.cbDither.SelectedIndex = 0
            Me.cbOptimizePalette.Checked = True


            ''
            ''  Set the Bit depth selection
            ''
            Me.cbBpp.Items.Add("1BPP")
            Me.cbBpp.Items.Add("8BPP")
            Me.cbBpp.Items.Add("24BPP")
            Me.cbBpp.SelectedIndex = 0

            ''
            ''  Set the SavetoFile combo aswell as the text
            ''
            Me.tbSaveToFile.Text = "C:\Temp\pic.tif"

            ' Codes 100 to 105 do not come from thbImgFormat; butSaveToFile_Click treats them as
            ' markers for combined or DLL-based formats. Keys must stay unique, because adding an
            ' existing key to a NameValueCollection joins the values with a comma and
            ' Integer.Parse would then fail at save time.
            Dim col As New System.Collections.Specialized.NameValueCollection
            col.Add("Windows Bitmap (BMP)", CInt(thbImgFormat.BMP).ToString)
            col.Add("ZSoft PCX", CInt(thbImgFormat.PCX).ToString)
            col.Add("JPEG", CInt(thbImgFormat.JPG).ToString)
            col.Add("Tagged Image File (TIFF)", CInt(thbImgFormat.TIF).ToString)
            col.Add("Tagged Image File (TIFF/JPEG)", (100).ToString)
            col.Add("Portable Network Graphics (PNG)", CInt(thbImgFormat.PNG).ToString)
            col.Add("Truevision TARGA (TGA)", CInt(thbImgFormat.TGA).ToString)
            col.Add("Compuserve GIF", CInt(thbImgFormat.GIF).ToString)
            col.Add("Adobe Photoshop (PSD)", CInt(thbImgFormat.PSD).ToString)
            col.Add("PDF (containing TIFF)", (101).ToString)
            col.Add("PDF (containing JPEG2000)", (102).ToString)
            col.Add("PDF (containing JBIG2)", (103).ToString)
            col.Add("JPEG2000", (104).ToString)
            col.Add("JBIG2", (105).ToString)
            Me.colSaveToFile = col
            Me.cbSaveToFile.Items.AddRange(col.AllKeys)
            ' Index 3 is the plain TIFF entry, matching the .tif default path above.
            Me.cbSaveToFile.SelectedIndex = 3

            ''
            ''  Setup draw selection
            ''
            col = New System.Collections.Specialized.NameValueCollection
            col.Add("Default", CInt(thbDrawMode.DEFAULT).ToString)
            col.Add("SmoothSimple", CInt(thbDrawMode.SMOOTH_SIMPLE).ToString)
            col.Add("Smooth", CInt(thbDrawMode.SMOOTH).ToString)
            col.Add("TransparentMask", CInt(thbDrawMode.TRANSPARENT_MASK).ToString)
            ' Assigned before SelectedIndex is set below, because that assignment raises
            ' cbSmoothDrawing_SelectedIndexChanged, which reads colDrawMode and `ie`.
            Me.colDrawMode = col
            Me.cbSmoothDrawing.Items.AddRange(col.AllKeys)
            ' Index 1 selects SmoothSimple; the change handler copies it into ie.DrawMode straight
            ' away.
            Me.cbSmoothDrawing.SelectedIndex = 1

            Me.tbBrightness.Text = "0"
            Me.tbContrast.Text = "0"
            Me.tbCropLeft.Text = "0"
            Me.tbCropTop.Text = "0"
            Me.tbCropRight.Text = "100"
            Me.tbCropBottom.Text = "100"
            Me.tbPageCurrent.Text = "0"
            Me.tbPages.Text = "0"
            Me.tbResizeWidth.Text = "100"
            Me.tbResizeHeight.Text = "100"
            Me.tbRotate.Text = "90"

            ''
            ''  Setup the view
            ''
            thbView1.Scroll.Enabled = True
            thbView1.PopupMenu.Enabled = True
            thbView1.PreviewScrollWindow.Enabled = True
            thbView1.MagnificationWindow.Enabled = True
            thbView1.UserInterface.ProgressBar = True
            thbView1.UserInterface.Recreate()

            ''
            ''  Set High TextRenderingQuality
            ''
            ie.SetDrawQualityHigh(True)

            ''
            ''  Set Caching on, it's faster that way...
            ''
            ie.SetCacheOn(True)

            ' Progress from long editor operations is routed to the shared Utils helpers that
            ' drive the viewer's progress bar, enabled just above.
            AddHandler ie.Progress, AddressOf Me.OnProgress
            AddHandler ie.ProgressOpen, AddressOf Me.OnProgressOpen
            AddHandler ie.ProgressClose, AddressOf Me.OnProgressClose

            ''
            ''  Higher Quality jpeg lib
            ''
            Dim extImporterIJpeg As String = "thbijp10.dll"
            If System.IO.File.Exists(extImporterIJpeg) Then
                nImgFormatIJpeg = ie.ImportExportDllAdd(extImporterIJpeg, "IJPEG")
            End If


            ''
            ''  Jpeg2000 format (THB-version)
            ''
            Dim extImporterJpeg2000 As String = "C:\YourPath\THBJ2k20.dll"
            If System.IO.File.Exists(extImporterJpeg2000) Then
                nImgFormatJpeg2000 = ie.ImportExportDllAdd(extImporterJpeg2000, "")
            End If

            ''
            ''  Jbig2 format (THB-version)
            ''
            Dim extImporterJbig2 As String = "C:\YourPath\THBJbg20.dll"
            If System.IO.File.Exists(extImporterJbig2) Then
                nImgFormatJbig2 = ie.ImportExportDllAdd(extImporterJbig2, "")
            End If

            ''
            ''  Fake a folder change
            ''
            thbDriveCombo1_SelectedIndexChanged(Nothing, System.EventArgs.Empty)

        Catch ex As Exception
            ' Any failure during setup shows only the message and leaves the form open with
            ' whatever was set before the failure.
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region

    Private Sub thbDriveCombo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles thbDriveCombo1.SelectedIndexChanged
        Me.thbFolderListBox1.Path = thbDriveCombo1.Drive
    End Sub

    Private Sub thbFolderListBox1_ClickFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles thbFolderListBox1.ClickFolder
        Me.thbFileListBox1.Path = Me.thbFolderListBox1.Path
    End Sub

    Private Sub thbFileListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles thbFileListBox1.SelectedIndexChanged
        LoadFile(thbFileListBox1.FileNameAndPath)
    End Sub

    ''' <summary>
    ''' fileName is updated only after a successful load, so a failed load keeps the previous path.
    ''' UpdateInfoAndRedraw runs even after a failure, so the status bar still reflects whatever
    ''' image `ie` holds.
    ''' </summary>
    Private Sub LoadFile(ByVal file As String)
        Try
            ie.LoadPictureFromFile(file)

            ' When the draw mode is TRANSPARENT_MASK and the image carries a TRANSPARENTCOLOR
            ' property, the draw mode is switched to SMOOTH_ACCURATE. The draw-mode combo is not
            ' updated and still shows its previous entry.
            If (ie.DrawMode = thbDrawMode.TRANSPARENT_MASK) And ie.ImageProperties.GetHas("TRANSPARENTCOLOR") Then ie.DrawMode = thbDrawMode.SMOOTH_ACCURATE


            Dim l = ie.InterfaceITHBViewLayer
            l.Name = "Image"
            ' ClearAndAdd replaces any earlier layer, so the viewer always shows only the current
            ' image.
            Me.thbView1.Layers.ClearAndAdd(l)

            fileName = file
        Catch x As Exception
            System.Windows.Forms.MessageBox.Show("Can't load file '" + file + "'! " + x.Message)
        End Try

        UpdateInfoAndRedraw()
    End Sub

    Private Sub butBrightnessContrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrightnessContrast.Click
        Try
            ' Double.Parse uses the current culture, so the decimal separator expected in the text
            ' boxes depends on the user's settings.
            Dim br = Double.Parse(Me.tbBrightness.Text)
            Dim co = Double.Parse(Me.tbContrast.Text)
            ie.ImageProcessing.BrightnessAndContrast(br, co)
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    Private Sub butClipboardCopyTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClipboardCopyTo.Click
        Try
            ie.Clipboard.CopyTo()
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    Private Sub butClipboardPasteFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClipboardPasteFrom.Click
        Try
            ie.Clipboard.PasteFrom()
            ' A pasted image has no source file, so clearing the path makes GetFramesCount report
            ' 0 pages and makes butLoadPage_Click fail to reload.
            fileName = ""
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    ''' <summary>
    ''' Counts frames in the file on disk named by fileName, not in the image held in memory, so
    ''' edits do not change the count.
    ''' </summary>
    Private Sub GetFramesCount()
        Try
            If fileName = "" Then
                Me.tbPages.Text = "0"
            Else
                Me.tbPages.Text = ie.GetFrameCount(fileName).ToString
            End If
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
    End Sub

    Private Sub butLoadPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLoadPage.Click
        Try
            Dim nIndex = Integer.Parse(Me.tbPageCurrent.Text)
            ' The frame index is set before LoadFile so that reloading the same file picks that
            ' page. After a clipboard paste fileName is empty, so the reload fails and LoadFile
            ' shows the error.
            ie.SetFrameIndex(nIndex)

            LoadFile(fileName)
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    Private Sub butGrayscale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGrayscale.Click
        Try
            ie.Color.Grayscale()
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    Private Sub butInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butInvert.Click
        Try
            ' 1- and 8-bit images are inverted by changing the palette entries; deeper images are
            ' inverted pixel by pixel.
            If (ie.BitsPerPixel() = thbBitsPerPixel.BPP_1) OrElse (ie.GetBitsPerPixel() = thbBitsPerPixel.BPP_8) Then
                ie.Palette.Invert()
            Else
                ie.ImageProcessing.Invert()
            End If
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    Private Sub cbDrawQualityHigh_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDrawQualityHigh.CheckedChanged
        Try
            ie.SetDrawQualityHigh(Me.cbDrawQualityHigh.Checked)
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    Private Sub butConvertTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConvertTo.Click
        Dim bpp As thbBitsPerPixel = thbBitsPerPixel.BPP_1
        Try
            ' The combo index maps to a bit depth in the order the items were added in the
            ' constructor; an index of -1 leaves the BPP_1 default.
            Select Case cbBpp.SelectedIndex
                Case 0 : bpp = thbBitsPerPixel.BPP_1
                Case 1 : bpp = thbBitsPerPixel.BPP_8
                Case 2 : bpp = thbBitsPerPixel.BPP_24
            End Select

            Dim dither As thbDither = thbDither.NO_DITHER
            ' Index 0, and any unmatched index, keeps NO_DITHER.
            Select Case cbDither.SelectedIndex
                Case 1 : dither = thbDither.ORDERED_DITHER
                Case 2 : dither = thbDither.FLOYDSTEINBERG_DITHER
            End Select

            ie.Color.ConvertToBPP(bpp, dither, cbOptimizePalette.Checked)
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub


    ''' <summary>
    ''' Called at the end of nearly every handler. It reports size in pixels, millimetres and
    ''' inches, refreshes the page count, then redraws the viewer.
    ''' </summary>
    Private Sub UpdateInfoAndRedraw()
        ''
        ''  Update Info
        ''
        Try
            Dim szImg = uf_.CreateTHBSize(ie.Width, ie.Height)
            Dim szTwips = ie.Cnv.PixelToTwipsImg(szImg)
            ' Twips are 1/1440 inch, so a width of 2880 twips shows as 2.00 inch with the default
            ' F precision.
            Dim strSizeInch As String = String.Format("{0:F}x{1:F}inch", szTwips.CX / 1440.0, szTwips.CY / 1440.0)
            Dim intSizePixelW As Integer = ie.Width
            Dim intSizePixelH As Integer = ie.Height
            Dim szHiMetric = ie.Cnv.PixelToHiMetricImg(szImg)
            ' HiMetric units are 0.01 mm, so 5000 HiMetric shows as 50.00 mm.
            Dim strSizeHimetric As String = String.Format("{0:F}x{1:F}mm", szHiMetric.CX / 100.0, szHiMetric.CY / 100.0)
            sbStatus.Text = " " + intSizePixelW.ToString + "x" + intSizePixelH.ToString + " | Size: " + strSizeHimetric + " " + strSizeInch

            ''
            ''  Update the FrameCount
            ''
            GetFramesCount()

            ''
            ''  Redraw the picture
            ''
            Me.thbView1.Redraw()
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
    End Sub


    Private Sub butCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCrop.Click
        Try
            Dim l = Integer.Parse(Me.tbCropLeft.Text)
            Dim t = Integer.Parse(Me.tbCropTop.Text)
            Dim r = Integer.Parse(Me.tbCropRight.Text)
            Dim b = Integer.Parse(Me.tbCropBottom.Text)
            ' The four values are passed in left, top, right, bottom order; parse errors and
            ' library errors both end up in the same message box.
            ie.ImageProcessing.Crop(l, t, r, b)
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try

        UpdateInfoAndRedraw()
    End Sub

    Private Sub butMirrorHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMirrorHorizontal.Click
        Try
            ie.ImageProcessing.MirrorHorizontal()
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    Private Sub butMirrorVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMirrorVertical.Click
        Try
            ie.ImageProcessing.MirrorVertical()
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    Private Sub butResize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butResize.Click
        Try
            Dim w = Integer.Parse(Me.tbResizeWidth.Text)
            Dim h = Integer.Parse(Me.tbResizeHeight.Text)

            ' The cbSlow check box value is passed as the third argument of Resize.
            ie.ImageProcessing.Resize(w, h, Me.cbSlow.Checked)
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    Private Sub butRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRotate.Click
        Try
            Dim degree = Double.Parse(Me.tbRotate.Text)
            ie.ImageProcessing.Rotate(degree)
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    Private Sub butAutoContrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAutoContrast.Click
        Try
            ie.ImageProcessing.AutoContrast(10, 10)
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    Private Sub butAutoLevels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAutoLevels.Click
        Try
            ie.ImageProcessing.AutoLevels(10, 10)
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub

    Private Sub butSaveToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveToFile.Click
        Try
            ' With no format selected, Return leaves before the save and no redraw follows.
            If Me.cbSaveToFile.SelectedIndex = -1 Then
                MessageBox.Show("Please select the output format first!")
                Return
            End If

            Dim format As THB.thbImgFormat
            ' Integer indexing of a NameValueCollection returns the value at that position, which
            ' matches the combo index because both were filled from the same collection in the
            ' same order.
            Dim nValue = Integer.Parse(Me.colSaveToFile(Me.cbSaveToFile.SelectedIndex))
            ' Settings written to ie.FileFormatSettings stay in place for later saves, so the TIFF
            ' compression starts uncompressed on each save and only the choices below change it.
            ie.FileFormatSettings.TIFFCompression = thbTIFFCompression.NONE
            ' 100 is TIFF with JPEG compression inside the TIFF.
            If nValue = 100 Then
                format = thbImgFormat.TIF
                ie.FileFormatSettings.TIFFCompression = thbTIFFCompression.JPEG
            ElseIf nValue = 101 Then
                format = thbImgFormat.PDF
                ie.FileFormatSettings.PDFSubformat = thbImgFormat.TIF

                ' The PDF subformat follows the bit depth. 1 BPP uses a G4 fax TIFF, 8 BPP uses an
                ' LZW TIFF, and 24 BPP uses JPEG at quality 75. Any other depth keeps the TIF
                ' subformat, uncompressed.
                If ie.BitsPerPixel() = thbBitsPerPixel.BPP_1 Then
                    ie.FileFormatSettings.PDFSubformat = thbImgFormat.TIF
                    ie.FileFormatSettings.TIFFCompression = thbTIFFCompression.CCITT_G4_FAX_2D
                    ie.FileFormatSettings.TIFFFaxMode = thbTIFFFaxMode.K_FACTOR_NEGATIVE_FAST
                    ie.FileFormatSettings.TIFFGroup4Options = thbTIFFGroup4.NONE
                ElseIf ie.BitsPerPixel() = thbBitsPerPixel.BPP_8 Then
                    ie.FileFormatSettings.PDFSubformat = thbImgFormat.TIF
                    ie.FileFormatSettings.TIFFCompression = thbTIFFCompression.LZW
                ElseIf ie.BitsPerPixel() = thbBitsPerPixel.BPP_24 Then
                    ie.FileFormatSettings.PDFSubformat = thbImgFormat.JPG
                    ' These JPEG settings persist in FileFormatSettings and also apply to any
                    ' later plain JPEG save.
                    ie.FileFormatSettings.JPGGrayscale = False
                    ie.FileFormatSettings.JPGQuality = 75
                End If
            ElseIf nValue = 102 Then
                format = thbImgFormat.PDF
                ie.FileFormatSettings.PDFSubformat = nImgFormatJpeg2000
                ie.FileFormatSettings.JPEG2000Settings(thbJpeg2000FileFormat.J2K, 1, thbJpeg2000WaveletFilter.Reversible5x3, thbJpeg2000Progression.LRCP, thbJpeg2000QualityStyle.LayerResolution, 0, 0, 0, 0, 10, 0, 0)
            ElseIf nValue = 103 Then
                format = thbImgFormat.PDF
                ie.FileFormatSettings.PDFSubformat = nImgFormatJbig2

                ie.FileFormatSettings.JBIG2Settings(False, thbJbig2ExportFormat.PDF, thbJbig2BitmapCoder.JBIG2, thbJbig2GenericTemplate.JBIG2Template0, thbJbig2SymbolTemplate.JBIG2StdSymbolTemplate0, False, thbJbig2SymbolMatch.HammingDistance, 5)
            ElseIf nValue = 104 Then
                format = CType(nImgFormatJpeg2000, thbImgFormat)
                ie.FileFormatSettings.JPEG2000Settings(thbJpeg2000FileFormat.J2K, 1, thbJpeg2000WaveletFilter.Reversible5x3, thbJpeg2000Progression.LRCP, thbJpeg2000QualityStyle.LayerResolution, 0, 0, 0, 0, 10, 0, 0)
            ElseIf nValue = 105 Then
                format = CType(nImgFormatJbig2, thbImgFormat)
                ie.FileFormatSettings.JBIG2Settings(False, thbJbig2ExportFormat.JB2, thbJbig2BitmapCoder.JBIG2, thbJbig2GenericTemplate.JBIG2Template0, thbJbig2SymbolTemplate.JBIG2StdSymbolTemplate0, False, thbJbig2SymbolMatch.HammingDistance, 5)
            Else
                ' Every other entry already holds a real thbImgFormat value, which is cast back to
                ' the enum.
                format = CType(nValue, thbImgFormat)
            End If

            ' Writes to the path typed in the text box, overwriting an existing file if the
            ' library does so; the status bar is not refreshed after a save.
            ie.SavePictureToFile(Me.tbSaveToFile.Text, format)

        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the fraction to the shared helper for thbView1 and returns True on every call.
    ''' </summary>
    Private Function OnProgress(ByVal Part As Double) As Boolean
        Utils.DoProgress(thbView1, Part)
        Return True
    End Function
    Private Sub OnProgressOpen()
        Utils.DoProgressOpen(thbView1)
    End Sub
    Private Sub OnProgressClose()
        Utils.DoProgressClose(thbView1)
    End Sub

    Private Sub cbSmoothDrawing_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSmoothDrawing.SelectedIndexChanged
        Try
            If Me.cbSmoothDrawing.SelectedIndex = -1 Then
                MessageBox.Show("Nothing selected!")
                Return
            End If

            ' The combo index is looked up in colDrawMode, and the stored string is parsed back
            ' into the thbDrawMode value. The new mode takes effect at the redraw that follows.
            Dim value As thbDrawMode = CType(Integer.Parse(Me.colDrawMode(Me.cbSmoothDrawing.SelectedIndex)), thbDrawMode)
            ie.DrawMode = value
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try
        UpdateInfoAndRedraw()
    End Sub
End Class
