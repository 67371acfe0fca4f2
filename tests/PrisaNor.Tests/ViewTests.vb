Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports PrisaNor
Imports THB

''' <summary>
''' The view control through Scrolling/Zooming, Position, Background, Geometry Viewing, Effects and the browser, and the
''' buttons and popup entries the dialogs add: capture, save as, copy, picture, distance, navigation, layers.
''' </summary>
Public Class ViewTests

    ''' <summary>
    ''' Binding flags used to reach the non-public instance members of the view, its popup menu and
    ''' the scroll bar through reflection.
    ''' </summary>
    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Reads the view's non-public MainRect. The tests treat it as the panel where the picture is
    ''' drawn, in the view's client coordinates, and use its pixel width and height to work out the
    ''' expected zoom factors. GetValue returns Object, and it is converted to Rectangle on return.
    ''' </summary>
    Private Shared Function Main(ByVal v As THBView) As Rectangle
        Return v.GetType().GetProperty("MainRect", Hidden).GetValue(v)
    End Function

    ''' <summary>
    ''' Goes through PopupMenu's non-public Menu property to get the ContextMenuStrip, so tests can
    ''' check whether it is visible and click its entries by their text.
    ''' </summary>
    Private Shared Function Menu(ByVal v As THBView) As ContextMenuStrip
        Return v.PopupMenu.GetType().GetProperty("Menu", Hidden).GetValue(v.PopupMenu)
    End Function

    ''' <summary>
    ''' Sends down at a, then move to b, then up at b, in that order, so that a tool starting on
    ''' down and acting on up sees one whole gesture. If a equals b, the gesture is a plain click at
    ''' that point.
    ''' </summary>
    Private Shared Sub Drag(ByVal v As THBView, ByVal a As Point, ByVal b As Point)
        Mouse(v, "OnMouseDown", a)
        Mouse(v, "OnMouseMove", b)
        Mouse(v, "OnMouseUp", b)
    End Sub

    ''' <summary>The box of the main panel's pixels that are not white (where a picture lies on a white panel).</summary>
    Private Shared Function PictureBox(ByVal v As THBView) As Rectangle
        ' Scans every pixel of the main rectangle in the view's shot and keeps the smallest and
        ' largest x and y of the pixels that are not white.
        Dim b = Shot(v), m = Main(v)
        ' The left and top bounds start at MaxValue and the right and bottom bounds at -1, so the
        ' first pixel found sets all four. If no pixel is found, the result keeps Left at MaxValue
        ' and has a negative width, and the tests' InRange checks then fail.
        Dim l = Integer.MaxValue, t = Integer.MaxValue, r = -1, bo = -1
        For y = m.Top To m.Bottom - 1
            For x = m.Left To m.Right - 1
                Dim c = b.GetPixel(x, y)
                ' A pixel counts as picture if any channel is below 252. Pixels within three
                ' levels of pure white are treated as background.
                If c.R < 252 OrElse c.G < 252 OrElse c.B < 252 Then
                    l = Math.Min(l, x) : t = Math.Min(t, y) : r = Math.Max(r, x) : bo = Math.Max(bo, y)
                End If
            Next
        Next
        ' r and bo are the last pixel indices, which are inclusive, so 1 is added to each. For
        ' example, hits from x 10 to 329 give a width of 320.
        Return Rectangle.FromLTRB(l, t, r + 1, bo + 1)
    End Function

    Private Shared Function Center(ByVal p As THBRectd) As PointF
        ' Averages opposite edges and narrows the result to Single to build a PointF. Assert.Equal
        ' on PointF is exact, so expected points must round to the same Single values.
        Return New PointF(CSng((p.Left + p.Right) / 2), CSng((p.Top + p.Bottom) / 2))
    End Function

    Private Shared Function OpenScroll() As FormScroll
        ' The form is shown and messages are pumped before it is returned, so layout is done and
        ' MainRect has its final size before any test reads it.
        Dim f As New FormScroll(New ViewSettings(False, True))
        f.Show()
        Ui.Pump()
        Return f
    End Function

    <Fact>
    Public Sub Scroll_ZoomButtonsAndSlider_GiveTheFactorsShown()
        Ui.Run(Sub()
                   Dim f = OpenScroll()
                   Dim z = f.thbView1.Zoom
                   ' Starting from 100%, one plus step shows 110%, and one minus step brings it
                   ' back to 100%.
                   f.butZoomPlus.PerformClick()
                   Assert.Equal("110%", f.tbZoomFactor.Text)
                   f.butZoomMinus.PerformClick()
                   Assert.Equal("100%", f.tbZoomFactor.Text)
                   f.butZoomFit.PerformClick()
                   ' The 800x600 picture fits whole, touching two sides.
                   Dim m = Main(f.thbView1)
                   ' For a fit, the factor is the smaller of the two panel-to-picture ratios times
                   ' 100. For example, a 640x400 panel gives min(0.8, 0.667) × 100 ≈ 66.67.
                   Assert.Equal(Math.Min(m.Width / 800.0, m.Height / 600.0) * 100, z.Factor, 6)
                   ' The text box shows at most two decimals, so 66.6667 is shown as "66.67%".
                   Assert.Equal(String.Format("{0:#0.##}%", z.Factor), f.tbZoomFactor.Text)
                   Dim p = f.thbView1.WorldDisplayedPart
                   Assert.Equal({0.0, 0.0, 800.0, 600.0}, {p.Left, p.Top, p.Right, p.Bottom})
                   f.butZoom100.PerformClick()
                   Assert.Equal(100.0, z.Factor)
                   f.tbZoomFactor.Text = "250"
                   f.butZoomSet.PerformClick()
                   Assert.Equal("250%", f.tbZoomFactor.Text)
                   Assert.Equal(250.0, z.Factor)
                   f.scrollZoom.Value = 400
                   ' Setting Value alone does not raise Scroll. The protected OnScroll is called
                   ' through reflection with a ThumbPosition event, as a thumb drag would raise
                   ' it, so the form's handler runs.
                   GetType(ScrollBar).GetMethod("OnScroll", Hidden).Invoke(f.scrollZoom, {New ScrollEventArgs(ScrollEventType.ThumbPosition, 400)})
                   Assert.Equal("400%", f.tbZoomFactor.Text)
                   ' At 400% a screen pixel is a quarter of a world unit.
                   p = f.thbView1.WorldDisplayedPart
                   ' For example, a panel 600 px wide shows 150 world units at 400%.
                   Assert.Equal(Main(f.thbView1).Width / 4.0, p.Right - p.Left, 6)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Scroll_BadZoomOrPositionText_KeepsTheViewAsItWas()
        Ui.Run(Sub()
                   Dim f = OpenScroll()
                   ' Non-numeric, negative and zero factors are each rejected, and the text goes
                   ' back to the current 100%.
                   For Each bad In {"abc", "-5", "0"}
                       f.tbZoomFactor.Text = bad
                       f.butZoomSet.PerformClick()
                       Assert.Equal("100%", f.tbZoomFactor.Text)
                   Next
                   Assert.Equal(100.0, f.thbView1.Zoom.Factor)
                   ' An empty scroll-to position is reported and moves nothing.
                   Dim p = Center(f.thbView1.WorldDisplayedPart)
                   f.tbScrollToX.Text = ""
                   ' Exactly one message must be raised for the empty X, and the displayed centre
                   ' must stay the same.
                   Assert.Single(Ui.CaptureMessages(Sub() f.butScrollTo.PerformClick()))
                   Assert.Equal(p, Center(f.thbView1.WorldDisplayedPart))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Scroll_EachScrollButton_MovesTheDisplayedPart()
        Ui.Run(Sub()
                   Dim f = OpenScroll()
                   Dim v = f.thbView1
                   f.tbZoomFactor.Text = "200"
                   f.butZoomSet.PerformClick()
                   ' At 200% the 800x600 picture is larger than the view, which shows its middle; a step is a quarter view.
                   Assert.Equal(New PointF(400, 300), Center(v.WorldDisplayedPart))
                   Dim m = Main(v)
                   ' A quarter view is m.Width / 4 pixels. At 200% that is m.Width / 8 world
                   ' units, so a 640 px panel moves 80 units per step. Each move is measured
                   ' against the centre just before it, so the order of the buttons does not
                   ' matter, provided no step reaches an edge.
                   Dim moves = New Dictionary(Of Button, SizeF) From {
                       {f.butScrollRight, New SizeF(m.Width / 8.0F, 0)}, {f.butScrollLeft, New SizeF(-m.Width / 8.0F, 0)},
                       {f.butScrollDown, New SizeF(0, m.Height / 8.0F)}, {f.butScrollUp, New SizeF(0, -m.Height / 8.0F)}}
                   For Each pair In moves
                       Dim before = Center(v.WorldDisplayedPart)
                       pair.Key.PerformClick()
                       Dim after = Center(v.WorldDisplayedPart)
                       Assert.Equal(before.X + pair.Value.Width, after.X, 3)
                       Assert.Equal(before.Y + pair.Value.Height, after.Y, 3)
                   Next
                   ' Top-left puts the world origin at the panel's left top corner.
                   f.butScrollTopLeft.PerformClick()
                   Dim p = v.WorldDisplayedPart
                   Assert.Equal({0.0, 0.0}, {p.Left, p.Top})
                   f.butScrollCenter.PerformClick()
                   Assert.Equal(New PointF(400, 300), Center(v.WorldDisplayedPart))
                   ' A point near the corner is shown as near the middle as the picture allows.
                   f.tbScrollToX.Text = "790"
                   f.tbScrollToY.Text = "590"
                   f.butScrollTo.PerformClick()
                   p = v.WorldDisplayedPart
                   Assert.Equal({800.0, 600.0}, {p.Right, p.Bottom})
                   ' Scrolling past the picture's edge stays at the edge.
                   f.butScrollRight.PerformClick()
                   Assert.Equal(800.0, v.WorldDisplayedPart.Right)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Scroll_MouseCommands_ZoomAndPanThePicture()
        Ui.Run(Sub()
                   Dim f = OpenScroll()
                   Dim v = f.thbView1
                   Dim m = Main(v)
                   ' The panel's half sizes are used as view coordinates, both for the click and
                   ' for the world point expected under it.
                   Dim x0 = m.Width \ 2, y0 = m.Height \ 2
                   f.butStartZoomPlus.PerformClick()
                   ' A click zooms in twice as far on the clicked point.
                   Dim w = v.Cnv.ScreenPosToWorldPosSi(New THBUtilsFactory().CreateTHBSize(x0 + 20, y0))
                   ' Equal start and end points make the drag a single click.
                   Drag(v, New Point(x0 + 20, y0), New Point(x0 + 20, y0))
                   Assert.Equal(200.0, v.Zoom.Factor)
                   Assert.Equal(New PointF(CSng(w.CX), CSng(w.CY)), Center(v.WorldDisplayedPart))
                   f.butStartZoomMinus.PerformClick()
                   Drag(v, New Point(x0, y0), New Point(x0, y0))
                   Assert.Equal(100.0, v.Zoom.Factor)
                   f.butZoomPan.PerformClick()
                   Dim before = Center(v.WorldDisplayedPart)
                   ' Dragging the picture 40 px left and 30 px up shows the part 40/30 world units further on.
                   Drag(v, New Point(x0, y0), New Point(x0 - 40, y0 - 30))
                   Dim after = Center(v.WorldDisplayedPart)
                   ' At 100% one pixel is one world unit. Moving the picture left brings parts
                   ' further right into view, so the centre's X grows by 40 and its Y by 30.
                   Assert.Equal(before.X + 40, after.X, 3)
                   Assert.Equal(before.Y + 30, after.Y, 3)
                   f.butZoomWindow.PerformClick()
                   Dim p0 = v.WorldDisplayedPart
                   ' A 100x50 px window from the panel's left top is shown whole, as wide as the panel.
                   Drag(v, New Point(0, 0), New Point(100, 50))
                   Assert.Equal(Main(v).Width, v.Zoom.Factor, 6)
                   Dim p = v.WorldDisplayedPart
                   Assert.Equal(p0.Left, p.Left, 6)
                   ' The window is wider than the panel's aspect, so more height than 50 units is
                   ' shown. The shown part must still cover the window's whole height.
                   Assert.True(p.Top <= p0.Top AndAlso p.Bottom >= p0.Top + 50)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Browser_ViewZoomButtons_ZoomAndShowFullScreen()
        Ui.Run(Sub()
                   Dim f = Open(Function() New FormBrowser(New ViewSettings(False, True)))
                   Dim v = f.thbView1
                   Dim img As New THBImageEdit()
                   ' The picture is the 800x600 one that the fit check below expects.
                   img.LoadPictureFromFile(Utils.GetPictureDir() & "bmw-z_01.jpg", thbImgFormat.Automatic)
                   v.Layers.ClearAndAdd(img.InterfaceITHBViewLayer)
                   v.Zoom.Factor = 100
                   ' This view button changes the factor by 25%, unlike the scroll form's 10%
                   ' button.
                   Press(v, thbViewButton.THBBTN_ZOOMIN)
                   Assert.Equal(125.0, v.Zoom.Factor, 6)
                   Press(v, thbViewButton.THBBTN_ZOOMOUT)
                   Assert.Equal(100.0, v.Zoom.Factor, 6)
                   Press(v, thbViewButton.THBBTN_ZOOMFIT)
                   Dim p = v.WorldDisplayedPart
                   Assert.Equal({0.0, 0.0, 800.0, 600.0}, {p.Left, p.Top, p.Right, p.Bottom})
                   Press(v, thbViewButton.THBBTN_ZOOMACTUAL)
                   Assert.Equal(100.0, v.Zoom.Factor)
                   Dim size = v.Size, home = v.Parent
                   ' The first full-screen press moves the view to another parent of screen size.
                   ' The second press puts it back with its former parent and size.
                   Press(v, thbViewButton.THBBTN_FULLSCREEN)
                   Assert.NotSame(home, v.Parent)
                   Assert.Equal(Screen.PrimaryScreen.Bounds.Size, v.Size)
                   Press(v, thbViewButton.THBBTN_FULLSCREEN)
                   Assert.Same(home, v.Parent)
                   Assert.Equal(size, v.Size)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Position_EachRadioButton_PlacesThePicture_AndScrollingTogglesTheBars()
        Ui.Run(Sub()
                   Dim f As New FormPosition(New ViewSettings(False, True))
                   f.Show()
                   Ui.Pump()
                   Dim v = f.thbView1
                   Dim m = Main(v)
                   ' The buttons go row by row: i Mod 3 is the column (left, centre, right) and i
                   ' \ 3 is the row (top, centre, down).
                   Dim buttons = {f.rbLU, f.rbCU, f.rbRU, f.rbLC, f.rbCC, f.rbRC, f.rbLD, f.rbCD, f.rbRD}
                   For i = 0 To 8
                       buttons(i).Checked = True
                       Ui.Pump(20)
                       Dim box = PictureBox(v)
                       ' The 320x200 picture at 100%: left, middle or right; top, middle or bottom.
                       Assert.InRange(box.Width, 320, 321)
                       Assert.InRange(box.Height, 200, 201)
                       ' The expected left is m.Left + (m.Width − 320) × column \ 2, with 1 px
                       ' allowed either way. For a 640 px panel the columns give m.Left, m.Left +
                       ' 160 and m.Left + 320. The top uses the same formula with the row.
                       Assert.InRange(box.Left, m.Left + (m.Width - 320) * (i Mod 3) \ 2 - 1, m.Left + (m.Width - 320) * (i Mod 3) \ 2 + 1)
                       Assert.InRange(box.Top, m.Top + (m.Height - 200) * (i \ 3) \ 2 - 1, m.Top + (m.Height - 200) * (i \ 3) \ 2 + 1)
                   Next
                   ' Zoomed in, the picture is larger than the view: with scrolling, bars take room from the panel.
                   f.rbLU.Checked = True
                   ' At 300% the 320x200 picture is 960x600, larger than the panel. With scrolling
                   ' on, scroll bars take room, so MainRect shrinks in both directions.
                   v.Zoom.Factor = 300
                   Assert.True(Main(v).Width < m.Width AndAlso Main(v).Height < m.Height)
                   ' This point lies inside the old panel but under the bars' corner, which is
                   ' painted in the system Control colour.
                   Dim corner = New Point(m.Right - 2, m.Bottom - 2)
                   Assert.Equal(SystemColors.Control.ToArgb(), Shot(v).GetPixel(corner.X, corner.Y).ToArgb())
                   f.cbScrolling.Checked = False
                   ' With scrolling off, the bars go and MainRect is as large as before, and the
                   ' corner is painted by the view again.
                   Assert.Equal(m, Main(v))
                   Assert.Equal(248, Shot(v).GetPixel(corner.X, corner.Y).R)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Background_EachViewPaintsItsBackgroundAsSet()
        Ui.Run(Sub()
                   Dim f As New FormBackground(New ViewSettings(False, True))
                   f.Show()
                   Ui.Pump()
                   Dim logo, pic As Color
                   ' Each reference colour is the centre pixel of the source file. The bitmap is
                   ' read through a stream that is disposed at once, so the file is not left open.
                   Using s As New IO.FileStream(Utils.GetPictureDir().Replace("\", "/") & "THBLogo.gif", IO.FileMode.Open), b As New Bitmap(s)
                       logo = b.GetPixel(b.Width \ 2, b.Height \ 2)
                   End Using
                   Using s As New IO.FileStream(Utils.GetPictureDir().Replace("\", "/") & "2.gif", IO.FileMode.Open), b As New Bitmap(s)
                       pic = b.GetPixel(b.Width \ 2, b.Height \ 2)
                   End Using
                   Dim views = {f.thbView1, f.thbView2, f.thbView3, f.thbView4}
                   ' The form's scaling leaves the views where its OnResize put them: all four within the form.
                   Assert.All(views, Sub(v) Assert.True(f.ClientRectangle.Contains(v.Bounds), v.Bounds.ToString()))
                   Dim shots = views.Select(Function(v) Shot(v)).ToArray()
                   Dim mains = views.Select(Function(v) Main(v)).ToArray()
                   ' Gives the colour at the centre of view i's main rectangle.
                   Dim mid = Function(i As Integer) shots(i).GetPixel(mains(i).X + mains(i).Width \ 2, mains(i).Y + mains(i).Height \ 2).ToArgb()
                   ' 1: the logo in the middle of a white panel; 2: the larger picture, not stretched, covers the panel.
                   Assert.Equal(logo.ToArgb(), mid(0))
                   Assert.Equal(Color.White.ToArgb(), shots(0).GetPixel(mains(0).X + 1, mains(0).Y + 1).ToArgb())
                   Assert.Equal(pic.ToArgb(), mid(1))
                   Assert.Equal(pic.ToArgb(), shots(1).GetPixel(mains(1).X + 1, mains(1).Y + 1).ToArgb())
                   ' 3: stretched as far as its aspect lets it, the picture touches two sides of the panel.
                   Dim box = PictureBox(f.thbView3)
                   ' Integer "/" gives a Double here. For example, a 640x300 panel gives min(2,
                   ' 1.5) = 1.5, for a 480x300 picture, with 1 px allowed either way.
                   Dim fit = Math.Min(mains(2).Width / 320, mains(2).Height / 200)
                   Assert.InRange(box.Width, CInt(320 * fit) - 1, CInt(320 * fit) + 1)
                   Assert.InRange(box.Height, CInt(200 * fit) - 1, CInt(200 * fit) + 1)
                   ' 4: the red to black gradient around the logo.
                   Dim top = shots(3).GetPixel(mains(3).X + 1, mains(3).Y + 1), bottom = shots(3).GetPixel(mains(3).X + 1, mains(3).Bottom - 2)
                   Assert.True(top.R > 240 AndAlso top.G < 15 AndAlso top.B < 15, top.ToString())
                   Assert.True(bottom.R < 15 AndAlso bottom.G < 15, bottom.ToString())
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub VectorViewing_MouseMove_ShowsTheWorldPositionInTheLabel()
        Ui.Run(Sub()
                   Dim f As New FormVectorViewing(New ViewSettings(False, True))
                   f.Show()
                   Ui.Pump()
                   Dim v = f.thbView1
                   Dim m = Main(v)
                   Dim sx = m.Width \ 2, sy = m.Height \ 2
                   ' The move is sent at the panel's centre in view coordinates, but the label is
                   ' expected to show sx/sy, which are relative to the panel.
                   Mouse(v, "OnMouseMove", New Point(m.X + sx, m.Y + sy))
                   ' The non-public Transform maps panel pixels to world coordinates. ToWorld
                   ' returns them through its ByRef arguments. Both sides format with the current
                   ' culture, so they match in any locale.
                   Dim t As ViewTransform = v.GetType().GetProperty("Transform", Hidden).GetValue(v)
                   Dim x, y As Double
                   t.ToWorld(sx, sy, x, y)
                   Assert.Equal(String.Format("ScreenPos: {0}/{1} WorldPos: {2:G}/{3:G}", sx, sy, x, y), f.lbPos.Text)
                   ' The fitted picture's middle: its world has y growing negative downwards.
                   Assert.True(x > 0 AndAlso y < 0)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Effects_ProgressBar_ShowsWhileAnEditRuns()
        InTempDir(Sub(dir)
                   SavePlain(Path.Combine(dir, "white.png"), 300, 400, Color.White)
                   Dim f = Open(Function() New FormEffects(New ViewSettings(False, True)))
                   f.thbFileListBox1.Path = dir
                   ' Selecting the first file loads the white picture, and no message may be
                   ' raised.
                   Assert.Empty(Ui.CaptureMessages(Sub() f.thbFileListBox1.SelectedIndex = 0))
                   Dim v = f.thbView1, m = Main(v)
                   ' Where the bar lies: the left end of a row over the panel's bottom, on the white picture.
                   Dim at = New Point(m.X + 3, m.Bottom - 9)
                   Assert.True(IsWhite(Shot(v).GetPixel(at.X, at.Y)))
                   Dim seen As New List(Of Color), painting = False
                   ' Each paint of the view records the colour at the bar's spot. The painting
                   ' flag stops the handler from running again while its own shot is being taken.
                   AddHandler v.Paint, Sub()
                                           If painting Then Return
                                           painting = True
                                           seen.Add(Shot(v).GetPixel(at.X, at.Y))
                                           painting = False
                                       End Sub
                   f.tbBlur.Text = "100"
                   Assert.Empty(Ui.CaptureMessages(Sub() f.butBlur.PerformClick()))
                   ' The bar must be seen at least once while the blur runs. Afterwards the spot
                   ' is white again, since blurring plain white leaves it white.
                   Assert.Contains(seen, Function(c) Not IsWhite(c))
                   Assert.True(IsWhite(Shot(v).GetPixel(at.X, at.Y)))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>The view's file dialogs answer OK with this file (Nothing: they show again).</summary>
    Private Shared Sub Answer(ByVal file As String)
        ' AnswerFileDialog is a private shared field of THBView, so setting it affects every view
        ' until it is reset. A non-Nothing delegate fills in the file name and returns OK. Nothing
        ' makes the dialogs show again.
        Dim hook = GetType(THBView).GetField("AnswerFileDialog", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        hook.SetValue(Nothing, If(file Is Nothing, Nothing, New Func(Of FileDialog, DialogResult)(Function(d)
                                                                                                    d.FileName = file
                                                                                                    Return DialogResult.OK
                                                                                                End Function)))
    End Sub

    ''' <summary>Runs body on the forms' thread with a fresh temporary folder, removed afterwards (the file dialogs show again).</summary>
    Private Shared Sub InTempDir(ByVal body As Action(Of String))
        ' A random name under the temp path gives each test its own folder.
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Try
            Ui.Run(Sub() body(dir))
        Finally
            ' The hook is cleared before the folder is removed, even when the body fails, so later
            ' tests do not get a stale file answer.
            Answer(Nothing)
            Directory.Delete(dir, True)
        End Try
    End Sub

    ''' <summary>Writes a plain picture of one colour.</summary>
    Private Shared Sub SavePlain(ByVal file As String, ByVal w As Integer, ByVal h As Integer, ByVal c As Color)
        Using b As New Bitmap(w, h)
            Using g = Graphics.FromImage(b)
                g.Clear(c)
            End Using
            b.Save(file)
        End Using
    End Sub

    ''' <summary>Geometry Drawing with a filled triangle drawn into sublayer "0".</summary>
    Private Shared Function DrawingWithRegion() As FormVectorDrawing
        Dim f = Open(Function() New FormVectorDrawing(New ViewSettings(False, True)))
        ' Fill is turned on before drawing, so the polygon becomes a filled region.
        f.cbFill.Checked = True
        Dim v = f.thbView1
        ' The first press starts the polygon tool. Three clicks set the vertices, and the click
        ' with count 2 at the last vertex ends the polygon. The second press turns the tool off,
        ' so later clicks select.
        Press(v, thbViewButton.THBBTN_DRAWPOLY)
        For Each p In {New Point(40, 40), New Point(200, 40), New Point(120, 200)}
            Click(v, p)
        Next
        Click(v, New Point(120, 200), 2)
        Press(v, thbViewButton.THBBTN_DRAWPOLY)
        Return f
    End Function

    Private Shared Function Layer0(ByVal f As FormVectorDrawing) As THBLayer
        ' Casts the view's first layer to a vector and returns its sublayer "0", where the drawn
        ' geometries are stored.
        Return New THBCast().CastToTHBVector(f.thbView1.Layers.GetByIndex(0).InterfaceITHBObject).GetLayer("0")
    End Function

    <Fact>
    Public Sub Viewer_CaptureAndSaveAs_GiveTheViewsPicture()
        InTempDir(Sub(dir)
                   SavePlain(Path.Combine(dir, "red.png"), 80, 60, Color.Red)
                   Dim project = Path.Combine(dir, "red.thbvp")
                   ' The project holds one line that names red.png.
                   IO.File.WriteAllText(project, "picture;Red;red.png;0;0;80;60" & vbLf)
                   Dim f = Open(Function() New FormShow(project, ""))
                   Dim v = f.ThbView1, m = Main(v)
                   ' The button, and the popup entry of a right click: the viewer adds its entries without turning the menu on.
                   Dim capture = Sub(action As Action)
                                     Clipboard.Clear()
                                     action()
                                     Using pic = Image.FromStream(CType(Clipboard.GetData("PNG"), Stream)), copy As New Bitmap(pic)
                                         Assert.Equal(m.Size, copy.Size)
                                         Assert.Equal(Color.Red.ToArgb(), copy.GetPixel(m.Width \ 2, m.Height \ 2).ToArgb())
                                     End Using
                                 End Sub
                   capture(Sub() Press(v, thbViewButton.thbCapture))
                   ' A right-button up is sent through the protected OnMouseUp, which opens the
                   ' popup menu.
                   GetType(Control).GetMethod("OnMouseUp", Hidden).Invoke(v, {New MouseEventArgs(MouseButtons.Right, 1, 20, 20, 0)})
                   Assert.True(Menu(v).Visible)
                   capture(Sub() Menu(v).Items.OfType(Of ToolStripItem)().First(Function(i) i.Text = "Copy web picture").PerformClick())
                   Dim file = Path.Combine(dir, "view.png")
                   ' The hook answers the save dialog with view.png. The saved file must match the
                   ' captured picture.
                   Answer(file)
                   Press(v, thbViewButton.thbSaveAs)
                   Using s As New FileStream(file, FileMode.Open), saved As New Bitmap(s)
                       Assert.Equal(m.Size, saved.Size)
                       Assert.Equal(Color.Red.ToArgb(), saved.GetPixel(m.Width \ 2, m.Height \ 2).ToArgb())
                   End Using
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Drawing_Copy_DuplicatesTheSelectedRegionOffsetInLayer0()
        Ui.Run(Sub()
                   Dim f = DrawingWithRegion()
                   Dim v = f.thbView1
                   ' A click inside the triangle selects it. Any message raised by the click is
                   ' captured and ignored.
                   Ui.CaptureMessages(Sub() Click(v, New Point(120, 80)))
                   ' Beside the triangle's right corner, where its copy lies.
                   Assert.True(IsWhite(Shot(v).GetPixel(205, 52)))
                   Press(v, thbViewButton.THB_BTN_EDIT_COPY)
                   Assert.Equal(2, Layer0(f).Count)
                   Assert.False(IsWhite(Shot(v).GetPixel(205, 52)))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Drawing_InsertPicture_PutsThePictureAtTheNextClick()
        InTempDir(Sub(dir)
                   Dim file = Path.Combine(dir, "blue.png")
                   SavePlain(file, 30, 20, Color.Blue)
                   ' This file has a .png name but text content, so loading it fails with exactly
                   ' one message.
                   IO.File.WriteAllText(Path.Combine(dir, "text.png"), "no picture")
                   Dim f = Open(Function() New FormVectorDrawing(New ViewSettings(False, True)))
                   Dim v = f.thbView1
                   Answer(Path.Combine(dir, "text.png"))
                   Dim texts = Ui.CaptureMessages(Sub() Press(v, thbViewButton.THB_BTN_EDIT_INSERT_PICTURE))
                   Assert.Contains("Can't load", Assert.Single(texts))
                   Answer(file)
                   ' With a valid file, the tool waits for a click. The handler is attached after
                   ' the press, so only the placing click can set it.
                   Press(v, thbViewButton.THB_BTN_EDIT_INSERT_PICTURE)
                   Dim made As THBGeometry = Nothing
                   AddHandler v.EventNewGeometry, Sub(g) made = g
                   Click(v, New Point(100, 100))
                   Assert.NotNull(made)
                   ' A second click adds nothing: layer "0" still holds one geometry.
                   Click(v, New Point(200, 100))
                   Assert.Equal(1, Layer0(f).Count)
                   Dim pic = Shot(v)
                   ' The clicked point is covered by blue, while the point 20 px to its right is
                   ' not.
                   Assert.Equal(Color.Blue.ToArgb(), pic.GetPixel(100, 100).ToArgb())
                   Assert.True(IsWhite(pic.GetPixel(120, 100)))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Drawing_Distance_ShowsTheMeasuredLength_UntilCleared()
        Ui.Run(Sub()
                   Dim f = Open(Function() New FormVectorDrawing(New ViewSettings(False, True)))
                   Dim v = f.thbView1, m = Main(v)
                   Press(v, thbViewButton.THB_BTN_DISTANCE_TOOL)
                   Click(v, New Point(60, 100))
                   Click(v, New Point(160, 100))
                   ' The click with count 2 at the end point finishes the measure.
                   Click(v, New Point(160, 100), 2)
                   ' 100 px is divided by the zoom as a fraction. For example, a factor of 250
                   ' gives 40, shown as "40".
                   Dim length = (100 / (v.Zoom.Factor / 100)).ToString("0.##")
                   ' The label's inside: right of and above the measure's end.
                   Dim label = New Rectangle(163, 90, 16, 7)
                   ' Reads the label's pixels row by row. Mod and \ bind tighter than +, so index
                   ' i maps to x = X + i Mod W and y = Y + i \ W.
                   Dim inside As Func(Of Bitmap, Color()) = Function(b) Enumerable.Range(0, label.Width * label.Height).Select(
                                                                Function(i) b.GetPixel(label.X + i Mod label.Width, label.Y + i \ label.Width)).ToArray()
                   Dim measured = inside(Shot(v))
                   ' After "Clear all distances", the label's whole area must be white again.
                   Menu(v).Items.OfType(Of ToolStripItem)().First(Function(i) i.Text = "Clear all distances").PerformClick()
                   Assert.True(inside(Shot(v)).All(AddressOf IsWhite))
                   ' The same text, drawn as a text geometry in the view's command style where the label was.
                   Dim w = v.Cnv.ScreenPosToWorldPosSi(New THBUtilsFactory().CreateTHBSize(160 - m.X, 100 - m.Y))
                   ' Invariant culture keeps a dot as the decimal separator in any locale, and ";"
                   ' separates the two values.
                   Dim coords = New THBUtilsFactory().CreateTHBCoords3D1(String.Format(CultureInfo.InvariantCulture, "{0};{1}", w.CX, w.CY))
                   Dim vec As New THBVector()
                   vec.GetLayer("t").AddGeometry(New THBVectorFactory().CreateTHBTextGeometry3(coords, length, thbPosition.PICPOS_LD, 0, v.Styles.CommandsStyle, 0, "t"))
                   v.Layers.Add(vec.InterfaceITHBViewLayer)
                   ' The same text, placed at the end point in the commands style, must give
                   ' exactly the pixels the label had. This shows the label showed that text.
                   Assert.Equal(inside(Shot(v)), measured)
                   Assert.False(measured.All(AddressOf IsWhite))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>North America around Winnipeg, where roads show.</summary>
    Private Shared Function NorthAmerica() As FormVectorNorthAmerica
        Dim f = Open(Function() New FormVectorNorthAmerica(New ViewSettings(False, True)))
        ' Sets the world rectangle from -99 to -95 across and from 51 to 49 down. The factor is
        ' then set to 6000, which is 60 screen pixels per world unit.
        f.thbView1.Zoom.ToWorldRectangle(New THBUtilsFactory().CreateTHBRectd(-99, 51, -95, 49))
        f.thbView1.Zoom.Factor = 6000
        Return f
    End Function

    <Fact>
    Public Sub NorthAmerica_Navigation_DragPansTheView()
        Ui.Run(Sub()
                   Dim f = NorthAmerica()
                   Dim v = f.thbView1
                   Dim centre As Func(Of PointF) = Function() Center(v.WorldDisplayedPart)
                   Dim m = Main(v), a = New Point(m.X + m.Width \ 2, m.Y + m.Height \ 2), b = a + New Size(40, 30)
                   Dim before = centre()
                   ' Without navigation on, a drag must not move the view.
                   Drag(v, a, b)
                   Assert.Equal(before, centre())
                   Press(v, thbViewButton.thbViewButtonNavigation)
                   Drag(v, a, b)
                   ' With navigation on, a drag of 40 px right and 30 px down moves the centre
                   ' 40/60 units left and 30/60 units up in world terms. Here world y grows
                   ' upward, so the centre's Y increases.
                   Assert.Equal(before.X - 40 / 60.0, centre().X, 3)
                   Assert.Equal(before.Y + 30 / 60.0, centre().Y, 3)
                   ' A second press turns navigation off again, so the next drag leaves the centre
                   ' where it is.
                   Press(v, thbViewButton.thbViewButtonNavigation)
                   before = centre()
                   Drag(v, a, b)
                   Assert.Equal(before, centre())
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub NorthAmerica_LayersEntry_TogglesALayersVisibility()
        Ui.Run(Sub()
                   Dim f = NorthAmerica()
                   Dim v = f.thbView1
                   ' Counts the strongly blue pixels on every second row and column of the shot.
                   Dim blue As Func(Of Integer) = Function()
                                                      Dim b = Shot(v), n = 0
                                                      For x = 0 To b.Width - 1 Step 2
                                                          For y = 0 To b.Height - 1 Step 2
                                                              Dim c = b.GetPixel(x, y)
                                                              If c.B > 200 AndAlso c.R < 80 AndAlso c.G < 80 Then n += 1
                                                          Next
                                                      Next
                                                      Return n
                                                  End Function
                   Dim layers As Func(Of ToolStripMenuItem) = Function() Menu(v).Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Layers")
                   ' The popup menu must hold exactly two separators.
                   Assert.Equal(2, Menu(v).Items.OfType(Of ToolStripSeparator)().Count())
                   Dim entries = layers().DropDownItems.OfType(Of ToolStripMenuItem)().ToArray()
                   ' The entries follow the layer order, so entry 0 is the view's layer 0.
                   Assert.Equal({"Roads", "Railroad", "Political", "Populated Places", "Populated Places Label"}, entries.Select(Function(i) i.Text).ToArray())
                   Assert.True(entries.All(Function(i) i.Checked))
                   Assert.True(blue() > 10)
                   ' Hiding layer 0 removes every blue pixel counted, so the blue comes from that
                   ' layer.
                   entries(0).PerformClick()
                   Assert.False(v.Layers.GetByIndex(0).Visible)
                   Assert.Equal(0, blue())
                   Assert.False(CType(layers().DropDownItems(0), ToolStripMenuItem).Checked)
                   ' The entry is looked up again through the menu before it is checked and
                   ' clicked. Clicking it once more shows the layer, and the blue comes back.
                   CType(layers().DropDownItems(0), ToolStripMenuItem).PerformClick()
                   Assert.True(blue() > 10)
                   f.Close()
               End Sub)
    End Sub

End Class
