Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports THB

''' <summary>The Twain, Twain Modeless and capabilities dialogs on the scanner stand-in.</summary>
Public Class TwainTests

    ''' <summary>
    ''' This is both the window title of the scanner's own dialog and the only source name that
    ''' Select Source and Show Sources are expected to offer.
    ''' </summary>
    Private Const Source As String = "THB Folder Scanner"

    ''' <summary>Runs body with the scanner's pages in a new temp folder: pictures (96 dpi, white unless a colour is given) of the given sizes.</summary>
    Private Shared Sub WithPages(ByVal sizes As Size(), ByVal body As Action(Of String), Optional ByVal fill As Color = Nothing)
        ' A random folder name per call keeps the pages of one run apart from another's; the
        ' folder is left in place afterwards.
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        For i = 0 To sizes.Length - 1
            Using b As New Bitmap(sizes(i).Width, sizes(i).Height)
                Using g = Graphics.FromImage(b)
                    ' Leaving the Optional Color argument out gives Color.Empty, so IsEmpty is the
                    ' test for "no colour given" and falls back to white.
                    g.Clear(If(fill.IsEmpty, Color.White, fill))
                End Using
                b.Save(Path.Combine(dir, "page" & i & ".png"))
            End Using
        Next
        ' The folder reaches the scanner through this process-wide variable. It is cleared in
        ' Finally, so a failing body does not leave it set for the next test.
        Environment.SetEnvironmentVariable("THB_TWAIN_PAGES", dir)
        ' The snapshot is taken before the body runs, so Viewers counts only windows this test
        ' opens. Being Shared, it is overwritten by every WithPages call.
        earlier_ = Application.OpenForms.OfType(Of FormShow)().ToList()
        Try
            ' Ui.Run runs the body on its own STA thread and rethrows its failure here, after the
            ' Finally has reset the variable.
            Ui.Run(Sub() body(dir))
        Finally
            Environment.SetEnvironmentVariable("THB_TWAIN_PAGES", Nothing)
        End Try
    End Sub

    ''' <summary>Runs body; meanwhile a timer hands the first open form that matches to act (whose failure is the test's).
    ''' True if one was found.</summary>
    Private Shared Function OnForm(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form), ByVal body As Action) As Boolean
        Dim found As Form = Nothing
        Dim failure As Exception = Nothing
        ' A Windows Forms timer ticks on the thread whose message loop is running. It therefore
        ' fires while the body sits in a modal dialog's loop or in Ui.Pump, and that is how it
        ' reaches a dialog that blocks the body.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' Ticks already queued before Stop can still arrive; this guard
                                   ' makes sure only the first matching form is acted on.
                                   If found IsNot Nothing Then Return
                                   found = Application.OpenForms.Cast(Of Form)().FirstOrDefault(match)
                                   If found Is Nothing Then Return
                                   ' The timer stops before act runs, because act may pump
                                   ' messages itself, and further ticks would then re-enter this
                                   ' handler.
                                   timer.Stop()
                                   Try
                                       act(found)
                                   Catch ex As Exception
                                       ' An exception cannot travel from a tick handler to the
                                       ' test. It is kept and rethrown after the body. Closing the
                                       ' form ends its modal loop, so the body returns instead of
                                       ' waiting forever.
                                       failure = ex
                                       found.Close()
                                   End Try
                               End Sub
        timer.Start()
        Try
            body()
        Finally
            ' Disposing the timer also stops it, so no tick from this call runs after the body has
            ' returned.
            timer.Dispose()
        End Try
        If failure IsNot Nothing Then Throw failure
        ' False means no matching form opened while the body ran; some tests assert this to show a
        ' dialog never appeared.
        Return found IsNot Nothing
    End Function

    ''' <summary>Presses a button of the scanner's own dialog while body runs.</summary>
    Private Shared Sub InSourceDialog(ByVal button As String, ByVal body As Action)
        ' The button is looked up by its caption. If no button has that caption, First throws
        ' inside act, and OnForm turns that into the test's failure.
        Assert.True(OnForm(Function(f) f.Text = Source,
                           Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick(), body))
    End Sub

    ''' <summary>Viewers open before the test: not its own.</summary>
    Private Shared earlier_ As List(Of FormShow)

    ''' <summary>The image sizes of the viewers the test opened.</summary>
    Private Shared Function Viewers() As List(Of Size)
        ' Except with earlier_ keeps only the viewers opened since WithPages took its snapshot.
        ' The sizes come in the order Application.OpenForms lists them.
        Return Application.OpenForms.OfType(Of FormShow)().Except(earlier_).Select(Function(s) ViewerImage(s)).Select(Function(ie) New Size(ie.Width, ie.Height)).ToList()
    End Function

    Private Shared Function ViewerImage(ByVal s As FormShow) As THBImageEdit
        ' The cast takes layer 0 of the viewer to be a THBImageEdit; any other object there makes
        ' CType throw.
        Return CType(s.ThbView1.Layers.GetByIndex(0).InterfaceITHBObject, THBImageEdit)
    End Function

    ''' <summary>Width, height and bits per pixel from a TARGA header.</summary>
    Private Shared Function Targa(ByVal name As String) As Integer()
        Dim h = File.ReadAllBytes(name)
        ' In a TARGA header the width is the little-endian word at offset 12, the height is the
        ' word at 14, and the pixel depth is the byte at 16. For example, a 200 x 100 24-bit file
        ' gives {200, 100, 24}.
        Return {BitConverter.ToUInt16(h, 12), BitConverter.ToUInt16(h, 14), h(16)}
    End Function

    ''' <summary>Selects a capability in the dialog by its name.</summary>
    Private Shared Sub SelectCap(ByVal c As FormCapabilities, ByVal name As String)
        ' FindIndex gives -1 for an unknown name, and a SelectedIndex of -1 clears the selection
        ' instead of failing. A misspelled name therefore shows up only in a later assertion.
        c.lbCapabilities.SelectedIndex = c.lbCapabilities.Items.Cast(Of CCapItem)().ToList().FindIndex(Function(i) i.Name = name)
    End Sub

    ''' <summary>Acquire File with the pages under temp\H: as the form's H:\File1.tga names them.</summary>
    Private Shared Function AcquireFile(ByVal f As FormTwain, ByVal dir As String) As String
        ' CreateDirectory also makes the "out" folder above it. When the folder already exists it
        ' is reused, so every call returns the same path.
        Dim drive = Directory.CreateDirectory(Path.Combine(dir, "out", "H:")).FullName
        Dim cwd = Environment.CurrentDirectory
        ' The current directory is process-wide, so it is restored in Finally even when the scan
        ' or its message check fails.
        Environment.CurrentDirectory = Path.GetDirectoryName(drive)
        Try
            ' The click opens the scanner's dialog, whose Scan button the timer presses.
            ' CaptureMessages asserts that the form shows no message box meanwhile.
            InSourceDialog("Scan", Sub() Assert.Empty(Ui.CaptureMessages(Sub() f.butAcquireFile.PerformClick())))
        Finally
            Environment.CurrentDirectory = cwd
        End Try
        Return drive
    End Function

    ''' <summary>Runs body on a shown FormTwain with the scanner's pages as WithPages makes them.</summary>
    Private Shared Sub WithTwain(ByVal sizes As Size(), ByVal body As Action(Of String, FormTwain), Optional ByVal fill As Color = Nothing)
        WithPages(sizes, Sub(dir)
                             Dim f As New FormTwain(New ViewSettings(False, True))
                             f.Show()
                             ' Pumping lets the new form finish loading and painting before the
                             ' body presses its buttons.
                             Ui.Pump()
                             Try
                                 body(dir, f)
                             Finally
                                 ' The form is closed even when the body fails, so it does not
                                 ' linger in Application.OpenForms for later tests.
                                 f.Close()
                             End Try
                         End Sub, fill)
    End Sub

    ''' <summary>Opens the capabilities dialog of f and hands it to act.</summary>
    Private Shared Sub InCapabilities(ByVal f As FormTwain, ByVal act As Action(Of FormCapabilities))
        Assert.True(OnForm(Function(x) TypeOf x Is FormCapabilities,
                           Sub(x)
                               ' Closing the dialog after act ends its loop, so the click that
                               ' opened it can return and OnForm can finish.
                               act(CType(x, FormCapabilities))
                               x.Close()
                           End Sub,
                           Sub() f.butCapabilitiesForm.PerformClick()))
    End Sub

    <Fact>
    Public Sub ShowSourcesNamesTheScanner()
        ' The expected array has one element, so this checks both the text and that exactly one
        ' message box appears.
        WithTwain({New Size(96, 96)}, Sub(dir, f) Assert.Equal({"Available Sources: " & Source}, Ui.CaptureMessages(Sub() f.butShowSources.PerformClick())))
    End Sub

    <Fact>
    Public Sub SelectSourceOffersTheScanner()
        WithTwain({New Size(96, 96)},
                  Sub(dir, f)
                      Assert.True(OnForm(Function(x) x.Text = "Select Source",
                                         Sub(x)
                                             ' Single throws if the dialog has more than one
                                             ' ListBox, so the check also pins down the dialog's
                                             ' layout.
                                             Assert.Equal({Source}, x.Controls.OfType(Of ListBox)().Single().Items.Cast(Of String)().ToArray())
                                             ' Pressing Select closes the dialog, which lets the
                                             ' click on butSelectSource return.
                                             x.Controls.OfType(Of Button)().First(Function(b) b.Text = "Select").PerformClick()
                                         End Sub,
                                         Sub() Assert.Empty(Ui.CaptureMessages(Sub() f.butSelectSource.PerformClick()))))
                  End Sub)
    End Sub

    <Fact>
    Public Sub ShowUIOnlyOpensTheSourceDialogWithoutScanning()
        WithTwain({New Size(96, 96)},
                  Sub(dir, f)
                      ' OK closes the source dialog without a transfer, so no viewer may open.
                      InSourceDialog("OK", Sub() Assert.Empty(Ui.CaptureMessages(Sub() f.butShowUIOnly.PerformClick())))
                      Assert.Empty(Viewers())
                  End Sub)
    End Sub

    <Fact>
    Public Sub AcquireOpensEachPageCutToTheAreaAtTheResolution()
        ' Pages of 5 x 5 and 4 x 2 inches; the area 3..5 x 0..4 inches at 100 dpi leaves 2 x 4 and 1 x 2 inches.
        WithTwain({New Size(480, 480), New Size(384, 192)},
                  Sub(dir, f)
                      InSourceDialog("Scan", Sub() Assert.Empty(Ui.CaptureMessages(Sub() f.butAcquire.PerformClick())))
                      ' Page 2 is only 4 x 2 inches, so the area is cut down to 3..4 x 0..2
                      ' inches, which is 1 x 2 inches or 100 x 200 pixels. The viewers are listed
                      ' in page order.
                      Assert.Equal({New Size(200, 400), New Size(100, 200)}, Viewers())
                  End Sub)
    End Sub

    <Fact>
    Public Sub AcquireWithoutUIScansAtTheSettingsItMakes()
        WithTwain({New Size(480, 480)},
                  Sub(dir, f)
                      ' OnForm must return False here: the scanner's dialog never shows, so the
                      ' Close in its act is never used.
                      Assert.False(OnForm(Function(x) x.Text = Source, Sub(x) x.Close(), Sub() Assert.Empty(Ui.CaptureMessages(Sub() f.butAcquireNoUI.PerformClick()))))
                      Assert.Equal({New Size(600, 1200)}, Viewers())
                      ' Brightness 50 adds 50/1000 of 255, contrast 50 spreads from 128 by 5 %: gray 128 becomes 141.
                      Dim file = Path.Combine(dir, "scan.png")
                      ' The first viewer this test opened is saved through the library's own PNG
                      ' writer, so the pixel is read back from the saved file.
                      Dim ie = ViewerImage(Application.OpenForms.OfType(Of FormShow)().Except(earlier_).First())
                      ie.SavePictureToFile(file, thbImgFormat.PNG)
                      ' The stream and the bitmap are both disposed at End Using, so the file is
                      ' not left locked.
                      Using s As New FileStream(file, FileMode.Open), b As New Bitmap(s)
                          Assert.Equal(Color.FromArgb(141, 141, 141).ToArgb(), b.GetPixel(10, 10).ToArgb())
                      End Using
                  End Sub, Color.FromArgb(128, 128, 128))
    End Sub

    <Fact>
    Public Sub CancelInTheSourceDialogOpensNothing()
        WithTwain({New Size(480, 480)},
                  Sub(dir, f)
                      ' Cancel closes the dialog without scanning; no message box and no viewer
                      ' may follow.
                      InSourceDialog("Cancel", Sub() Assert.Empty(Ui.CaptureMessages(Sub() f.butAcquire.PerformClick())))
                      Assert.Empty(Viewers())
                  End Sub)
    End Sub

    <Fact>
    Public Sub AcquireFromAnEmptyFolderSaysWhy()
        ' An empty sizes array gives a folder with no pages in it.
        WithTwain({},
                  Sub(dir, f)
                      Dim texts = Ui.CaptureMessages(Sub() f.butAcquireBuffered.PerformClick())
                      ' Assert.Single fails unless exactly one message appears, and it returns
                      ' that text for the Contains check.
                      Assert.Contains("There is no page in the folder", Assert.Single(texts))
                      Assert.Empty(Viewers())
                  End Sub)
    End Sub

    <Fact>
    Public Sub AcquireFileWritesTargaPagesInThePixelTypeSetInTheDialog()
        WithTwain({New Size(192, 96), New Size(96, 288)},
                  Sub(dir, f)
                      Dim drive = AcquireFile(f, dir)
                      ' Whole pages at 100 dpi in 24-bit colour, page 2 in File2.tga.
                      Assert.Equal({200, 100, 24}, Targa(Path.Combine(drive, "File1.tga")))
                      ' 192 x 96 pixels at 96 dpi is 2 x 1 inches, so 200 x 100 at 100 dpi.
                      ' Likewise 96 x 288 is 1 x 3 inches, so 100 x 300.
                      Assert.Equal({100, 300, 24}, Targa(Path.Combine(drive, "File2.tga")))
                      InCapabilities(f, Sub(c)
                                            SelectCap(c, "ICAP_PIXELTYPE")
                                            ' The three radio buttons carry the pixel type values
                                            ' 0, 1 and 2. The second one, value 1, is checked
                                            ' next.
                                            Assert.Equal({"0", "1", "2"}, {c.rb3_1.Text, c.rb3_2.Text, c.rb3_3.Text})
                                            c.rb3_2.Checked = True
                                            ' No message box may appear, so the source accepts the
                                            ' new pixel type.
                                            Assert.Empty(Ui.CaptureMessages(Sub() c.butSetCapability.PerformClick()))
                                        End Sub)
                      ' The second AcquireFile writes into the same H: folder, so File1.tga now
                      ' holds the new scan. Only the depth changes, to 8 bits; the size stays 200
                      ' x 100.
                      Assert.Equal({200, 100, 8}, Targa(Path.Combine(AcquireFile(f, dir), "File1.tga")))
                  End Sub)
    End Sub

    <Fact>
    Public Sub RangeCapabilitySnapsATypedValueToItsStep()
        WithTwain({New Size(96, 96)},
                  Sub(dir, f)
                      InCapabilities(f, Sub(c)
                                            SelectCap(c, "ICAP_XRESOLUTION")
                                            ' The start value is 100, the same resolution the
                                            ' other acquire tests scan at.
                                            Assert.Equal("100", c.tbValue.Text)
                                            c.tbValue.Text = "137"
                                            c.butSetCapability.PerformClick()
                                            ' The typed 137 is replaced by 125, a value on the
                                            ' range's step, both in the source and in the text
                                            ' box.
                                            Assert.Equal("125", c.tbValue.Text)
                                            SelectCap(c, "ICAP_PIXELTYPE")
                                            ' Selecting another capability and coming back reloads
                                            ' the value, which shows 125 was stored and not just
                                            ' displayed. The numeric box must agree with the text
                                            ' box.
                                            SelectCap(c, "ICAP_XRESOLUTION")
                                            Assert.Equal("125", c.tbValue.Text)
                                            Assert.Equal(125, c.tbValues.Value)
                                        End Sub)
                  End Sub)
    End Sub

    <Fact>
    Public Sub ModelessPagesArriveAfterAcquireReturns()
        WithPages({New Size(96, 96), New Size(192, 96)},
                  Sub(dir)
                      Dim f As New FormTwainModeless(New ViewSettings(False, True))
                      f.Show()
                      Ui.Pump()
                      ' -1 would mean Scan was never pressed. Otherwise it holds the viewer count
                      ' at the moment Scan's click returned.
                      Dim atScan = -1
                      Assert.True(OnForm(Function(x) x.Text = Source,
                             Sub(x)
                                 x.Controls.OfType(Of Button)().First(Function(b) b.Text = "Scan").PerformClick()
                                 ' The count is taken inside the tick, right after Scan's click
                                 ' returns. A zero shows that the pages do not arrive during the
                                 ' click itself.
                                 atScan = Viewers().Count
                             End Sub,
                             Sub()
                                 f.butAcquire.PerformClick()
                                 ' In the modeless form, butAcquire returns without waiting.
                                 ' Pumping 800 ms lets the timer find the dialog and lets the
                                 ' pages arrive through the message loop.
                                 Ui.Pump(800)
                             End Sub))
                      Assert.Equal(0, atScan)
                      ' At 100 dpi, 96 x 96 pixels at 96 dpi becomes 100 x 100, and 192 x 96
                      ' becomes 200 x 100, in page order.
                      Assert.Equal({New Size(100, 100), New Size(200, 100)}, Viewers())
                      f.Close()
                  End Sub)
    End Sub

End Class
