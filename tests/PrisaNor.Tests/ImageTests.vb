Imports System.IO
Imports System.Linq
Imports THB

''' <summary>
''' Tests of the image demo forms; they check results through the edited picture's pixels, read back
''' from files, and through copies of the screen.
''' </summary>
Public Class ImageTests

    ''' <summary>A new temp folder with a.png: 40x30, left half red, right half blue, a white 10x10 square at (5, 5);
    ''' and b.png: 40x30 of (100, 150, 200).</summary>
    Private Shared Function MakePictures() As String
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Using a As New Bitmap(40, 30), b As New Bitmap(40, 30)
            Using g = Graphics.FromImage(a)
                g.Clear(Color.Red)
                ' This rectangle covers x 20..39, so the red/blue border lies between x 19 and x
                ' 20, which is where the blur test samples.
                g.FillRectangle(Brushes.Blue, 20, 0, 20, 30)
                g.FillRectangle(Brushes.White, 5, 5, 10, 10)
            End Using
            Using g = Graphics.FromImage(b)
                g.Clear(Color.FromArgb(100, 150, 200))
            End Using
            a.Save(Path.Combine(dir, "a.png"))
            b.Save(Path.Combine(dir, "b.png"))
        End Using
        Return dir
    End Function

    ''' <summary>The pixels of a picture, read back through a PNG file it writes.</summary>
    Private Shared Function Pixels(ByVal ie As THBImageEdit) As Bitmap
        ' The picture is written to a new PNG and reopened through System.Drawing so that GetPixel
        ' can read it whatever its format inside the image library.
        Dim file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".png")
        ie.SavePictureToFile(file, thbImgFormat.PNG)
        Using s As New FileStream(file, FileMode.Open)
            Return New Bitmap(s)
        End Using
    End Function

    Private Shared Sub AssertPixel(ByVal ie As THBImageEdit, ByVal x As Integer, ByVal y As Integer, ByVal expected As Color)
        Using b = Pixels(ie)
            Assert.Equal(expected.ToArgb(), b.GetPixel(x, y).ToArgb())
        End Using
    End Sub

    Private Shared Function ViewImage(ByVal view As THBView) As THBImageEdit
        Return CType(view.Layers.GetByIndex(0).InterfaceITHBObject, THBImageEdit)
    End Function

    Private Shared Function Field(ByVal f As Form, ByVal name As String) As Object
        ' Reads a private instance field by name so that tests can reach a form's internal image
        ' objects. It fails if no field has that name.
        Return f.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>What the screen shows of a control.</summary>
    Private Shared Function Shot(ByVal c As Control) As Bitmap
        ' Pumping first lets pending paints reach the screen before the copy.
        Ui.Pump(50)
        Dim b As New Bitmap(c.ClientSize.Width, c.ClientSize.Height)
        Using g = Graphics.FromImage(b)
            ' CopyFromScreen takes the real screen pixels, so the control has to be shown and
            ' uncovered; the overlay and position tests move their form to (0, 0).
            g.CopyFromScreen(c.PointToScreen(Point.Empty), Point.Empty, b.Size)
        End Using
        Return b
    End Function

    ''' <summary>Makes and shows a dialog, which must set itself up without a message.</summary>
    Private Shared Function Open(Of T As Form)(ByVal make As Func(Of T)) As T
        Dim f As T = Nothing
        ' Construction and showing both sit inside the capture, so neither step may raise a
        ' message.
        Assert.Empty(Ui.CaptureMessages(Sub()
                                            f = make()
                                            f.Show()
                                            Ui.Pump()
                                        End Sub))
        Return f
    End Function

    Private Shared Function Press(ByVal b As Button) As List(Of String)
        ' Returns the messages that the click raised: an empty list means the action went through,
        ' and one entry means it was reported as an error.
        Return Ui.CaptureMessages(Sub() b.PerformClick())
    End Function

    <Fact>
    Public Sub EffectsEditTheLoadedPicture()
        Ui.Run(Sub()
                   Dim f = Open(Function() New FormEffects(New ViewSettings(False, True)))
                   f.thbFileListBox1.Path = MakePictures()
                   ' Index 0 is a.png, the first of the two files in the folder.
                   Assert.Empty(Ui.CaptureMessages(Sub() f.thbFileListBox1.SelectedIndex = 0))
                   Dim ie = ViewImage(f.thbView1)
                   Assert.Equal(40, ie.Width)
                   ' Inverting turns red (255, 0, 0) into cyan (0, 255, 255) at (2, 20), and the
                   ' white square into black at (10, 10).
                   Assert.Empty(Press(f.butInvert))
                   AssertPixel(ie, 2, 20, Color.FromArgb(0, 255, 255))
                   AssertPixel(ie, 10, 10, Color.Black)
                   f.tbBlur.Text = "100"
                   ' At x 19 the 3x3 window covers two cyan columns (18, 19) and one yellow column
                   ' (20): R = 255 / 3 = 85, G = 255, B = 510 / 3 = 170.
                   Assert.Empty(Press(f.butBlur))
                   ' The 3x3 mean across the cyan/yellow border at x = 19/20 of the inverted picture.
                   AssertPixel(ie, 19, 25, Color.FromArgb(85, 255, 170))
                   ' The user mask 0 0 0 / 0 2 0 / 0 0 0 with divisor 1 doubles each channel, clipped at 255.
                   For Each t In {f.tb11, f.tb12, f.tb13, f.tb21, f.tb23, f.tb31, f.tb32, f.tb33}
                       t.Text = "0"
                   Next
                   f.tb22.Text = "2"
                   f.tbDivisor.Text = "1"
                   ' Doubling (85, 255, 170) gives (170, 510, 340), which is clipped to (170, 255,
                   ' 255).
                   Assert.Empty(Press(f.butFilterUserdefined))
                   AssertPixel(ie, 19, 25, Color.FromArgb(170, 255, 255))
                   f.tb22.Text = "x"
                   ' A non-numeric mask cell raises exactly one message, and the next line shows
                   ' the picture unchanged.
                   Assert.Single(Press(f.butFilterUserdefined))
                   AssertPixel(ie, 19, 25, Color.FromArgb(170, 255, 255))
                   ' The shadow falls 45 degrees up right by a tenth of the smaller side: the picture grows by 2x2 pixels.
                   Assert.Empty(Press(f.butDropShadow))
                   Assert.Equal({42, 32}, {ie.Width, ie.Height})
                   ' With the shadow falling up and to the right, the picture itself moves down by
                   ' the 2 added rows, so the cyan pixel from (2, 20) is now at (2, 22).
                   AssertPixel(ie, 2, 22, Color.FromArgb(0, 255, 255))
                   ' The mask of the first picture is gone with it: a second shadow falls from the grown picture.
                   Assert.Empty(Press(f.butDropShadow))
                   ' The picture grows by 2x2 again, from 42x32 to 44x34.
                   Assert.Equal({44, 34}, {ie.Width, ie.Height})
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ProfessionalCropsRotatesConvertsAndSavesEachFormat()
        Ui.Run(Sub()
                   Dim dir = MakePictures()
                   Dim f = Open(Function() New FormProfessional(New ViewSettings(False, True)))
                   f.thbFileListBox1.Path = dir
                   Assert.Empty(Ui.CaptureMessages(Sub() f.thbFileListBox1.SelectedIndex = 0))
                   Dim ie = ViewImage(f.thbView1)
                   ' After loading, the status bar starts with the picture's size.
                   Assert.StartsWith(" 40x30 | Size: ", f.sbStatus.Text)
                   ' Zoomed to fit, Default shows hard pixel edges: only red and blue across their edge; Smooth blends them.
                   f.thbView1.Zoom.Fit()
                   f.thbView1.MagnificationWindow.Enabled = False
                   For Each mode In {0, 2}
                       f.cbSmoothDrawing.SelectedIndex = mode
                       Using s = Ui.Shot(f.thbView1)
                           Dim row = Enumerable.Range(0, s.Width).Select(Function(x) s.GetPixel(x, s.Height \ 2 + 40).ToArgb()).ToList()
                           ' The run from the first pure red to the last pure blue, both ends
                           ' included, has exactly two distinct colours only when nothing blended
                           ' lies between them.
                           Dim across = row.Skip(row.IndexOf(Color.Red.ToArgb())).Take(row.LastIndexOf(Color.Blue.ToArgb()) - row.IndexOf(Color.Red.ToArgb()) + 1)
                           Assert.Equal(mode = 0, across.Distinct().Count() = 2)
                       End Using
                   Next
                   ' Cropping to 20x10 keeps the red half and the top half of the white square, at
                   ' x 5..14, y 5..9.
                   f.tbCropRight.Text = "20"
                   f.tbCropBottom.Text = "10"
                   Assert.Empty(Press(f.butCrop))
                   Assert.Equal({20, 10}, {ie.Width, ie.Height})
                   ' Turning clockwise maps (x, y) to (9 - y, x). The red pixel at (10, 2) lands
                   ' at (7, 10), and the square's part lands at x 0..4, y 5..14.
                   f.tbRotate.Text = "90"
                   Assert.Empty(Press(f.butRotate))
                   Assert.Equal({10, 20}, {ie.Width, ie.Height})
                   ' The status bar follows the new size.
                   Assert.StartsWith(" 10x20 | Size: ", f.sbStatus.Text)
                   ' Entry 0 of the depth list gives 1 bit per pixel, as the assert below shows.
                   f.cbBpp.SelectedIndex = 0
                   Assert.Empty(Press(f.butConvertTo))
                   Assert.Equal(thbBitsPerPixel.BPP_1, ie.BitsPerPixel)
                   ' Turned clockwise, the white square's part lies at x 0..4, y 5..14; red became black.
                   AssertPixel(ie, 2, 10, Color.White)
                   AssertPixel(ie, 7, 10, Color.Black)

                   ' The last entry saves plain TIFF again, after the PDF choice set CCITT G4 compression for 1 bit.
                   Dim exts = {".bmp", ".pcx", ".jpg", ".tif", ".tif", ".png", ".tga", ".gif", ".psd", ".pdf", ".tif"}
                   For i = 0 To 10
                       Dim file = Path.Combine(dir, "out" & i & exts(i))
                       f.tbSaveToFile.Text = file
                       ' Entries 0..9 line up with exts, and the number in each file name keeps
                       ' every save a new file.
                       f.cbSaveToFile.SelectedIndex = If(i = 10, 3, i)
                       Assert.Empty(Press(f.butSaveToFile))
                       If i = 9 Then
                           ' Code page 28591 maps each byte to one character, so the binary parts
                           ' of the PDF cannot break the text search.
                           Dim pdf = IO.File.ReadAllText(file, Text.Encoding.GetEncoding(28591))
                           Assert.StartsWith("%PDF-", pdf)
                           Assert.Contains("/Type /Pages /Count 1", pdf)
                           ' One page, holding an image of the rotated picture's 10x20 size.
                           Assert.Contains("/Width 10 /Height 20", pdf)
                           Continue For
                       End If
                       Dim back As New THBImageEdit
                       back.LoadPictureFromFile(file)
                       Assert.Equal({10, 20}, {back.Width, back.Height})
                       Using b = Pixels(back)
                           ' Brightness thresholds instead of exact colours let lossy formats such
                           ' as JPEG pass.
                           Assert.True(b.GetPixel(2, 10).GetBrightness() > 0.8, "white in " & exts(i))
                           Assert.True(b.GetPixel(7, 10).GetBrightness() < 0.2, "black in " & exts(i))
                       End Using
                   Next
                   f.cbSaveToFile.SelectedIndex = 12
                   ' Entry 12 lies beyond the formats the loop saved; choosing it gives exactly
                   ' this single message.
                   Assert.Equal({"No export filter for image format 0: its import/export DLL is not registered."}, Press(f.butSaveToFile).ToArray())
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ProfessionalLoadsPagesAndUsesTheClipboard()
        Ui.Run(Sub()
                   Dim dir = MakePictures()
                   Dim pages As New THBArrayObject
                   For Each name In {"a.png", "b.png"}
                       Dim p As New THBImageEdit
                       p.LoadPictureFromFile(Path.Combine(dir, name))
                       If name = "b.png" Then p.ImageProcessing.Resize(20, 10, False)
                       pages.Add(p)
                   Next
                   ' pages.tif holds a.png (40x30) as its first page and b.png shrunk to 20x10 as
                   ' its second.
                   Call New THBImageEdit().SavePictureMultiToFile(pages, Path.Combine(dir, "pages.tif"), thbImgFormat.TIF, False)
                   Dim f = Open(Function() New FormProfessional(New ViewSettings(False, True)))
                   f.thbFileListBox1.Path = dir
                   ' Index 2 is pages.tif, after a.png and b.png in name order.
                   Assert.Empty(Ui.CaptureMessages(Sub() f.thbFileListBox1.SelectedIndex = 2))
                   Assert.Equal("2", f.tbPages.Text)
                   ' Page "1" loads the 20x10 page, so page numbers here count from 0.
                   f.tbPageCurrent.Text = "1"
                   Assert.Empty(Press(f.butLoadPage))
                   Dim ie = ViewImage(f.thbView1)
                   Assert.Equal({20, 10}, {ie.Width, ie.Height})
                   AssertPixel(ie, 5, 5, Color.FromArgb(100, 150, 200))
                   f.tbPageCurrent.Text = "5"
                   ' A page beyond the two that exist raises one message naming frame 5, and the
                   ' picture stays 20x10.
                   Assert.Contains("Frame 5", Press(f.butLoadPage).Single())
                   Assert.Equal({20, 10}, {ie.Width, ie.Height})
                   Assert.Empty(Press(f.butClipboardCopyTo))
                   Assert.Empty(Ui.CaptureMessages(Sub() f.thbFileListBox1.SelectedIndex = 0))
                   ie = ViewImage(f.thbView1)
                   Assert.Equal(40, ie.Width)
                   ' Pasting brings back the copied 20x10 picture over the loaded 40x30 a.png, and
                   ' the page count reads "0" afterwards.
                   Assert.Empty(Press(f.butClipboardPasteFrom))
                   Assert.Equal({20, 10}, {ie.Width, ie.Height})
                   AssertPixel(ie, 5, 5, Color.FromArgb(100, 150, 200))
                   Assert.Equal("0", f.tbPages.Text)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub OverlayBlendsThroughTheMaskAndByOpacity()
        Ui.Run(Sub()
                   Dim dir = MakePictures()
                   Dim f = Open(Function() New FormOverlay(New ViewSettings(False, True)))
                   ' The screen copy needs the form on screen and uncovered.
                   f.Location = New Point(0, 0)
                   Dim blue = Path.Combine(dir, "blue.png"), red = Path.Combine(dir, "red.png"), mask = Path.Combine(dir, "mask.png")
                   ' Three 40x30 pictures: a blue base, a red overlay, and a black mask whose left
                   ' half is white.
                   For Each p In {Tuple.Create(blue, Color.Blue), Tuple.Create(red, Color.Red), Tuple.Create(mask, Color.Black)}
                       Using b As New Bitmap(40, 30)
                           Using g = Graphics.FromImage(b)
                               g.Clear(p.Item2)
                               If p.Item1 = mask Then g.FillRectangle(Brushes.White, 0, 0, 20, 30)
                           End Using
                           b.Save(p.Item1)
                       End Using
                   Next
                   CType(Field(f, "ie"), THBImageEdit).LoadPictureFromFile(blue)
                   CType(Field(f, "ieOverlay"), THBImageEdit).LoadPictureFromFile(red)
                   Dim ieMask = CType(Field(f, "ieMask"), THBImageEdit)
                   ieMask.LoadPictureFromFile(mask)
                   ' The mask is turned into 8-bit grayscale after loading and before it is used.
                   ieMask.Color.Grayscale8Bit()

                   Assert.Empty(Press(f.butOverlayWithMask))
                   Dim w = f.panResult.ClientSize.Width, h = f.panResult.ClientSize.Height
                   Using s = Shot(f.panResult)
                       ' The samples on either side of the panel's centre fall on the mask's white
                       ' half, which shows red, and its black half, which keeps blue.
                       Assert.Equal(Color.Red.ToArgb(), s.GetPixel(w \ 2 - 20, h \ 2).ToArgb())
                       Assert.Equal(Color.Blue.ToArgb(), s.GetPixel(w \ 2 + 20, h \ 2).ToArgb())
                   End Using
                   ' The last pass draws the overlay over the picture at 99 percent.
                   Assert.Empty(Press(f.butOverlay))
                   Using s = Shot(f.panResult)
                       Dim c = s.GetPixel(w \ 2, h \ 2)
                       ' At 99 percent, red over blue gives about R = 0.99 * 255 = 252 and B =
                       ' 0.01 * 255 = 3, hence the bounds of 250 and 5.
                       Assert.True(c.R >= 250 AndAlso c.B <= 5, c.ToString())
                   End Using
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AdvancedProcessingCombinesTurnsAndFilters()
        Ui.Run(Sub()
                   Dim dir = MakePictures()
                   Dim f = Open(Function() New FormAdvancedImgProc(New ViewSettings(False, True)))
                   f.tbFile1.Text = Path.Combine(dir, "a.png")
                   f.tbFile2.Text = Path.Combine(dir, "b.png")
                   Assert.Empty(Press(f.butReloadFile2))
                   ' File 2 is loaded first; after that, view 1 shows file 1, which is a.png.
                   Assert.Empty(Press(f.butReloadFile1))
                   ' Adding (100, 150, 200) clips at 255. Red (255, 0, 0) gives (255, 150, 200)
                   ' and blue (0, 0, 255) gives (100, 150, 255).
                   Assert.Empty(Press(f.butAdd))
                   Dim ie1 = ViewImage(f.thbView1)
                   AssertPixel(ie1, 2, 20, Color.FromArgb(255, 150, 200))
                   AssertPixel(ie1, 30, 20, Color.FromArgb(100, 150, 255))
                   ' a.png is reloaded so that And works on the original picture and not on the
                   ' sum.
                   Assert.Empty(Press(f.butReloadFile1))
                   Assert.Empty(Press(f.butAnd))
                   ' 255 And 100 = 100 and 0 And anything = 0, so red gives (100, 0, 0). White
                   ' (all bits set) passes b's colour through.
                   AssertPixel(ie1, 2, 20, Color.FromArgb(100, 0, 0))
                   AssertPixel(ie1, 10, 10, Color.FromArgb(100, 150, 200))

                   f.tbFile2.Text = Path.Combine(dir, "a.png")
                   Assert.Empty(Press(f.butReloadFile2))
                   f.cbInterpolation.SelectedIndex = 3
                   f.tbRotate.Text = "90"
                   Assert.Empty(Press(f.butRotate))
                   ' The turned result is 30x40, with a.png's red half on top and its blue half
                   ' below.
                   Assert.Equal({30, 40}, {ie1.Width, ie1.Height})
                   AssertPixel(ie1, 10, 2, Color.Red)
                   AssertPixel(ie1, 10, 30, Color.Blue)
                   f.cbFilter.Text = "thbFltMaximum3x3"
                   Assert.Empty(Press(f.butFilter))
                   Assert.Equal({40, 30}, {ie1.Width, ie1.Height})
                   ' The white square grows by one pixel on each side.
                   AssertPixel(ie1, 4, 4, Color.White)
                   AssertPixel(ie1, 3, 3, Color.Red)

                   f.cbFilter.Text = "thbFltUnknown"
                   ' An unknown filter name raises one message and leaves the size as it was.
                   Assert.Single(Press(f.butFilter))
                   Assert.Equal({40, 30}, {ie1.Width, ie1.Height})

                   ' A BMP stores no resolution; its black-and-white picture is still made, 1 bit deep.
                   Using b As New Bitmap(40, 30)
                       b.Save(Path.Combine(dir, "c.bmp"), Imaging.ImageFormat.Bmp)
                   End Using
                   f.tbFile2.Text = Path.Combine(dir, "c.bmp")
                   Assert.Empty(Press(f.butReloadFile2))
                   Assert.Empty(Press(f.butConvertToBW))
                   Assert.Equal(thbBitsPerPixel.BPP_1, ie1.BitsPerPixel)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub PositionPanelPlacesAndStretchesThePicture()
        Ui.Run(Sub()
                   Dim dir = MakePictures()
                   Dim f = Open(Function() New FormPosition(New ViewSettings(False, True)))
                   f.Location = New Point(0, 0)
                   CType(Field(f, "imgstd"), THBImageStandard).LoadPictureFromFile(Path.Combine(dir, "a.png"))
                   Dim w = f.panel1.ClientSize.Width, h = f.panel1.ClientSize.Height
                   f.rbRD.Checked = True
                   Using s = Shot(f.panel1)
                       ' With right-bottom placement the 40-pixel-wide picture spans w - 40 .. w -
                       ' 1: red at w - 38, blue at w - 2, and the panel's white at w - 42.
                       Assert.Equal(Color.Red.ToArgb(), s.GetPixel(w - 38, h - 2).ToArgb())
                       Assert.Equal(Color.Blue.ToArgb(), s.GetPixel(w - 2, h - 2).ToArgb())
                       Assert.Equal(Color.White.ToArgb(), s.GetPixel(w - 42, h - 2).ToArgb())
                   End Using
                   f.rbLU.Checked = True
                   f.rbStretchBoth.Checked = True
                   Using s = Shot(f.panel1)
                       ' Stretched to fill the panel, the white square covers x w/8..3w/8 and y
                       ' h/6..h/2. Sampling x w/4 near the bottom therefore finds red, and the
                       ' right half near the top finds blue.
                       Assert.Equal(Color.Red.ToArgb(), s.GetPixel(w \ 4, h - 4).ToArgb())
                       Assert.Equal(Color.Blue.ToArgb(), s.GetPixel(w * 3 \ 4, h \ 4).ToArgb())
                   End Using
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub PrintPagesShowThePictureOrTheDisplayedPart()
        Ui.Run(Sub()
                   Dim dir = MakePictures()
                   Dim f = Open(Function() New FormPrint(New ViewSettings(False, True)))
                   CType(Field(f, "ie_"), THBImageEdit).LoadPictureFromFile(Path.Combine(dir, "a.png"))
                   f.thbView1.Zoom.Fit()
                   ' The private PrintPage handler is called with a Graphics drawn onto a bitmap,
                   ' so no printer is involved.
                   Dim printPage = f.GetType().GetMethod("PrintDocument1_PrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                   For Each part In {False, True}
                       f.cbDisplayedPartOnly.Checked = part
                       Using page As New Bitmap(850, 1100)
                           Using g = Graphics.FromImage(page)
                               g.Clear(Color.Gray)
                               ' Margins of 650x900 at (100, 100), on an 850x1100 page cleared to
                               ' gray.
                               printPage.Invoke(f, {f.PrintDocument1, New Printing.PrintPageEventArgs(g, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), Nothing)})
                           End Using
                           ' Best fit into the margins: 650x487, centred vertically for the whole picture, at the top for its displayed part.
                           Dim top = If(part, 100, 306)
                           ' 487 = 650 * 30 / 40 rounded down, and 306 = 100 + (900 - 487) \ 2.
                           ' Sitting 400 below the top at x 110 lies under the white square, in
                           ' red.
                           Assert.Equal(Color.Red.ToArgb(), page.GetPixel(110, top + 400).ToArgb())
                           Assert.Equal(Color.Blue.ToArgb(), page.GetPixel(700, top + 10).ToArgb())
                           ' Gray is sampled where nothing is printed: above 306 for the whole
                           ' picture, and below 100 + 487 for its displayed part.
                           Assert.Equal(Color.Gray.ToArgb(), page.GetPixel(400, If(part, 650, 250)).ToArgb())
                       End Using
                   Next
                   f.Close()
               End Sub)
    End Sub

End Class
