Imports System.IO
Imports THB

Public Class ImageTests

    ''' <summary>A new temp folder holding a.png: 40x30, left half red, right half blue, with a white 10x10 square at (5, 5).</summary>
    Private Shared Function MakePicture(Optional ByVal name As String = "a.png") As String
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Using b As New Bitmap(40, 30)
            Using g = Graphics.FromImage(b)
                g.Clear(Color.Red)
                g.FillRectangle(Brushes.Blue, 20, 0, 20, 30)
                g.FillRectangle(Brushes.White, 5, 5, 10, 10)
            End Using
            b.Save(Path.Combine(dir, name))
        End Using
        Return dir
    End Function

    ''' <summary>The pixels of a picture, read back through a PNG file it writes.</summary>
    Private Shared Function Pixels(ByVal ie As THBImageEdit) As Bitmap
        Dim file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".png")
        ie.SavePictureToFile(file, thbImgFormat.PNG)
        Using s As New FileStream(file, FileMode.Open)
            Return New Bitmap(s)
        End Using
    End Function

    Private Shared Function ViewImage(ByVal view As THBView) As THBImageEdit
        Return CType(view.Layers.GetByIndex(0).InterfaceITHBObject, THBImageEdit)
    End Function

    Private Shared Function Field(ByVal f As Form, ByVal name As String) As Object
        Return f.GetType().GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>What the screen shows of a control.</summary>
    Private Shared Function Shot(ByVal c As Control) As Bitmap
        Ui.Pump(50)
        Dim b As New Bitmap(c.ClientSize.Width, c.ClientSize.Height)
        Using g = Graphics.FromImage(b)
            g.CopyFromScreen(c.PointToScreen(Point.Empty), Point.Empty, b.Size)
        End Using
        Return b
    End Function

    ''' <summary>Makes and shows a dialog; the messages of its set-up (the view's skin files, missing in the test folder) are closed.</summary>
    Private Shared Function Open(Of T As Form)(ByVal make As Func(Of T)) As T
        Dim f As T = Nothing
        Dim texts = Ui.CaptureMessages(Sub()
                                           f = make()
                                           f.Show()
                                           Ui.Pump()
                                       End Sub)
        Console.WriteLine(String.Join("|", texts))
        Return f
    End Function

    <Fact>
    Public Sub EffectsEditTheLoadedPicture()
        Ui.Run(Sub()
                   Dim dir = MakePicture()
                   Dim f = Open(Function() New FormEffects(New ViewSettings(False, True)))
                   f.thbFileListBox1.Path = dir
                   Assert.Empty(Ui.CaptureMessages(Sub() f.thbFileListBox1.SelectedIndex = 0))
                   Dim ie = ViewImage(f.thbView1)
                   Assert.Equal(40, ie.Width)
                   f.butInvert.PerformClick()
                   Using b = Pixels(ie)
                       Assert.Equal(Color.FromArgb(0, 255, 255).ToArgb(), b.GetPixel(2, 20).ToArgb())
                       Assert.Equal(Color.Black.ToArgb(), b.GetPixel(10, 10).ToArgb())
                   End Using
                   f.tbBlur.Text = "100"
                   f.butBlur.PerformClick()
                   Using b = Pixels(ie)
                       ' The 3x3 mean across the red/blue border at x = 19/20 of the inverted picture.
                       Assert.Equal(Color.FromArgb(85, 255, 170).ToArgb(), b.GetPixel(19, 25).ToArgb())
                   End Using
                   ' Identity mask times 2, divisor 2: the picture stays; then the mask 0 0 0 / 0 2 0 / 0 0 0 with divisor 1 doubles, clipped.
                   f.tbDivisor.Text = "1"
                   For Each t In {f.tb11, f.tb12, f.tb13, f.tb21, f.tb23, f.tb31, f.tb32, f.tb33}
                       t.Text = "0"
                   Next
                   f.tb22.Text = "2"
                   f.butFilterUserdefined.PerformClick()
                   Using b = Pixels(ie)
                       Assert.Equal(Color.FromArgb(170, 255, 255).ToArgb(), b.GetPixel(19, 25).ToArgb())
                   End Using
                   f.tb22.Text = "x"
                   Dim texts = Ui.CaptureMessages(Sub() f.butFilterUserdefined.PerformClick())
                   Assert.Single(texts)
                   f.Close()
               End Sub)
    End Sub

End Class
