Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports PrisaNor
Imports THB

''' <summary>The view's buttons and popup entries the dialogs add: capture, save as, copy, picture, distance, navigation, layers.</summary>
Public Class ButtonTests

    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Private Shared Function Shot(ByVal v As THBView) As Bitmap
        Dim b As New Bitmap(v.Width, v.Height)
        Using g = Graphics.FromImage(b)
            GetType(Control).GetMethod("OnPaint", Hidden).Invoke(v, {New PaintEventArgs(g, v.ClientRectangle)})
        End Using
        Return b
    End Function

    Private Shared Function Main(ByVal v As THBView) As Rectangle
        Return v.GetType().GetProperty("MainRect", Hidden).GetValue(v)
    End Function

    Private Shared Function Menu(ByVal v As THBView) As ContextMenuStrip
        Return v.PopupMenu.GetType().GetProperty("Menu", Hidden).GetValue(v.PopupMenu)
    End Function

    Private Shared Sub Mouse(ByVal v As THBView, ByVal name As String, ByVal p As Point, Optional ByVal clicks As Integer = 1)
        GetType(Control).GetMethod(name, Hidden).Invoke(v, {New MouseEventArgs(MouseButtons.Left, clicks, p.X, p.Y, 0)})
    End Sub

    Private Shared Sub Click(ByVal v As THBView, ByVal p As Point, Optional ByVal clicks As Integer = 1)
        Mouse(v, "OnMouseDown", p, clicks)
        Mouse(v, "OnMouseUp", p, clicks)
        Ui.Pump(20)
    End Sub

    Private Shared Sub Drag(ByVal v As THBView, ByVal a As Point, ByVal b As Point)
        Mouse(v, "OnMouseDown", a)
        Mouse(v, "OnMouseMove", b)
        Mouse(v, "OnMouseUp", b)
    End Sub

    Private Shared Sub Press(ByVal v As THBView, ByVal button As thbViewButton)
        v.Controls.OfType(Of Button)().First(Function(b) button.Equals(b.Tag)).PerformClick()
    End Sub

    Private Shared Function IsWhite(ByVal c As Color) As Boolean
        Return c.R > 245 AndAlso c.G > 245 AndAlso c.B > 245
    End Function

    ''' <summary>The view's file dialogs answer OK with this file (Nothing: they show again).</summary>
    Private Shared Sub Answer(ByVal file As String)
        Dim hook = GetType(THBView).GetField("AnswerFileDialog", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        hook.SetValue(Nothing, If(file Is Nothing, Nothing, New Func(Of FileDialog, DialogResult)(Function(d)
                                                                                                    d.FileName = file
                                                                                                    Return DialogResult.OK
                                                                                                End Function)))
    End Sub

    Private Shared Function Open(Of T As Form)(ByVal make As Func(Of T)) As T
        Dim f As T = Nothing
        Assert.Empty(Ui.CaptureMessages(Sub() f = make()))
        f.Show()
        Ui.Pump()
        Return f
    End Function

    Private Shared Function TempDir() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    ''' <summary>Geometry Drawing with a filled triangle drawn into sublayer "0".</summary>
    Private Shared Function DrawingWithRegion() As FormVectorDrawing
        Dim f = Open(Function() New FormVectorDrawing(New ViewSettings(False, True)))
        f.cbFill.Checked = True
        Dim v = f.thbView1
        Press(v, thbViewButton.THB_BTN_EDIT_REGION)
        For Each p In {New Point(40, 40), New Point(200, 40), New Point(120, 200)}
            Click(v, p)
        Next
        Click(v, New Point(120, 200), 2)
        Press(v, thbViewButton.THB_BTN_EDIT_REGION)
        Return f
    End Function

    Private Shared Function Layer0(ByVal f As FormVectorDrawing) As THBLayer
        Return New THBCast().CastToTHBVector(f.thbView1.Layers.GetByIndex(0).InterfaceITHBObject).GetLayer("0")
    End Function

    <Fact>
    Public Sub Viewer_CaptureAndSaveAs_GiveTheViewsPicture()
        Dim dir = TempDir()
        Try
            Ui.Run(Sub()
                       Using b As New Bitmap(80, 60)
                           Using g = Graphics.FromImage(b)
                               g.Clear(Color.Red)
                           End Using
                           b.Save(Path.Combine(dir, "red.png"))
                       End Using
                       Dim project = Path.Combine(dir, "red.thbvp")
                       IO.File.WriteAllText(project, "picture;Red;red.png;0;0;80;60" & vbLf)
                       Dim f = Open(Function() New FormShow(project, ""))
                       Dim v = f.ThbView1, m = Main(v)
                       Clipboard.Clear()
                       Press(v, thbViewButton.thbCapture)
                       Using pic = Image.FromStream(CType(Clipboard.GetData("PNG"), Stream)), copy As New Bitmap(pic)
                           Assert.Equal(m.Size, copy.Size)
                           Assert.Equal(Color.Red.ToArgb(), copy.GetPixel(m.Width \ 2, m.Height \ 2).ToArgb())
                       End Using
                       Dim file = Path.Combine(dir, "view.png")
                       Answer(file)
                       Press(v, thbViewButton.thbSaveAs)
                       Using s As New FileStream(file, FileMode.Open), saved As New Bitmap(s)
                           Assert.Equal(m.Size, saved.Size)
                           Assert.Equal(Color.Red.ToArgb(), saved.GetPixel(m.Width \ 2, m.Height \ 2).ToArgb())
                       End Using
                       f.Close()
                   End Sub)
        Finally
            Answer(Nothing)
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub Drawing_Copy_DuplicatesTheSelectedRegionOffsetInLayer0()
        Ui.Run(Sub()
                   Dim f = DrawingWithRegion()
                   Dim v = f.thbView1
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
        Dim dir = TempDir()
        Try
            Ui.Run(Sub()
                       Dim file = Path.Combine(dir, "blue.png")
                       Using b As New Bitmap(30, 20)
                           Using g = Graphics.FromImage(b)
                               g.Clear(Color.Blue)
                           End Using
                           b.Save(file)
                       End Using
                       IO.File.WriteAllText(Path.Combine(dir, "text.png"), "no picture")
                       Dim f = Open(Function() New FormVectorDrawing(New ViewSettings(False, True)))
                       Dim v = f.thbView1
                       Answer(Path.Combine(dir, "text.png"))
                       Dim texts = Ui.CaptureMessages(Sub() Press(v, thbViewButton.THB_BTN_EDIT_INSERT_PICTURE))
                       Assert.Contains("Can't load", Assert.Single(texts))
                       Answer(file)
                       Press(v, thbViewButton.THB_BTN_EDIT_INSERT_PICTURE)
                       Dim made As THBGeometry = Nothing
                       AddHandler v.EventNewGeometry, Sub(g) made = g
                       Click(v, New Point(100, 100))
                       Assert.NotNull(made)
                       Click(v, New Point(200, 100))
                       Assert.Equal(1, Layer0(f).Count)
                       Dim pic = Shot(v)
                       Assert.Equal(Color.Blue.ToArgb(), pic.GetPixel(100, 100).ToArgb())
                       Assert.True(IsWhite(pic.GetPixel(120, 100)))
                       f.Close()
                   End Sub)
        Finally
            Answer(Nothing)
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub Drawing_Distance_ShowsTheMeasuredLength_UntilCleared()
        Ui.Run(Sub()
                   Dim f = Open(Function() New FormVectorDrawing(New ViewSettings(False, True)))
                   Dim v = f.thbView1, m = Main(v)
                   Press(v, thbViewButton.THB_BTN_DISTANCE_TOOL)
                   Click(v, New Point(60, 100))
                   Click(v, New Point(160, 100))
                   Click(v, New Point(160, 100), 2)
                   Dim length = (100 / (v.Zoom.Factor / 100)).ToString("0.##")
                   ' The label's inside: right of and above the measure's end.
                   Dim label = New Rectangle(163, 90, 16, 7)
                   Dim inside As Func(Of Bitmap, Color()) = Function(b) Enumerable.Range(0, label.Width * label.Height).Select(
                                                                Function(i) b.GetPixel(label.X + i Mod label.Width, label.Y + i \ label.Width)).ToArray()
                   Dim measured = inside(Shot(v))
                   Menu(v).Items.OfType(Of ToolStripItem)().First(Function(i) i.Text = "Clear all distances").PerformClick()
                   Assert.True(inside(Shot(v)).All(AddressOf IsWhite))
                   ' The same text, drawn as a text geometry in the view's command style where the label was.
                   Dim w = v.Cnv.ScreenPosToWorldPosSi(New THBUtilsFactory().CreateTHBSize(160 - m.X, 100 - m.Y))
                   Dim coords = New THBUtilsFactory().CreateTHBCoords3D1(String.Format(CultureInfo.InvariantCulture, "{0};{1}", w.CX, w.CY))
                   Dim vec As New THBVector()
                   vec.GetLayer("t").AddGeometry(New THBVectorFactory().CreateTHBTextGeometry3(coords, length, thbPosition.PICPOS_LD, 0, v.Styles.CommandsStyle, 0, "t"))
                   v.Layers.Add(vec.InterfaceITHBViewLayer)
                   Assert.Equal(inside(Shot(v)), measured)
                   Assert.False(measured.All(AddressOf IsWhite))
                   f.Close()
               End Sub)
    End Sub

    ''' <summary>North America around Winnipeg, where roads show.</summary>
    Private Shared Function NorthAmerica() As FormVectorNorthAmerica
        Dim f = Open(Function() New FormVectorNorthAmerica(New ViewSettings(False, True)))
        f.thbView1.Zoom.ToWorldRectangle(New THBUtilsFactory().CreateTHBRectd(-99, 51, -95, 49))
        f.thbView1.Zoom.Factor = 6000
        Return f
    End Function

    <Fact>
    Public Sub NorthAmerica_Navigation_DragPansTheView()
        Ui.Run(Sub()
                   Dim f = NorthAmerica()
                   Dim v = f.thbView1
                   Dim center As Func(Of PointF) = Function()
                                                       Dim p = v.WorldDisplayedPart
                                                       Return New PointF(CSng((p.Left + p.Right) / 2), CSng((p.Top + p.Bottom) / 2))
                                                   End Function
                   Dim m = Main(v), a = New Point(m.X + m.Width \ 2, m.Y + m.Height \ 2), b = a + New Size(40, 30)
                   Dim before = center()
                   Drag(v, a, b)
                   Assert.Equal(before, center())
                   Press(v, thbViewButton.thbViewButtonNavigation)
                   Drag(v, a, b)
                   Assert.Equal(before.X - 40 / 60.0, center().X, 3)
                   Assert.Equal(before.Y + 30 / 60.0, center().Y, 3)
                   Press(v, thbViewButton.thbViewButtonNavigation)
                   before = center()
                   Drag(v, a, b)
                   Assert.Equal(before, center())
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub NorthAmerica_LayersEntry_TogglesALayersVisibility()
        Ui.Run(Sub()
                   Dim f = NorthAmerica()
                   Dim v = f.thbView1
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
                   Assert.Equal(2, Menu(v).Items.OfType(Of ToolStripSeparator)().Count())
                   Dim entries = layers().DropDownItems.OfType(Of ToolStripMenuItem)().ToArray()
                   Assert.Equal({"Roads", "Railroad", "Political", "Populated Places", "Populated Places Label"}, entries.Select(Function(i) i.Text).ToArray())
                   Assert.True(entries.All(Function(i) i.Checked))
                   Assert.True(blue() > 10)
                   entries(0).PerformClick()
                   Assert.False(v.Layers.GetByIndex(0).Visible)
                   Assert.Equal(0, blue())
                   Assert.False(CType(layers().DropDownItems(0), ToolStripMenuItem).Checked)
                   CType(layers().DropDownItems(0), ToolStripMenuItem).PerformClick()
                   Assert.True(blue() > 10)
                   f.Close()
               End Sub)
    End Sub

End Class
