Imports System.IO
Imports System.Linq
Imports PrisaNor
Imports THB

''' <summary>The vector dialogs: Geometry Viewing, Geometry Drawing, North America, and the drawing tools of the Simple Browser.</summary>
Public Class VectorTests

    ''' <summary>
    ''' These flags let the tests read non-public instance members of the view and the forms by
    ''' reflection.
    ''' </summary>
    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>Where a world point lies in the view's client area.</summary>
    Private Shared Function At(ByVal v As THBView, ByVal x As Double, ByVal y As Double) As Point
        ' Transform and MainRect are non-public, so they are read by reflection. A renamed
        ' property makes GetProperty return Nothing, and the call then throws.
        Dim t As ViewTransform = v.GetType().GetProperty("Transform", Hidden).GetValue(v)
        Dim m As Rectangle = v.GetType().GetProperty("MainRect", Hidden).GetValue(v)
        Dim p = t.ToScreen(x, y)
        ' ToScreen's result is shifted by MainRect's corner to give client coordinates. CInt
        ' rounds to the nearest whole number, half to even, so a point can land one pixel from a
        ' truncated position.
        Return New Point(CInt(p.X) + m.X, CInt(p.Y) + m.Y)
    End Function

    Private Shared Function Items(ByVal list As CheckedListBox) As String()
        ' Each item is compared as its ToString text, flags included, as the list displays it.
        Return list.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    ''' <summary>How many pixels (every second one) of the view's picture pass the test.</summary>
    Private Shared Function Count(ByVal v As THBView, ByVal test As Func(Of Color, Boolean)) As Integer
        ' Shot paints through OnPaint into a new bitmap, so the count reflects the current state
        ' even if the window is covered.
        Dim b = Shot(v), n = 0
        ' Every second column and row is sampled; callers compare only against thresholds, so a
        ' quarter of the pixels is enough.
        For x = 0 To b.Width - 1 Step 2
            For y = 0 To b.Height - 1 Step 2
                If test(b.GetPixel(x, y)) Then n += 1
            Next
        Next
        Return n
    End Function

    ''' <summary>Geometry Drawing with Fill ticked and a triangle drawn with the region tool.</summary>
    Private Shared Function DrawingWithTriangle(Optional ByVal url As String = "") As FormVectorDrawing
        ' Open asserts that creating the form shows no message box, then shows and pumps it.
        Dim f = Open(Function() New FormVectorDrawing(New ViewSettings(False, True)))
        ' Fill is ticked before drawing, so the new region gets the filled style that a later test
        ' compares with styFilled_.
        f.cbFill.Checked = True
        f.tbRegionUrl.Text = url
        ' Three single clicks place the corners (40,40), (200,40) and (120,200). The double click
        ' on the last corner closes the polygon.
        Press(f.thbView1, thbViewButton.THBBTN_DRAWPOLY)
        For Each p In {New Point(40, 40), New Point(200, 40), New Point(120, 200)}
            Click(f.thbView1, p)
        Next
        Click(f.thbView1, New Point(120, 200), 2)
        ' A second press of the same tool button ends region drawing, so later clicks select
        ' shapes instead of adding corners.
        Press(f.thbView1, thbViewButton.THBBTN_DRAWPOLY)
        Return f
    End Function

    <Fact>
    Public Sub Viewing_ListsTheLayers_NamesAClickedState_AndHidesAnUntickedLayer()
        Ui.Run(Sub()
                   Dim f = Open(Function() New FormVectorViewing(New ViewSettings(False, True)))
                   ' Each layer row is followed by an indented row with a count in brackets: 49
                   ' for States and 48 for Labels.
                   Assert.Equal({"Layer0 VL", "Vector VL", " States (49)VL", " Labels (48)VL"}, Items(f.lbLayers))
                   ' Inside Texas, away from its label.
                   Dim p = At(f.thbView1, 600, -700)
                   ' One click on the state raises exactly one message, which names the state.
                   Assert.Equal({"Texas clicked!"}, Ui.CaptureMessages(Sub() Click(f.thbView1, p)).ToArray())
                   Assert.False(IsWhite(Shot(f.thbView1).GetPixel(p.X, p.Y)))
                   ' Row 2 is the States row. Unticking it must clear the state's fill at p and
                   ' stop the click message.
                   f.lbLayers.SetItemChecked(2, False)
                   Ui.Pump()
                   Assert.True(IsWhite(Shot(f.thbView1).GetPixel(p.X, p.Y)))
                   Assert.Empty(Ui.CaptureMessages(Sub() Click(f.thbView1, p)))
                   ' A hidden layer is listed unticked; a name that begins a longer one listed before it keeps its own tick.
                   Dim v = f.thbView1
                   v.Layers.GetByIndex(0).Name = "Vector Background"
                   v.Layers.GetByIndex(0).Visible = False
                   ' The form's non-public CLayers is fetched by reflection and UpdateLayers is
                   ' called on it, so the list is rebuilt from the renamed, hidden layer.
                   CType(GetType(FormVectorViewing).GetField("layers", Hidden).GetValue(f), CLayers).UpdateLayers()
                   Assert.Equal({"Vector Background  L", "Vector VL"}, Items(f.lbLayers).Take(2).ToArray())
                   Assert.False(f.lbLayers.GetItemChecked(0))
                   ' Ticking and then unticking row 0 must touch only layer 0. The checks below
                   ' show that layer 1, "Vector", stays visible even though its name begins the
                   ' longer one.
                   f.lbLayers.SetItemChecked(0, True)
                   f.lbLayers.SetItemChecked(0, False)
                   Assert.False(v.Layers.GetByIndex(0).Visible)
                   Assert.True(v.Layers.GetByIndex(1).Visible)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Viewing_HoverHighlightsTheStateUnderTheMouse_BeforeANeighbourWithinTheTolerance()
        Ui.Run(Sub()
                   Dim f = Open(Function() New FormVectorViewing(New ViewSettings(False, True)))
                   Dim v = f.thbView1
                   ' The highlight style's wide opaque outline.
                   Dim gold As Func(Of Point, Boolean) = Function(p)
                                                             Dim c = Shot(v).GetPixel(p.X, p.Y)
                                                             ' Only the highlight's outline falls inside this
                                                             ' narrow band of red and green with almost no blue.
                                                             Return c.R > 170 AndAlso c.R < 200 AndAlso c.G > 125 AndAlso c.G < 150 AndAlso c.B < 30
                                                         End Function
                   ' Just inside Nevada's eastern border, and inside California's western one.
                   Dim nevada = At(v, 231.5, -330.5) - New Size(3, 0), california = At(v, 24, -288) + New Size(3, 0)
                   ' Out at sea first, wherever the pointer was.
                   Mouse(v, "OnMouseMove", At(v, 1250, -750), 0, MouseButtons.None)
                   Assert.False(gold(nevada))
                   ' Inside Nevada, a few pixels from California's outline.
                   Mouse(v, "OnMouseMove", At(v, 151.5, -381.9), 0, MouseButtons.None)
                   ' Nevada, which holds the pointer, is highlighted, while California, within
                   ' tolerance but not under the pointer, is not. The containing shape wins over a
                   ' near neighbour.
                   Assert.True(gold(nevada))
                   Assert.False(gold(california))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Viewing_InfoTool_NamesTheShapeUnderTheMouse()
        Ui.Run(Sub()
                   Dim f = Open(Function() New FormVectorViewing(New ViewSettings(False, True)))
                   ' With the info tool pressed, a click reports the shape's layer, kind, index
                   ' and name instead of the state's own message.
                   Press(f.thbView1, thbViewButton.thbViewButtonVectorInfo)
                   Dim texts = Ui.CaptureMessages(Sub() Click(f.thbView1, At(f.thbView1, 600, -700)))
                   Assert.Equal({"Layer 'States': polygon 40 'Texas'"}, texts.ToArray())
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Drawing_RegionTool_AddsAFilledRegionWithItsUrlToLayer0()
        Ui.Run(Sub()
                   Dim f = DrawingWithTriangle("http://example.com/map")
                   Dim v = f.thbView1
                   ' The view's layer 0 holds the vector object; THBCast turns its interface into
                   ' a THBVector so the sublayers can be inspected.
                   Dim vec = New THBCast().CastToTHBVector(v.Layers.GetByIndex(0).InterfaceITHBObject)
                   ' The region tool puts the triangle as the only shape in the one sublayer,
                   ' named "0".
                   Assert.Equal(1, vec.Layers.Size)
                   Assert.Equal("0", vec.Layers.GetAtIndex(0).Name)
                   Assert.Equal(1, vec.Layers.GetAtIndex(0).Count)
                   ' The hatch: black lines over the olive fill.
                   Dim inside = New Point(120, 80)
                   Dim pic = Shot(v)
                   ' Twenty pixels along one row inside the triangle are enough to cross both a
                   ' hatch line and the fill between lines.
                   Dim colours = Enumerable.Range(0, 20).Select(Function(i) pic.GetPixel(inside.X + i, inside.Y)).ToList()
                   Assert.Contains(colours, Function(c) c.R < 40 AndAlso c.G < 40 AndAlso c.B < 40)
                   Assert.Contains(colours, Function(c) c.R > 80 AndAlso c.G > 80 AndAlso c.B < 40)
                   Dim clicked As THBRegion = Nothing
                   ' Only the click below sets clicked, and the expected message is built from
                   ' that region's geometry id.
                   AddHandler v.EventRegionClick, Sub(r) clicked = r
                   Dim texts = Ui.CaptureMessages(Sub() Click(v, inside))
                   Assert.Equal({"Region '" & clicked.Geometry.Id & "' clicked!"}, texts.ToArray())
                   Assert.Equal("http://example.com/map", clicked.HyperlinkURL)
                   ' Assert.Same requires the region's style to be the form's styFilled_ object
                   ' itself, not an equal copy.
                   Assert.Same(f.GetType().GetField("styFilled_", Hidden).GetValue(f), clicked.Geometry.Style)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Drawing_VertexToolMovesACorner_AndDeleteRemovesTheSelectedRegion()
        Ui.Run(Sub()
                   Dim f = DrawingWithTriangle()
                   Dim v = f.thbView1
                   ' (150,240) lies below the lowest corner (120,200), so it starts outside the
                   ' triangle.
                   Assert.True(IsWhite(Shot(v).GetPixel(150, 240)))
                   Press(v, thbViewButton.THB_BTN_EDIT_VERTEX)
                   ' Pressing at (122,198), about two pixels from the corner (120,200), grabs that
                   ' vertex, and the drag moves it to (150,260).
                   Mouse(v, "OnMouseDown", New Point(122, 198))
                   Mouse(v, "OnMouseMove", New Point(150, 260))
                   Mouse(v, "OnMouseUp", New Point(150, 260))
                   Press(v, thbViewButton.THB_BTN_EDIT_VERTEX)
                   ' After the move, at y 240 the edge from (40,40) to (150,260) is at x 140 and
                   ' the edge from (200,40) to (150,260) is at x 154.5. So x 148 now lies inside
                   ' the fill.
                   Assert.False(IsWhite(Shot(v).GetPixel(148, 240)))
                   Dim vec = New THBCast().CastToTHBVector(v.Layers.GetByIndex(0).InterfaceITHBObject)
                   ' A click inside selects the region; its message box is closed and its text
                   ' ignored.
                   Ui.CaptureMessages(Sub() Click(v, New Point(120, 80)))
                   Press(v, thbViewButton.THB_BTN_EDIT_DELETE)
                   ' Delete removes the selected region from sublayer "0" and clears its fill at
                   ' the click point.
                   Assert.Equal(0, vec.GetLayer("0").Count)
                   Assert.True(IsWhite(Shot(v).GetPixel(120, 80)))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Drawing_PointTool_DrawsTheMarkerPictureWhenTicked()
        Ui.Run(Sub()
                   Dim f = Open(Function() New FormVectorDrawing(New ViewSettings(False, True)))
                   ' With the box ticked, a point is drawn with the marker picture, so the pixel
                   ' under the click takes the picture's colour.
                   f.cbUseMarkerImage.Checked = True
                   Press(f.thbView1, thbViewButton.THBBTN_DRAWPOINT)
                   Click(f.thbView1, New Point(100, 100))
                   ' 18.jpg is plain orange.
                   Dim c = Shot(f.thbView1).GetPixel(100, 100)
                   ' c.ToString() is the assertion message, so a failure shows the actual colour.
                   Assert.True(c.R > 200 AndAlso c.G > 120 AndAlso c.G < 200 AndAlso c.B < 60, c.ToString())
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Browser_RectangleAndLineTools_HandTheShapeToTheForm()
        Ui.Run(Sub()
                   Dim f = Open(Function() New FormBrowser(New ViewSettings(False, True)))
                   Press(f.thbView1, thbViewButton.THBBTN_DRAWRECT)
                   Dim texts = Ui.CaptureMessages(Sub()
                                                      ' Down at (50,80) and up at (120,140) make one 70 x
                                                      ' 60 rectangle drag. The form answers it with a
                                                      ' single message.
                                                      Mouse(f.thbView1, "OnMouseDown", New Point(50, 80))
                                                      Mouse(f.thbView1, "OnMouseUp", New Point(120, 140))
                                                      Ui.Pump(20)
                                                  End Sub)
                   Assert.Equal({"For annotation please run the 'Geometry Drawing' form!"}, texts.ToArray())
                   ' A line is one segment: its second click hands it over.
                   Press(f.thbView1, thbViewButton.THBBTN_DRAWLINE)
                   Assert.Empty(Ui.CaptureMessages(Sub() Click(f.thbView1, New Point(50, 80))))
                   Assert.Single(Ui.CaptureMessages(Sub() Click(f.thbView1, New Point(120, 140))))
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub NorthAmerica_LoadsTheShapefiles_AndShowsEachLayerOnlyInsideItsZoomRange()
        Ui.Run(Sub()
                   Dim f = Open(Function() New FormVectorNorthAmerica(New ViewSettings(False, True)))
                   Assert.Equal({"Roads VL", " road_l (4)VL", "Railroad VL", " rail_l (2)VL", "Political V ", " bound_l (2)VL",
                                 "Populated Places VL", " pop_pnt (12)VL", "Populated Places Label VL", " pop_pnt (12)VL"}, Items(f.lbLayers))
                   Dim v = f.thbView1
                   Dim blue As Func(Of Color, Boolean) = Function(c) c.B > 200 AndAlso c.R < 80 AndAlso c.G < 80
                   Dim black As Func(Of Color, Boolean) = Function(c) c.R < 60 AndAlso c.G < 60 AndAlso c.B < 60
                   ' Around Winnipeg, where the Trans-Canada Highway runs.
                   v.Zoom.ToWorldRectangle(New THBUtilsFactory().CreateTHBRectd(-99, 51, -95, 49))
                   v.Zoom.Factor = 4000
                   ' No blue road at 4000 but more than ten at 6000, so the road layer's zoom
                   ' range begins between the two.
                   Assert.Equal(0, Count(v, blue))
                   v.Zoom.Factor = 6000
                   Assert.True(Count(v, blue) > 10)
                   ' The place names show from 10000 on.
                   Dim before = Count(v, black)
                   v.Zoom.Factor = 12000
                   Assert.True(Count(v, black) > before + 10)
                   f.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Project_MissingShapefileShowsTheLoadError()
        Ui.Run(Sub()
                   Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
                   Dim file = Path.Combine(dir, "roads.thbvp")
                   ' The project names a shapefile under a roads folder that is never created, so
                   ' loading it must fail.
                   IO.File.WriteAllText(file, "shapes;Roads;roads\road_l.shp;1;#0000FF;#FFFFFF" & vbLf)
                   Dim f As FormShow = Nothing
                   ' The FormShow constructor itself reports the failure in one message box while
                   ' it loads the project.
                   Dim messages = Ui.CaptureMessages(Sub() f = New FormShow(file, ""))
                   Assert.Contains("Can't find the shapefile", Assert.Single(messages))
                   ' The failed shapefile adds no layer to the view.
                   Assert.Equal(0, f.ThbView1.Layers.Size)
                   f.Close()
                   ' The recursive delete also removes the project file written into the folder.
                   Directory.Delete(dir, True)
               End Sub)
    End Sub

End Class
