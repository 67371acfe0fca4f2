Imports System.IO
Imports System.Linq
Imports THB

''' <summary>
''' Tests of the browser and thumbnail forms against real PNG files; each test runs its body through
''' Ui.Run and deletes its temp folder at the end.
''' </summary>
Public Class BrowseTests

    ''' <summary>A folder "pics" in a new temp folder with a.png (40x30, red), b.png (60x50, blue) and a broken bad.png.</summary>
    Private Shared Function MakePictures() As String
        ' A random name under the temp path gives each call its own folder. Root is returned
        ' rather than "pics" so that the folder list can be clicked from root into "pics".
        Dim root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim pics = Directory.CreateDirectory(Path.Combine(root, "pics")).FullName
        ' Each tuple holds the file name, width, height and fill colour. The two sizes differ so
        ' that later asserts can tell which file got loaded, e.g. 60x50 means b.png.
        For Each p In {Tuple.Create("a.png", 40, 30, Color.Red), Tuple.Create("b.png", 60, 50, Color.Blue)}
            Using b As New Bitmap(p.Item2, p.Item3)
                Using g = Graphics.FromImage(b)
                    g.Clear(p.Item4)
                End Using
                b.Save(Path.Combine(pics, p.Item1))
            End Using
        Next
        ' Plain text under a .png name gives a file that the list still shows but the picture
        ' loader has to reject.
        File.WriteAllText(Path.Combine(pics, "bad.png"), "not a picture")
        Return root
    End Function

    ''' <summary>A left click as the window system delivers it (keys: MK_ flags, 8 = Ctrl); doubled adds the double-click message.</summary>
    Private Shared Sub Click(ByVal c As Control, ByVal x As Integer, ByVal y As Integer, Optional ByVal keys As Integer = 0, Optional ByVal doubled As Boolean = False)
        ' WndProc is protected, so it is reached by reflection. Calling it runs the control's own
        ' message handling as though the window system had sent the message.
        Dim wndProc = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' &H201, &H202 and &H203 are the Win32 left-button down, up and double-click messages. A
        ' double click arrives as down, up, double-click, up.
        Dim msgs = If(doubled, {&H201, &H202, &H203, &H202}, {&H201, &H202})
        For Each m In msgs
            ' Down and double-click messages add the left-button flag 1 to the keys because the
            ' button is held; up gets the keys alone. lParam holds y in the high word and x in the
            ' low word, e.g. x 90, y 60 gives &H3C005A.
            wndProc.Invoke(c, {Message.Create(c.Handle, m, New IntPtr(If(m = &H202, keys, keys Or 1)), New IntPtr((y << 16) Or x))})
        Next
        Ui.Pump(50)
    End Sub

    ''' <summary>Makes the form (no messages), shows it and clicks its folder list from root into "pics".</summary>
    Private Shared Function OpenInPics(Of T As Form)(ByVal make As Func(Of T), ByVal folders As Func(Of T, THBFolderListBox), ByVal root As String) As T
        Dim f As T = Nothing
        ' Building the form inside CaptureMessages, with an empty result required, checks that
        ' construction raises no message to the user.
        Assert.Empty(Ui.CaptureMessages(Sub() f = make()))
        f.Show()
        Ui.Pump()
        Dim list = folders(f)
        ' Setting Path only lists root's subfolders; it is the click on "pics" that makes the
        ' list's own click handling navigate.
        list.Path = root
        Dim r = list.GetItemRectangle(list.Items.IndexOf("pics"))
        ' Clicks 5 pixels inside the top-left corner of the "pics" entry's rectangle.
        Click(list, r.X + 5, r.Y + 5)
        Assert.Equal(Path.Combine(root, "pics"), list.Path)
        Return f
    End Function

    <Fact>
    Public Sub BrowserShowsThePickedPicture()
        Ui.Run(Sub()
                   Dim root = MakePictures()
                   Dim f = OpenInPics(Function() New FormBrowser(New ViewSettings(False, True)), Function(x) x.thbFolderListBox1, root)
                   Dim files = f.thbFileListBox1
                   ' The file list holds all three files in name order, including the broken one.
                   Assert.Equal({"a.png", "b.png", "bad.png"}, files.Items.Cast(Of String)().ToArray())
                   Assert.Empty(Ui.CaptureMessages(Sub() files.SelectedIndex = 1))
                   Assert.Equal(Path.Combine(root, "pics", "b.png"), files.FileNameAndPath)
                   ' Picking b.png leaves exactly one layer, named "Image", whose picture is
                   ' 60x50.
                   Assert.Equal(1, f.thbView1.Layers.Size)
                   Dim layer = f.thbView1.Layers.GetByIndex(0)
                   Assert.Equal("Image", layer.Name)
                   Dim img = CType(layer.InterfaceITHBObject, THBImageStandard)
                   Assert.Equal(60, img.Width)
                   Assert.Equal(50, img.Height)

                   ' Picking bad.png must raise exactly one message, and that message names the
                   ' file's full path.
                   Dim texts = Ui.CaptureMessages(Sub() files.SelectedIndex = 2)
                   Assert.Single(texts)
                   Assert.StartsWith("Can't load file '" & Path.Combine(root, "pics", "bad.png") & "'", texts(0))
                   f.Close()
                   Directory.Delete(root, True)
               End Sub)
    End Sub

    <Fact>
    Public Sub ThumbnailsFillSelectAndOpenTheViewer()
        Ui.Run(Sub()
                   Dim root = MakePictures()
                   Dim f = OpenInPics(Function() New FormThumbnail(New ViewSettings(False, True)), Function(x) x.thbFolderListBox1, root)
                   f.ThbThumbnail1.WaitForThreads(False)
                   Ui.Pump()
                   ' The thumbnail control's first child is the grid that gets drawn and clicked.
                   Dim grid = f.ThbThumbnail1.Controls(0)
                   ' The first thumb cell shows a.png's red, the second b.png's blue.
                   Using shot As New Bitmap(grid.Width, grid.Height)
                       grid.DrawToBitmap(shot, New Rectangle(0, 0, grid.Width, grid.Height))
                       ' (90, 60) and (270, 60) fall inside the first and second cells; the clicks
                       ' below use the same points.
                       Assert.Equal(Color.Red.ToArgb(), shot.GetPixel(90, 60).ToArgb())
                       Assert.Equal(Color.Blue.ToArgb(), shot.GetPixel(270, 60).ToArgb())
                   End Using

                   Click(grid, 90, 60)
                   ' Keys 8 makes this a Ctrl-click, which adds b.png to the selection, so the
                   ' label lists both names.
                   Click(grid, 270, 60, 8)
                   Assert.Equal("a.png, b.png", f.lblSelected.Text)

                   ' Listing the viewers that are already open lets the one opened by the double
                   ' click be found as the single new FormShow.
                   Dim before = Application.OpenForms.OfType(Of FormShow)().ToList()
                   ' A double click on the first cell opens a viewer for a.png, so its picture is
                   ' 40x30.
                   Click(grid, 90, 60, 0, True)
                   Dim show = Application.OpenForms.OfType(Of FormShow)().Except(before).Single()
                   Dim img = CType(show.ThbView1.Layers.GetByIndex(0).InterfaceITHBObject, THBImageStandard)
                   Assert.Equal(40, img.Width)
                   Assert.Equal(30, img.Height)
                   f.Close()
                   Directory.Delete(root, True)
               End Sub)
    End Sub

End Class
