' Lets the user browse drives, folders and files, loads the chosen picture into one THBImageEdit
' object and changes it in place with filters, colour operations and a drop shadow. The
' constructor creates the editor, routes its progress events to the view, registers optional
' import/export DLLs, fills the parameter boxes with defaults and makes the editor the view's only
' layer. Each button handler parses its boxes and calls one editor operation inside a Try that
' shows any error in a message box. It then calls UpdateInfo, which redraws the view whether or
' not the operation succeeded.
Imports System.IO
Imports THB

Public Class FormEffects

    ''' <summary>
    ''' The single editor that every handler works on; the view renders it through its layer
    ''' interface, so changes show after a redraw.
    ''' </summary>
    Private ie As THB.THBImageEdit = Nothing
    ''' <summary>
    ''' Format ids returned by ImportExportDllAdd; each stays 0 when its DLL file is not found.
    ''' </summary>
    Private nImgFormatIJpeg As Integer = 0
    Private nImgFormatJpeg2000 As Integer = 0
    Private nImgFormatJbig2 As Integer = 0
    ''' <summary>
    ''' Path of the last file that loaded without an exception; a failed load leaves the previous
    ''' value.
    ''' </summary>
    Private fileName As String = ""

    ''' <summary>
    ''' If any step inside the Try throws, the remaining steps are skipped, so later defaults and
    ''' the layer setup may be missing.
    ''' </summary>
    Public Sub New(ByVal vs As ViewSettings)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Try
            Utils.ApplyGlobalSettingsToTHBView(Me.thbView1, vs)

            ie = New THB.THBImageEdit()

            ' Scroll area, preview window and popup menu are enabled here, after
            ' Utils.ApplyGlobalSettingsToTHBView, so these values replace whatever the shared
            ' settings set.
            Me.thbView1.Scroll.ViewAreaPosition = thbPosition.PICPOS_CC
            Me.thbView1.Scroll.Enabled = True
            Me.thbView1.PreviewScrollWindow.Enabled = True
            Me.thbView1.PopupMenu.Enabled = True

            Me.thbView1.UserInterface.ProgressBar = True
            Me.thbView1.UserInterface.Recreate()

            ' Must exist before UpdateInfo or the mouse-move handler run, because both build
            ' THBSize values through it.
            uf_ = New THBUtilsFactory()

            ie.DrawQualityHigh = True
            ie.CacheOn = True
            ' Progress events from the editor go through Utils to the view's progress bar, which
            ' was enabled just above.
            AddHandler ie.Progress, AddressOf Me.OnProgress
            AddHandler ie.ProgressOpen, AddressOf Me.OnProgressOpen
            AddHandler ie.ProgressClose, AddressOf Me.OnProgressClose

            Dim importExportDllPath As String

            ' A relative path is checked against the process's current directory, so this DLL is
            ' found only when it lies there.
            importExportDllPath = "thbijp10.dll"
            If File.Exists(importExportDllPath) Then
                nImgFormatIJpeg = ie.ImportExportDllAdd(importExportDllPath, "IJPEG")
            End If
            importExportDllPath = "C:\YourPath\THBJ2k20.dll"
            If File.Exists(importExportDllPath) Then
                nImgFormatJpeg2000 = ie.ImportExportDllAdd(importExportDllPath, "")
            End If
            importExportDllPath = "C:\YourPath\THBJbg20.dll"
            If File.Exists(importExportDllPath) Then
                nImgFormatJbig2 = ie.ImportExportDllAdd(importExportDllPath, "")
            End If

            ' Defaults for the parameter boxes; the handlers read these strings back with
            ' Double.Parse or Integer.Parse.
            tbBlur.Text = "100"
            tbSharpen.Text = "100"
            tbEdgeDetection.Text = "100"
            tbHSVHue.Text = "0"
            tbHSVSat.Text = "0"
            tbHSVBright.Text = "0"

            ' 3x3 mask laid out row by row, tb11 to tb33, with divisor 1;
            ' butFilterUserdefined_Click reads it in the same order.
            tbDivisor.Text = "1"
            tb11.Text = "-2"
            tb12.Text = "-1"
            tb13.Text = "0"
            tb21.Text = "-1"
            tb22.Text = "1"
            tb23.Text = "1"
            tb31.Text = "0"
            tb32.Text = "1"
            tb33.Text = "2"

            tbShadowAngle.Text = "45"
            tbShadowDistance.Text = "100"
            tbShadowSize.Text = "25"

            butReplColOld.BackColor = Color.Red
            butReplColNew.BackColor = Color.White
            tbReplColToler.Text = "0"

            ' The layer is the editor itself seen through its view-layer interface, and
            ' ClearAndAdd removes any existing layers before adding it.
            Dim layer As THB.THBViewLayer = ie.InterfaceITHBViewLayer
            layer.Name = "Layer0"
            Me.thbView1.Layers.ClearAndAdd(layer)

            ' Called with Nothing so the folder list fills for the current drive before the user
            ' picks anything.
            thbDriveCombo1_SelectedIndexChanged(Nothing, EventArgs.Empty)
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
    End Sub

#Region " 'Files-Listbox' "

    ''' <summary>
    ''' Start of the chain drive to folder to file: each selection sets the next list's Path, and a
    ''' file selection ends in LoadFile.
    ''' </summary>
    Private Sub thbDriveCombo1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles thbDriveCombo1.SelectedIndexChanged
        thbFolderListBox1.Path = thbDriveCombo1.Drive
    End Sub

    Private Sub thbFolderListBox1_ClickFolder(ByVal sender As Object, ByVal e As EventArgs) Handles thbFolderListBox1.ClickFolder
        thbFileListBox1.Path = thbFolderListBox1.Path
    End Sub

    Private Sub thbFileListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles thbFileListBox1.SelectedIndexChanged
        LoadFile(thbFileListBox1.FileNameAndPath)
    End Sub

#End Region

    ''' <summary>
    ''' UpdateInfo runs even after a failed load, so the view is redrawn with whatever image the
    ''' editor already held.
    ''' </summary>
    Private Sub LoadFile(ByVal file As String)
        Try
            ie.LoadPictureFromFile(file, THBImgFormat.Automatic)
            fileName = file
        Catch ex As Exception
            MessageBox.Show("Can't load file '" & file & "'! " & ex.Message)
        End Try

        UpdateInfo()
    End Sub

    ''' <summary>
    ''' Turns the pixel size into inches and millimetres and then redraws. For example, a width of
    ''' 2880 twips gives 2880 / 1440 = 2.00inch, and 5000 HiMetric units give 5000 / 100 = 50.00mm.
    ''' The F format uses the current culture's default number of decimals.
    ''' </summary>
    Private Sub UpdateInfo()
        Try
            Dim widthInPixel, heightInPixel As Integer
            Dim widthHIInchAsString, widthHIMillimeterAsString As String
            Dim sizeHiMetricMM As THBSize
            Dim size As THBSize = uf_.CreateTHBSize(ie.Width, ie.Height)

            Dim sizeTwipsInch As THBSize = ie.Cnv.PixelToTwipsImg(size)
            widthHIInchAsString = String.Format("{0:F}x{1:F}inch", sizeTwipsInch.CX / 1440.0, sizeTwipsInch.CY / 1440.0)

            widthInPixel = ie.Width
            heightInPixel = ie.Height

            sizeHiMetricMM = ie.Cnv.PixelToHiMetricImg(size)
            widthHIMillimeterAsString = String.Format("{0:F}x{1:F}mm", sizeHiMetricMM.CX / 100.0, sizeHiMetricMM.CY / 100.0)

            thbView1.Redraw()
        Catch e As Exception
            MessageBox.Show(e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True every time.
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

    ''' <summary>
    ''' Double.Parse uses the current culture; text it cannot parse throws before Sharpen is called,
    ''' so the image is left unchanged.
    ''' </summary>
    Private Sub butSharpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butSharpen.Click
        Try
            Dim dbPower As Double = Double.Parse(tbSharpen.Text)
            ie.Filter.Sharpen(dbPower)
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    Private Sub butBlur_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butBlur.Click
        Try
            Dim dbPower As Double = Double.Parse(tbBlur.Text)
            ie.Filter.Blur(dbPower)
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    Private Sub butBlurMedian_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butBlurMedian.Click
        Try
            ie.Filter.BlurMedian()
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    Private Sub butEdgeDetection_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butEdgeDetection.Click
        Try
            Dim fPower As Double = Double.Parse(tbEdgeDetection.Text)
            ie.Filter.EdgeDetection(fPower)
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    Private Sub butAntiAlias_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butAntiAlias.Click
        Try
            ie.Filter.Antialias()
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    ''' <summary>
    ''' All three values are parsed before HSVAdjustment runs, so one bad box stops the whole
    ''' adjustment.
    ''' </summary>
    Private Sub butHSV_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butHSV.Click
        Try
            Dim h As Integer = Integer.Parse(tbHSVHue.Text)
            Dim s As Integer = Integer.Parse(tbHSVSat.Text)
            Dim v As Integer = Integer.Parse(tbHSVBright.Text)
            ie.Color.HSVAdjustment(h, s, v)
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    ''' <summary>
    ''' The mask index is (row - 1) * 3 + (column - 1); for example, tb23 is row 2, column 3, so it
    ''' goes to slot 5. The 3, 3 arguments give the mask size, matching the nine slots set here.
    ''' </summary>
    Private Sub butFilterUserdefined_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butFilterUserdefined.Click
        Try
            Dim divisor As Integer = Integer.Parse(tbDivisor.Text)
            Dim maskArray As New THBArrayLong()

            maskArray.SetSize(9)
            maskArray.SetAt(0, Integer.Parse(tb11.Text))
            maskArray.SetAt(1, Integer.Parse(tb12.Text))
            maskArray.SetAt(2, Integer.Parse(tb13.Text))
            maskArray.SetAt(3, Integer.Parse(tb21.Text))
            maskArray.SetAt(4, Integer.Parse(tb22.Text))
            maskArray.SetAt(5, Integer.Parse(tb23.Text))
            maskArray.SetAt(6, Integer.Parse(tb31.Text))
            maskArray.SetAt(7, Integer.Parse(tb32.Text))
            maskArray.SetAt(8, Integer.Parse(tb33.Text))

            ie.Filter.UserDefined(maskArray, divisor, 3, 3, 100.0, True, False)
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    ''' <summary>
    ''' Needs a mask. When there is none, one is built with white as the transparent colour, and the
    ''' shadow is made only if a mask exists afterwards. The shadow result then replaces the edited
    ''' image.
    ''' </summary>
    Private Sub butDropShadow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butDropShadow.Click
        Try
            Dim nAngle As Integer = Integer.Parse(tbShadowAngle.Text)
            Dim nDistance As Integer = Integer.Parse(tbShadowDistance.Text)
            Dim nSize As Integer = Integer.Parse(tbShadowSize.Text)

            If Not ie.Mask.HasMask1 Then
                ie.Mask.CreateMaskFromTransparentColor(Utils.ToTHBColor(255, 255, 255))
            End If
            If ie.Mask.HasMask1 Then
                ie.Shadow.Angle = nAngle
                ie.Shadow.Distance = nDistance
                ie.Shadow.Size = nSize
                ie.Shadow.Mask = ie.Mask.Mask1
                Dim ieShadow As THB.THBImageEdit = ie.Shadow.Result
                ' The byte count is read before ImageMemoryDetach. Arguments are evaluated left to
                ' right, so Width, Height and BitsPerPixel are read from ieShadow after the
                ' detach.
                Dim nImageSizeInBytes As Integer = ieShadow.ImageSizeInBytes
                ie.CreateFromMemory(ieShadow.ImageMemoryDetach(), nImageSizeInBytes, ieShadow.Width, ieShadow.Height, ieShadow.BitsPerPixel)
            End If
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    Private Sub butScaleToGray_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butScaleToGray.Click
        Try
            ie.Color.ScaleToGray()
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    Private Sub butConvertToBW_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConvertToBW.Click
        Try
            ie.Color.ConvertToBlackWhite()
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    Private Sub butGrayscale_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butGrayscale.Click
        Try
            ie.Color.Grayscale8Bit()
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    Private Sub butInvert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butInvert.Click
        Try
            ie.ImageProcessing.Invert()
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    ''' <summary>
    ''' Converts to 24 bits per pixel without dithering.
    ''' </summary>
    Private Sub butConvertToRGB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butConvertToRGB.Click
        Try
            ie.Color.ConvertToBPP(THBBitsPerPixel.BPP_24, THBDither.NO_DITHER, True)
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    ''' <summary>
    ''' Both colours come from the BackColor of the two swatch buttons, which butReplColNew_Click
    ''' sets; the tolerance must be a whole number.
    ''' </summary>
    Private Sub butReplaceColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butReplaceColor.Click
        Try
            Dim colorOld As Integer = Utils.ToTHBColor(Me.butReplColOld.BackColor)
            Dim colorNew As Integer = Utils.ToTHBColor(Me.butReplColNew.BackColor)
            Dim toleranz As Integer = Integer.Parse(Me.tbReplColToler.Text)
            ie.Color.ReplaceColor(colorOld, colorNew, toleranz, False, 0)
        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
        UpdateInfo()
    End Sub

    ''' <summary>
    ''' Fits the zoom on every world change, so a newly loaded or resized image fills the view.
    ''' </summary>
    Private Sub thbView1_EventWorldChanged() Handles thbView1.EventWorldChanged
        thbView1.Zoom.Fit()
    End Sub

    ''' <summary>
    ''' Converts the screen position to a picture position through the view's converter, using uf_
    ''' to wrap x and y as a size.
    ''' </summary>
    Private Sub thbView1_EventMouseMove(ByVal Keys As thbMouseKeys, ByVal x As Integer, ByVal y As Integer) Handles thbView1.EventMouseMove
        Dim s As String = "ScreenPos: " & x.ToString() & "/" & y.ToString()
        Dim size As THBSized = thbView1.Cnv.ScreenPosToWorldPosSi(uf_.CreateTHBSize(x, y))
        s = s & " PicPos: " & size.CX.ToString() & "/" & size.CY.ToString()
    End Sub

    ''' <summary>
    ''' Escape sets ProgressCancel on the editor, the flag read during long operations.
    ''' </summary>
    Private Sub FormEffects_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = Chr(Keys.Escape) Then
            ie.ProgressCancel = True
        End If
    End Sub

    ''' <summary>
    ''' Stays Nothing until the constructor reaches its creation step.
    ''' </summary>
    Private uf_ As THB.THBUtilsFactory = Nothing

    ''' <summary>
    ''' Handles both swatch buttons: the dialog opens with the clicked button's colour and, only on
    ''' OK, writes the chosen colour back to that button.
    ''' </summary>
    Private Sub butReplColNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butReplColNew.Click, butReplColOld.Click
        Me.colorDialog1.Color = CType(sender, System.Windows.Forms.Button).BackColor
        If Me.colorDialog1.ShowDialog = DialogResult.OK Then
            CType(sender, System.Windows.Forms.Button).BackColor = Me.colorDialog1.Color
        End If
    End Sub

End Class
