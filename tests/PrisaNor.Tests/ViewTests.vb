Imports System.Linq
Imports PrisaNor
Imports THB

''' <summary>The view control through Scrolling/Zooming, Position, Background, Geometry Viewing, the viewer and Effects.</summary>
Public Class ViewTests

    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Private Shared Function Shot(ByVal v As THBView) As Bitmap
        Dim b As New Bitmap(v.Width, v.Height)
        v.DrawToBitmap(b, New Rectangle(0, 0, v.Width, v.Height))
        Return b
    End Function

    Private Shared Function Main(ByVal v As THBView) As Rectangle
        Return v.GetType().GetProperty("MainRect", Hidden).GetValue(v)
    End Function

    Private Shared Sub Mouse(ByVal v As THBView, ByVal name As String, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod(name, Hidden).Invoke(v, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    Private Shared Sub Drag(ByVal v As THBView, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Mouse(v, "OnMouseDown", x1, y1)
        Mouse(v, "OnMouseMove", x2, y2)
        Mouse(v, "OnMouseUp", x2, y2)
    End Sub

    ''' <summary>The box of the main panel's pixels that are not white (where a picture lies on a white panel).</summary>
    Private Shared Function PictureBox(ByVal v As THBView) As Rectangle
        Dim b = Shot(v), m = Main(v)
        Dim l = Integer.MaxValue, t = Integer.MaxValue, r = -1, bo = -1
        For y = m.Top To m.Bottom - 1
            For x = m.Left To m.Right - 1
                Dim c = b.GetPixel(x, y)
                If c.R < 252 OrElse c.G < 252 OrElse c.B < 252 Then
                    l = Math.Min(l, x) : t = Math.Min(t, y) : r = Math.Max(r, x) : bo = Math.Max(bo, y)
                End If
            Next
        Next
        Return Rectangle.FromLTRB(l, t, r + 1, bo + 1)
    End Function

    Private Shared Function Center(ByVal p As THBRectd) As PointF
        Return New PointF(CSng((p.Left + p.Right) / 2), CSng((p.Top + p.Bottom) / 2))
    End Function

    Private Shared Function OpenScroll() As FormScroll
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
                   f.butZoomPlus.PerformClick()
                   Assert.Equal("110%", f.tbZoomFactor.Text)
                   f.butZoomMinus.PerformClick()
                   Assert.Equal("100%", f.tbZoomFactor.Text)
                   f.butZoomFit.PerformClick()
                   ' The 800x600 picture fits whole, touching two sides.
                   Dim m = Main(f.thbView1)
                   Assert.Equal(Math.Min(m.Width / 800.0, m.Height / 600.0) * 100, z.Factor, 6)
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
                   GetType(ScrollBar).GetMethod("OnScroll", Hidden).Invoke(f.scrollZoom, {New ScrollEventArgs(ScrollEventType.ThumbPosition, 400)})
                   Assert.Equal("400%", f.tbZoomFactor.Text)
                   ' At 400% a screen pixel is a quarter of a world unit.
                   p = f.thbView1.WorldDisplayedPart
                   Assert.Equal(Main(f.thbView1).Width / 4.0, p.Right - p.Left, 6)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Scroll_BadZoomText_RestoresTheFactorInEffect()
        Ui.Run(Sub()
                   Dim f = OpenScroll()
                   For Each bad In {"abc", "-5", "0"}
                       f.tbZoomFactor.Text = bad
                       f.butZoomSet.PerformClick()
                       Assert.Equal("100%", f.tbZoomFactor.Text)
                   Next
                   Assert.Equal(100.0, f.thbView1.Zoom.Factor)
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
                   Dim x0 = m.Width \ 2, y0 = m.Height \ 2
                   f.butStartZoomPlus.PerformClick()
                   ' A click zooms in twice as far on the clicked point.
                   Dim w = v.Cnv.ScreenPosToWorldPosSi(New THBUtilsFactory().CreateTHBSize(x0 + 20, y0))
                   Drag(v, x0 + 20, y0, x0 + 20, y0)
                   Assert.Equal(200.0, v.Zoom.Factor)
                   Assert.Equal(New PointF(CSng(w.CX), CSng(w.CY)), Center(v.WorldDisplayedPart))
                   f.butStartZoomMinus.PerformClick()
                   Drag(v, x0, y0, x0, y0)
                   Assert.Equal(100.0, v.Zoom.Factor)
                   f.butZoomPan.PerformClick()
                   Dim before = Center(v.WorldDisplayedPart)
                   ' Dragging the picture 40 px left and 30 px up shows the part 40/30 world units further on.
                   Drag(v, x0, y0, x0 - 40, y0 - 30)
                   Dim after = Center(v.WorldDisplayedPart)
                   Assert.Equal(before.X + 40, after.X, 3)
                   Assert.Equal(before.Y + 30, after.Y, 3)
                   f.butZoomWindow.PerformClick()
                   Dim p0 = v.WorldDisplayedPart
                   ' A 100x50 px window from the panel's left top is shown whole, as wide as the panel.
                   Drag(v, 0, 0, 100, 50)
                   Assert.Equal(Main(v).Width, v.Zoom.Factor, 6)
                   Dim p = v.WorldDisplayedPart
                   Assert.Equal(p0.Left, p.Left, 6)
                   Assert.True(p.Top <= p0.Top AndAlso p.Bottom >= p0.Top + 50)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Scroll_ViewZoomButtons_Zoom()
        Ui.Run(Sub()
                   Dim f = OpenScroll()
                   Dim v = f.thbView1
                   Dim press = Sub(b As thbViewButton) v.Controls.OfType(Of Button)().First(Function(c) b.Equals(c.Tag)).PerformClick()
                   press(thbViewButton.THBBTN_ZOOMIN)
                   Assert.Equal(125.0, v.Zoom.Factor, 6)
                   press(thbViewButton.THBBTN_ZOOMOUT)
                   Assert.Equal(100.0, v.Zoom.Factor, 6)
                   press(thbViewButton.THBBTN_ZOOMFIT)
                   Dim p = v.WorldDisplayedPart
                   Assert.Equal({0.0, 0.0, 800.0, 600.0}, {p.Left, p.Top, p.Right, p.Bottom})
                   press(thbViewButton.THBBTN_ZOOMACTUAL)
                   Assert.Equal(100.0, v.Zoom.Factor)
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
                   Dim buttons = {f.rbLU, f.rbCU, f.rbRU, f.rbLC, f.rbCC, f.rbRC, f.rbLD, f.rbCD, f.rbRD}
                   For i = 0 To 8
                       buttons(i).Checked = True
                       Ui.Pump(20)
                       Dim box = PictureBox(v)
                       ' The 320x200 picture at 100%: left, middle or right; top, middle or bottom.
                       Assert.InRange(box.Width, 320, 321)
                       Assert.InRange(box.Height, 200, 201)
                       Assert.InRange(box.Left, m.Left + (m.Width - 320) * (i Mod 3) \ 2 - 1, m.Left + (m.Width - 320) * (i Mod 3) \ 2 + 1)
                       Assert.InRange(box.Top, m.Top + (m.Height - 200) * (i \ 3) \ 2 - 1, m.Top + (m.Height - 200) * (i \ 3) \ 2 + 1)
                   Next
                   ' Zoomed in, the picture is larger than the view: with scrolling, bars take room from the panel.
                   f.rbLU.Checked = True
                   v.Zoom.Factor = 300
                   Assert.True(Main(v).Width < m.Width AndAlso Main(v).Height < m.Height)
                   Dim corner = New Point(m.Right - 2, m.Bottom - 2)
                   Assert.Equal(SystemColors.Control.ToArgb(), Shot(v).GetPixel(corner.X, corner.Y).ToArgb())
                   f.cbScrolling.Checked = False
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
                   Using s As New IO.FileStream(Utils.GetPictureDir().Replace("\", "/") & "THBLogo.gif", IO.FileMode.Open), b As New Bitmap(s)
                       logo = b.GetPixel(b.Width \ 2, b.Height \ 2)
                   End Using
                   Using s As New IO.FileStream(Utils.GetPictureDir().Replace("\", "/") & "2.gif", IO.FileMode.Open), b As New Bitmap(s)
                       pic = b.GetPixel(b.Width \ 2, b.Height \ 2)
                   End Using
                   Dim views = {f.thbView1, f.thbView2, f.thbView3, f.thbView4}
                   Dim shots = views.Select(Function(v) Shot(v)).ToArray()
                   Dim mains = views.Select(Function(v) Main(v)).ToArray()
                   Dim mid = Function(i As Integer) shots(i).GetPixel(mains(i).X + mains(i).Width \ 2, mains(i).Y + mains(i).Height \ 2).ToArgb()
                   ' 1: the logo in the middle of a white panel; 2: the larger picture, not stretched, covers the panel.
                   Assert.Equal(logo.ToArgb(), mid(0))
                   Assert.Equal(Color.White.ToArgb(), shots(0).GetPixel(mains(0).X + 1, mains(0).Y + 1).ToArgb())
                   Assert.Equal(pic.ToArgb(), mid(1))
                   Assert.Equal(pic.ToArgb(), shots(1).GetPixel(mains(1).X + 1, mains(1).Y + 1).ToArgb())
                   ' 3: stretched as far as its aspect lets it, the picture touches two sides of the panel.
                   Dim box = PictureBox(f.thbView3)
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
                   Mouse(v, "OnMouseMove", m.X + sx, m.Y + sy)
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
    Public Sub Effects_ProgressBar_ShowsTheDonePart()
        Ui.Run(Sub()
                   Dim f As New FormEffects(New ViewSettings(False, True))
                   f.Show()
                   Ui.Pump()
                   Dim v = f.thbView1
                   Dim m = Main(v)
                   Dim row = m.Bottom - 9
                   Dim before = Shot(v).GetPixel(m.X + 50, row)
                   Utils.DoProgressOpen(v)
                   Utils.DoProgress(v, 0.5)
                   ' The 200 px bar over the panel's bottom is half filled.
                   Dim b = Shot(v)
                   Assert.NotEqual(b.GetPixel(m.X + 50, row), b.GetPixel(m.X + 150, row))
                   Assert.Equal(b.GetPixel(m.X + 150, row), b.GetPixel(m.X + 190, row))
                   Assert.NotEqual(before, b.GetPixel(m.X + 50, row))
                   Utils.DoProgressClose(v)
                   Assert.Equal(before, Shot(v).GetPixel(m.X + 50, row))
                   f.Close()
               End Sub)
    End Sub

End Class
