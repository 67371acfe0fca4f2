' Drives an image-processing demo window built around four THBImageEdit objects: two operand
' pictures, a mask converted to 8-bit grayscale, and a holder for the difference result. The
' constructor fills every input box with defaults, builds the draw-mode table and loads the three
' default pictures. Most button handlers parse their parameters from text boxes and run one
' AdvancedImgProc call, usually on ie1 with ie2 as the second operand. They then call ShowImage,
' which puts that editor alone in the view and refreshes the status bar. Errors are reported in
' message boxes rather than passed on.
Imports THB
Public Class FormAdvancedImgProc

    ''' <summary>
    ''' Target of most operations: arithmetic, logic, transformation and copy calls are made on this
    ''' editor, and the handlers display it afterwards.
    ''' </summary>
    Private ie1 As THBImageEdit = Nothing
    ''' <summary>
    ''' Second operand, passed as the argument to most ie1 calls; only its own reload, redraw, save
    ''' and draw-mode code, and PrepareBlackWhiteColors, change it directly.
    ''' </summary>
    Private ie2 As THBImageEdit = Nothing
    Private ieMask As THBImageEdit = Nothing
    ''' <summary>
    ''' Used only as the output of the difference operation and as a draw-mode receiver, so both
    ''' operands stay unchanged when the difference is shown.
    ''' </summary>
    Private ie3 As THBImageEdit = Nothing
    ''' <summary>
    ''' Display name to draw-mode integer (stored as text); keys are added in the same order as the
    ''' combo items, so the combo's SelectedIndex is also an index into this collection.
    ''' </summary>
    Private colDrawMode As Collections.Specialized.NameValueCollection
    ''' <summary>
    ''' Only used by UpdateInfo to build THBSize values.
    ''' </summary>
    Private uf_ As THB.THBUtilsFactory = Nothing

    Public Sub New(ByVal vs As ViewSettings)

        MyBase.New()

        '
        'Required by the Windows Form Designer
        '
        InitializeComponent()

        ' The editors must exist before the label and LoadFile lines below use them. An exception
        ' anywhere in this block skips all remaining setup, but LoadFile catches its own errors,
        ' so a missing picture does not.
        Try
            ie1 = New THBImageEdit()
            ie2 = New THBImageEdit()
            ieMask = New THBImageEdit()
            ie3 = New THBImageEdit()
            uf_ = New THB.THBUtilsFactory()
            ' Gives GetInterpolationMode and the filter handler non-empty combo text to parse
            ' before the user picks anything.
            cbInterpolation.SelectedIndex = 0
            cbFilter.SelectedIndex = 0
            ' Identity 3x3 matrix in row-major order; butWarp_Click copies C11..C33 into array
            ' slots 0..8 in the same order.
            tbWarpC11.Text = "1"
            tbWarpC12.Text = "0"
            tbWarpC13.Text = "0"
            tbWarpC21.Text = "0"
            tbWarpC22.Text = "1"
            tbWarpC23.Text = "0"
            tbWarpC31.Text = "0"
            tbWarpC32.Text = "0"
            tbWarpC33.Text = "1"
            ' Formatted with the current culture so that Double.Parse in butShear_Click reads it
            ' back with the same decimal separator.
            tbShearX.Text = (0.4).ToString
            tbShearY.Text = "0"
            tbResizeWidth.Text = "320"
            tbResizeHeight.Text = "200"
            tbRotate.Text = "45"
            tbCropLeft.Text = "0"
            tbCropTop.Text = "0"
            tbCropRight.Text = "50"
            tbCropBottom.Text = "50"
            tbThresholdLT.Text = "0"
            tbThresholdGT.Text = "128"
            tbFloodFillX.Text = "10"
            tbFloodFillY.Text = "10"
            tbLookUpVal.Text = (0.5).ToString
            Dim oCol As New Collections.Specialized.NameValueCollection()
            oCol.Add("Default", CInt(thbDrawMode.DEFAULT).ToString)
            oCol.Add("SmoothSimple", CInt(thbDrawMode.SMOOTH_SIMPLE).ToString)
            oCol.Add("Smooth", CInt(thbDrawMode.SMOOTH).ToString)
            ' Assigned before SelectedIndex is set below, because setting it raises
            ' SelectedIndexChanged, whose handler reads this collection and ie1..ie3.
            Me.colDrawMode = oCol
            cbSmoothDrawing.Items.AddRange(oCol.AllKeys)
            ' Index 1 is the second key added, SmoothSimple.
            cbSmoothDrawing.SelectedIndex = 1
            ' Both labels read from ie1 only.
            lblProcessorDetected.Text = "Processor detected: " + ie1.AdvancedImgProc.ProcessorDetected
            lblProcessorCodeUsed.Text = "Code optimized for: " + ie1.AdvancedImgProc.ProcessorCodeUsed
            tbFile1.Text = Utils.GetPictureDir() + "strike320x200.jpg"
            tbFile2.Text = Utils.GetPictureDir() + "eye320x200.jpg"
            tbFileMask.Text = Utils.GetPictureDir() + "maskellipse320x200.bmp"
            ' Each load ends in ShowImage, and ClearAndAdd keeps only the latest layer, so the
            ' mask is what the view shows once construction finishes.
            LoadFile1()
            LoadFile2()
            LoadFileMask()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butBrowseFile1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowseFile1.Click
        GetFile(tbFile1)
    End Sub
    Private Sub butBrowseFile2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowseFile2.Click
        GetFile(tbFile2)
    End Sub
    Private Sub butBrowseFile3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowseFile3.Click
        GetFile(tbFileMask)
    End Sub
    ''' <summary>
    ''' Only updates the path text; the picture is loaded when the matching Reload button is
    ''' pressed. Cancelling the dialog leaves the path unchanged.
    ''' </summary>
    Private Sub GetFile(ByVal tbFile As System.Windows.Forms.TextBox)
        openFileDialog1.FileName = tbFile.Text
        If (openFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
            tbFile.Text = openFileDialog1.FileName
        End If
    End Sub
    Private Sub LoadFile1()
        LoadFile(tbFile1.Text, ie1)
    End Sub

    Private Sub LoadFile2()
        LoadFile(tbFile2.Text, ie2)
    End Sub
    Private Sub LoadFileMask()
        LoadFile(tbFileMask.Text, ieMask)
        ' Runs after LoadFile returns. LoadFile catches its own errors, so this conversion also
        ' runs when loading fails.
        ieMask.Color.Grayscale8Bit()
    End Sub
    ''' <summary>
    ''' Errors are caught here so that one bad path does not stop the constructor from loading the
    ''' other pictures.
    ''' </summary>
    Private Sub LoadFile(ByVal file As String, ByVal ie As THBImageEdit)
        Try
            ie.LoadPictureFromFile(file, thbImgFormat.Automatic)
            ShowImage(ie)
        Catch ex As Exception
            MessageBox.Show("Can't load file '" + file + "'! " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' ClearAndAdd replaces every layer, so the view holds exactly one editor at a time, and the
    ''' status bar always describes that editor.
    ''' </summary>
    Private Sub ShowImage(ByVal ie As THBImageEdit)
        Dim lay As THB.THBViewLayer = ie.InterfaceITHBViewLayer
        lay.Name = "Image"
        thbView1.Layers.ClearAndAdd(lay)
        UpdateInfo(ie)
    End Sub
    ''' <summary>
    ''' Builds the physical size by converting the pixel size to twips (1440 per inch) and to
    ''' HiMetric units (0.01 mm). For example, 4800x3000 twips gives 3.33x2.08inch, and 8467x5292
    ''' HiMetric gives 84.67x52.92mm, with F giving fixed-point text.
    ''' </summary>
    Private Sub UpdateInfo(ByVal ie As THBImageEdit)
        Try
            Dim szImg As THB.THBSize = uf_.CreateTHBSize(ie.Width, ie.Height)
            Dim szTwips As THB.THBSize = ie.Cnv.PixelToTwipsImg(szImg)
            Dim szInch As String = System.String.Format("{0:F}x{1:F}inch", szTwips.CX / 1440, szTwips.CY / 1440)
            Dim szHiMetric As THB.THBSize = ie.Cnv.PixelToHiMetricImg(szImg)
            Dim szMM As String = System.String.Format("{0:F}x{1:F}mm", szHiMetric.CX / 100, szHiMetric.CY / 100)
            ' Status line lists pixel size, bit depth as the enum's integer value, horizontal and
            ' vertical DPI, load time in milliseconds, and both physical sizes.
            sbStatus.Text = " " + ie.Width.ToString + "x" + ie.Height.ToString + " | " + _
                  CInt(ie.GetBitsPerPixel).ToString + "bpp | " + _
                  ie.GetDPI_X.ToString + "x" + ie.GetDPI_Y.ToString + "dpi | " + _
                  "Loaded in: " + ie.GetTimeToLoad.ToString + "ms | " + _
                  "Size: " + szMM + " " + szInch
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butReloadFile1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butReloadFile1.Click
        LoadFile1()
        ShowImage(ie1)
    End Sub
    Private Sub butReloadFile2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butReloadFile2.Click
        LoadFile2()
        ShowImage(ie2)
    End Sub
    Private Sub butReloadFile3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butReloadFile3.Click
        LoadFileMask()
        ShowImage(ieMask)
    End Sub
    Private Sub butRedrawFile1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRedrawFile1.Click
        ShowImage(ie1)
    End Sub
    Private Sub butRedrawFile2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRedrawFile2.Click
        ShowImage(ie2)
    End Sub
    Private Sub butRedrawFile3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRedrawFile3.Click
        ShowImage(ieMask)
    End Sub
    ''' <summary>
    ''' Enum.Parse needs the combo text to match an enum member name exactly (case-sensitive);
    ''' otherwise it throws, and the calling handler catches and reports the error.
    ''' </summary>
    Private Function GetInterpolationMode() As THB.thbInterpolation
        Return [Enum].Parse(GetType(thbInterpolation), cbInterpolation.Text)
    End Function
    Private Sub butInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butInvert.Click
        Try
            ie1.AdvancedImgProc.Logic.Invert()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' ShowImage sits outside the Try, so the view and status bar are refreshed even when the
        ' operation threw.
        ShowImage(ie1)
    End Sub

    Private Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click
        Try
            ' Modifies ie1 in place, so repeated clicks compound; reloading file 1 restores the
            ' original picture.
            ie1.AdvancedImgProc.Arithmetic.AddIE(ie2)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butSubtract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSubtract.Click
        Try
            ie1.AdvancedImgProc.Arithmetic.SubtractIE(ie2)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butMultiply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMultiply.Click
        Try
            ie1.AdvancedImgProc.Arithmetic.MultiplyIE(ie2)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butDivide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDivide.Click
        Try
            ie1.AdvancedImgProc.Arithmetic.DivideIE(ie2)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butDifference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDifference.Click
        Try
            ' Called on ie3 with both operands as arguments, so ie1 and ie2 keep their content and
            ' ie3 is what gets displayed.
            ie3.AdvancedImgProc.Arithmetic.DifferenceIE(ie1, ie2)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie3)
    End Sub

    Private Sub butAnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAnd.Click
        Try
            ie1.AdvancedImgProc.Logic.AndIE(ie2)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butOr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOr.Click
        Try
            ie1.AdvancedImgProc.Logic.OrIE(ie2)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butXor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butXor.Click
        Try
            ie1.AdvancedImgProc.Logic.XorIE(ie2)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butResize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butResize.Click
        Try
            ' Integer.Parse throws on empty or non-numeric text, which ends the handler in the
            ' Catch before anything is changed.
            Dim iWidth As Integer = Integer.Parse(tbResizeWidth.Text)
            Dim iHeight As Integer = Integer.Parse(tbResizeHeight.Text)
            ' ie2 is the source argument; the result is displayed from ie1. The defaults are
            ' 320x200 with the selected interpolation.
            ie1.AdvancedImgProc.Transformation.ResizeIE(ie2, iWidth, iHeight, GetInterpolationMode)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butMirrorHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMirrorHorizontal.Click
        Try
            ie1.AdvancedImgProc.Transformation.MirrorHorizontal()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butMirrorVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMirrorVertical.Click
        Try
            ie1.AdvancedImgProc.Transformation.MirrorVertical()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRotate.Click
        Try
            ' Angle text defaults to 45; ie2 is passed in and ie1 is shown afterwards.
            Dim dbAngle As Double = Double.Parse(tbRotate.Text)
            ie1.AdvancedImgProc.Transformation.RotateIE(ie2, dbAngle, GetInterpolationMode)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butConvertToBW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butConvertToBW.Click
        ' Fixed threshold of 0 passed with ie2 as source.
        Dim iThresholdVal As Integer = 0
        Try
            ie1.AdvancedImgProc.Color.ConvertTo1BitIE(ie2, iThresholdVal)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub

    Private Sub butGrayscale8bit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGrayscale8bit.Click
        Try
            ' Normalises a 1-bit ie2 before it is used as the grayscale source; ie2 itself can be
            ' inverted by this call.
            PrepareBlackWhiteColors(ie2)
            ie1.AdvancedImgProc.Color.Grayscale8BitIE(ie2)
            ' Applied to ie1 after the 8-bit conversion, so it runs only when that conversion did
            ' not throw.
            ie1.Palette.ToGrayscale()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butGrayscale24bit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butGrayscale24bit.Click
        Try
            PrepareBlackWhiteColors(ie2)
            ie1.AdvancedImgProc.Color.GrayscaleIE(ie2)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFilter.Click
        Try
            ' Same enum-name parsing rule as GetInterpolationMode, here for the filter combo.
            Dim flt As THB.thbFilterFunctions = [Enum].Parse(GetType(THB.thbFilterFunctions), cbFilter.Text)
            ie1.AdvancedImgProc.Filter.FilterIE(flt, ie2)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub

    Private Sub butShear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butShear.Click
        Try
            Dim dbX As Double = Double.Parse(tbShearX.Text)
            Dim dbY As Double = Double.Parse(tbShearY.Text)
            ' Defaults are X 0.4 and Y 0.
            ie1.AdvancedImgProc.Transformation.ShearIE(ie2, dbX, dbY, GetInterpolationMode)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub

    Private Sub butWarp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butWarp.Click
        Try
            ' Nine coefficients in row-major order: slots 0-2 come from row 1, 3-5 from row 2 and
            ' 6-8 from row 3; any unparsable box aborts before the warp call.
            Dim arr As New THB.THBArrayDouble
            arr.Size = 9
            arr.SetAt(0, Double.Parse(tbWarpC11.Text))
            arr.SetAt(1, Double.Parse(tbWarpC12.Text))
            arr.SetAt(2, Double.Parse(tbWarpC13.Text))

            arr.SetAt(3, Double.Parse(tbWarpC21.Text))
            arr.SetAt(4, Double.Parse(tbWarpC22.Text))
            arr.SetAt(5, Double.Parse(tbWarpC23.Text))

            arr.SetAt(6, Double.Parse(tbWarpC31.Text))
            arr.SetAt(7, Double.Parse(tbWarpC32.Text))
            arr.SetAt(8, Double.Parse(tbWarpC33.Text))
            ie1.AdvancedImgProc.Transformation.WarpPerspectiveIE(ie2, arr, GetInterpolationMode)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub

    Private Sub butThreshold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butThreshold.Click
        Try
            Dim iLowerThreshold As Integer = Integer.Parse(tbThresholdLT.Text)
            Dim iUpperThreshold As Integer = Integer.Parse(tbThresholdGT.Text)
            ' The lower bound is paired with 0 and the upper bound with 255; the defaults are 0
            ' and 128.
            ie1.AdvancedImgProc.Thresholding.LessThanValGreaterThanVal(iLowerThreshold, 0, iUpperThreshold, 255)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butScale.Click
        Try
            ' Constant arguments; no text box feeds this operation.
            ie1.AdvancedImgProc.Logic.Scale(1, 1, 1, False)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butDilate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDilate.Click
        Try
            ie1.AdvancedImgProc.ImageProcessing.Dilate()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butErode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butErode.Click
        Try
            ie1.AdvancedImgProc.ImageProcessing.Erode()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFill.Click
        Try
            ' ToArgb packs the colour's alpha, red, green and blue bytes into one Integer.
            ie1.AdvancedImgProc.ImageProcessing.Fill(System.Drawing.Color.Beige.ToArgb)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCopy.Click
        Try
            ie1.AdvancedImgProc.ImageProcessing.CopyIE(ie2)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butCopyWithMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCopyWithMask.Click
        Try
            ' Brings ie1 and the mask to ie2's width and height first, so that all three images
            ' have the same size for the masked copy.
            ie1.ImageProcessing.Resize(ie2.Width, ie2.Height, False)
            ieMask.ImageProcessing.Resize(ie2.Width, ie2.Height, False)
            ie1.AdvancedImgProc.ImageProcessing.CopyWithMaskIE(ie2, ieMask.AdvancedImgProc)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub

    Private Sub butCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCrop.Click
        Try
            Dim iX As Integer = Integer.Parse(tbCropLeft.Text)
            Dim iY As Integer = Integer.Parse(tbCropTop.Text)
            ' The Right and Bottom boxes are passed in the width and height positions; the
            ' defaults copy a 50x50 region starting at (0,0).
            Dim iWidth As Integer = Integer.Parse(tbCropRight.Text)
            Dim iHeight As Integer = Integer.Parse(tbCropBottom.Text)
            ie1.AdvancedImgProc.ImageProcessing.CropIE(ie2, iX, iY, iWidth, iHeight)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub


    Private Sub butFloodFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFloodFill.Click
        Try
            Dim iX As Integer = Integer.Parse(tbFloodFillX.Text)
            Dim iY As Integer = Integer.Parse(tbFloodFillY.Text)
            ' ie1 is converted to 8-bit grayscale before the fill; the seed point is (10,10) by
            ' default, and the other arguments are fixed.
            ie1.Color.Grayscale8Bit()
            ie1.AdvancedImgProc.ImageProcessing.FloodFill(iX, iY, 255, 10, 10, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub

    Private Sub butLookUpTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLookUpTable.Click
        Try
            Dim dbVal As Double = Double.Parse(tbLookUpVal.Text)
            Dim i As Integer
            ' 257 entries cover indices 0 through 256.
            Dim iNumEntries As Integer = 257
            Dim locMap As New THB.THBArrayLong
            locMap.Size = iNumEntries
            ' The map array is the identity, so entry i holds i.
            For i = 0 To locMap.Size - 1
                locMap.SetAt(i, i)
            Next i

            Dim locVal As New THB.THBArrayLong
            locVal.Size = iNumEntries
            For i = 0 To locVal.Size - 1
                ' Inverted ramp shifted down by 255*dbVal. With dbVal 0.5: i=0 gives
                ' CInt(127.5)=128 (banker's rounding), i=100 gives CInt(27.5)=28, and i=200 gives
                ' CInt(-72.5)=-72.
                locVal.SetAt(i, CInt((255 - i) - 255 * dbVal))
            Next i
            For i = 0 To locVal.Size - 1
                ' Clamps each value to 0..256, so the negative results above become 0.
                locVal.SetAt(i, Math.Max(0, Math.Min(256, locVal.GetAt(i))))
            Next i

            ' The same map and value pair is passed in all three positions, with linear
            ' interpolation; ie2 is the source.
            ie1.AdvancedImgProc.ImageProcessing.LookUpTableIE(ie2, locMap, locVal, locMap, locVal, locMap, locVal, thbInterpolation.thbIntLinear)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub

    Private Sub butCopyWithReplicateBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCopyWithReplicateBorder.Click
        Try
            ' Ten pixels are added on the right and bottom, per the variable names.
            Dim iAddR As Integer = 10
            Dim iAddB As Integer = 10
            ie1.AdvancedImgProc.ImageProcessing.CopyWithReplicateBorderIE(ie2, iAddR, iAddB)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub
    Private Sub butCopyWithConstBorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCopyWithConstBorder.Click
        Try
            Dim iAddR As Integer = 10
            Dim iAddB As Integer = 10
            ' Same border sizes as the replicate variant, with 255 as the constant border value.
            ie1.AdvancedImgProc.ImageProcessing.CopyWithConstBorderIE(ie2, iAddR, iAddB, 255)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ShowImage(ie1)
    End Sub

    ''' <summary>
    ''' Acts only on 1-bit images whose palette puts the light colour first. The palette is
    ''' replaced, then the pixel bits are inverted; any other image is left untouched.
    ''' </summary>
    Private Sub PrepareBlackWhiteColors(ByVal ieBW As THBImageEdit)
        If (ieBW.GetBitsPerPixel = thbBitsPerPixel.BPP_1) AndAlso ieBW.Palette.IsLightColFirstAndDarkColSecond Then
            ieBW.Palette.ToBlackWhite()
            ieBW.AdvancedImgProc.Logic.Invert()
        End If
    End Sub

    Private Sub butSaveFile1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveFile1.Click
        SaveImgFile("c:\THBImageAIP1", ie1)
    End Sub
    Private Sub butSaveFile2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveFile2.Click
        SaveImgFile("c:\THBImageAIP2", ie2)
    End Sub
    ''' <summary>
    ''' Writes two files from one base path: an RLE-compressed .bmp first, then a quality-80 .jpg.
    ''' If the BMP save throws, the JPEG is not attempted. The message shows the base path without
    ''' an extension.
    ''' </summary>
    Private Sub SaveImgFile(ByVal file As String, ByVal ie As THBImageEdit)
        Try
            ie.FileFormatSettings.BMPUseRLE = True
            ie.SavePictureToFile(file & ".bmp", thbImgFormat.BMP)
            ' Grayscale JPEG output is chosen only for 8-bit images; every other depth is saved as
            ' colour JPEG.
            If (ie.GetBitsPerPixel = thbBitsPerPixel.BPP_8) Then
                ie.FileFormatSettings.JPGGrayscale = True
            Else
                ie.FileFormatSettings.JPGGrayscale = False
            End If
            ie.FileFormatSettings.JPGQuality = 80
            ie.SavePictureToFile(file & ".jpg", thbImgFormat.JPG)
            MessageBox.Show("Saved as '" + file + "'!")
        Catch ex As Exception
            MessageBox.Show("Can't save to file '" + file + "'! " + ex.Message)
        End Try
    End Sub

    Private Sub cbSmoothDrawing_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSmoothDrawing.SelectedIndexChanged
        Try
            ' SelectedIndex is -1 when the selection is cleared; returning early avoids calling
            ' Get with an invalid index.
            If (cbSmoothDrawing.SelectedIndex = -1) Then
                MessageBox.Show("Nothing selected!")
                Return
            End If
            ' Get by index returns the value stored for the key at the same position. For
            ' SmoothSimple that is the text of CInt(SMOOTH_SIMPLE), parsed back and converted to
            ' thbDrawMode.
            Dim dm As thbDrawMode = Integer.Parse(Me.colDrawMode.Get(cbSmoothDrawing.SelectedIndex))
            ' The mode is applied to ie1, ie2 and ie3; the mask editor is not given a draw mode
            ' here.
            ie1.SetDrawMode(dm)
            ie2.SetDrawMode(dm)
            ie3.SetDrawMode(dm)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
