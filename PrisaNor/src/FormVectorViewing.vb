''' <summary>
''' Builds a full-screen map viewer: the constructor configures the view control, defines pen, brush
''' and font styles, loads a picture as the first layer and adds a vector layer after it. The vector
''' layer holds one clickable region per state outline and one per state name. AddStates and
''' AddStateLabels add that geometry through AddOneState and AddOneStateLabel, which share the
''' regionNextId counter, so region ids follow call order. Region clicks, mouse moves and world
''' changes come back as view events and are answered with a message box, a position readout and a
''' zoom fit. The styles and both factories must exist before the Add methods run.
''' </summary>
Public Class FormVectorViewing
    Public Sub New(ByVal vs As ViewSettings)
        ' VB runs the field initializers (vec, layers, regionNextId) right after MyBase.New, so
        ' vec already exists when the body below adds it as a layer.
        MyBase.New()
        InitializeComponent()

        ' Any failure in setup, such as a missing picture file, jumps to the Catch and leaves the
        ' form with whatever was configured before the failing step.
        Try
            ' Applies the log file, skin, scrollbar colour and the hardware and drawing providers
            ' chosen in vs before the form-specific settings below.
            Utils.ApplyGlobalSettingsToTHBView(Me.thbView1, vs)
            vf = New THB.THBVectorFactory()
            uf = New THB.THBUtilsFactory()
            ' Replaces the drawing provider that ApplyGlobalSettingsToTHBView picked from vs, so
            ' this form draws through GDI+ whatever vs.UseGdiPlus says.
            Me.thbView1.Options.DrawingProvider = THB.thbDrawingProvider.thbGDIP
            Me.thbView1.Scroll.Enabled = True
            Me.thbView1.Scroll.ViewAreaPosition = THB.thbPosition.PICPOS_CC
            Me.thbView1.PreviewScrollWindow.Enabled = True
            Me.thbView1.PopupMenu.Enabled = True
            ' A click within 20 screen pixels of a geometry counts as a hit, which makes small
            ' regions easier to pick.
            Me.thbView1.Selected.HitToleranceInScreenPixels = 20
            Me.thbView1.UserInterface.AddButton(THB.thbViewButton.THBBTN_ZOOMFIT, THB.thbControlAlign.thbAlignRight)
            Me.thbView1.PopupMenu.AddMenu("", THB.thbViewMenuEntry.thbMenuNone)
            Me.thbView1.PopupMenu.AddMenu("", THB.thbViewMenuEntry.thbMenuEditGeometry)
            Me.thbView1.UserInterface.AddButton(THB.thbViewButton.thbViewButtonVectorInfo, THB.thbControlAlign.thbAlignBottom)

            ' Some global style information for commands and selection
            Me.thbView1.Styles.CommandsStyle = vf.CreateTHBGeometryStyle("Command", _
                                                vf.CreateTHBPenGeometryStyle(THB.thbPenStyle.thbPenStyleSolid, 2, Utils.RGB(0, 0, 255), 0), _
                                                vf.CreateTHBBrushGeometryStyle(Utils.RGB(0, 0, 0)), _
                                                vf.CreateTHBFontGeometryStyle1(10.0, "Arial"))
            ' Selected geometry uses the same colour for its 4-pixel pen and its solid fill; the
            ' two lines after this set the fill to the foreground and the opacity to 50.
            Me.thbView1.Styles.SelectionStyle = vf.CreateTHBGeometryStyle("Selection", _
                                                vf.CreateTHBPenGeometryStyle(THB.thbPenStyle.thbPenStyleSolid, 4, Utils.RGB(255, 102, 51), 0), _
                                                vf.CreateTHBBrushGeometryStyle1(THB.thbFillStyle.thbFillSolid, Utils.RGB(255, 102, 51), THB.thbGradientMode.THB_GM_HORIZONTAL, 0), _
                                                vf.CreateTHBFontGeometryStyle1(10.0, "Arial"))
            Me.thbView1.Styles.SelectionStyle.BackgroundFillMode = THB.thbFillBkMode.thbFillBkForeground
            Me.thbView1.Styles.SelectionStyle.Opacity = 50

            ' Set default style
            styLabel = vf.CreateTHBGeometryStyle("Label", _
                    vf.CreateTHBPenGeometryStyle(THB.thbPenStyle.thbPenStyleSolid, 8, Utils.RGB(0, 0, 220), 0), _
                        vf.CreateTHBBrushGeometryStyle(Utils.RGB(254, 255, 255)), _
                            vf.CreateTHBFontGeometryStyle1(15, "Arial"))

            ' Set highlighting style
            styHighlightLabel = vf.CreateTHBGeometryStyle("HighLabel", _
                    vf.CreateTHBPenGeometryStyle(THB.thbPenStyle.thbPenStyleSolid, 1, Utils.RGB(0, 0, 255), 0), _
                        vf.CreateTHBBrushGeometryStyle(Utils.RGB(254, 255, 255)), _
                            vf.CreateTHBFontGeometryStyle1(15, "Arial"))

            ' Set default style
            styState = vf.CreateTHBGeometryStyle1("State", _
                        vf.CreateTHBPenGeometryStyle(THB.thbPenStyle.thbPenStyleSolid, 2, Utils.RGB(184, 138, 0), 0), _
                            vf.CreateTHBBrushGeometryStyle1(THB.thbFillStyle.thbFillSolid, Utils.RGB(205, 204, 51), THB.thbGradientMode.THB_GM_HORIZONTAL, 0))
            ' CreateTHBGeometryStyle1 gets no font here and CreateTHBGeometryStyle2 only a pen, so
            ' neither state style carries text settings.
            styState.BackgroundColor = Utils.RGB(254, 255, 255)
            styState.Opacity = 50

            ' Set highlighting style
            styHighlightState = vf.CreateTHBGeometryStyle2("HighState", _
            vf.CreateTHBPenGeometryStyle(THB.thbPenStyle.thbPenStyleSolid, 10, Utils.RGB(184, 138, 0), 0))

            ' Create some Layers
            ' Some global image as background
            Dim lImage As THB.THBImageEdit
            lImage = New THB.THBImageEdit()
            ' The path comes from GetPictureDir; any exception from loading USSmall.jpg lands in
            ' the Catch below.
            lImage.LoadPictureFromFile(Utils.GetPictureDir + "USSmall.jpg", THB.thbImgFormat.Automatic)
            Dim lBackLayer As THB.THBViewLayer
            lBackLayer = lImage.InterfaceITHBViewLayer
            lBackLayer.Name = "Layer0"
            ' The world rectangle runs from (0,0) to (width, -height), so y grows negative
            ' downwards; the state coordinates use the same negative-y space, e.g. Washington's
            ' first point 69;-10 lies 10 units below the top edge.
            lBackLayer.WorldCoordinates = uf.CreateTHBRectd(0, 0, lImage.Width, lImage.Height * -1)
            ' ClearAndAdd empties the view's layers first, so the picture becomes the first layer
            ' and the vector layer is added after it.
            Me.thbView1.Layers.ClearAndAdd(lBackLayer)

            ' Add a layer for the transparent vector drawing
            Dim lLayer As THB.THBViewLayer
            ' The single THBVector vec backs this layer; AddStates and AddStateLabels later fill
            ' its named layers "States" and "Labels".
            lLayer = vec.InterfaceITHBViewLayer
            lLayer.Name = "Vector"
            Me.thbView1.Layers.Add(lLayer)

            ' Ids start at 1 and each AddOneState or AddOneStateLabel call takes the current value
            ' and then increments it, so the 49 state polygons get ids 1 to 49 and the 48 labels
            ' 50 to 97.
            regionNextId = 1
            AddStates()
            AddStateLabels()
            ' Called once vec holds all geometry; it seals vec's layers and sets the DirectX
            ' render type only when the view uses DirectX.
            Utils.AssignTHBVectorSettings(Me.thbView1, Me.vec)

            ' Places the form at the top-left of the primary screen and sizes it to that screen's
            ' bounds; Zoom.Fit follows so the map is fitted to the final size.
            Me.Left = 0
            Me.Top = 0
            Me.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
            Me.Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
            Me.thbView1.Zoom.Fit()
            ' ListBox, ShowDetails and THBView are assigned first, and UpdateLayers is called
            ' last.
            layers.ListBox = lbLayers
            layers.ShowDetails = True
            layers.THBView = Me.thbView1
            layers.UpdateLayers()
        Catch ex As Exception
            ' Only the message is shown; the constructor still returns normally, so the caller
            ' gets a form even when setup failed.
            MessageBox.Show("Error creating map! " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Built once in the constructor and shared by every state polygon (styState,
    ''' styHighlightState) or label (styLabel, styHighlightLabel).
    ''' </summary>
    Private styState As THB.THBGeometryStyle
    Private styLabel As THB.THBGeometryStyle
    Private styHighlightLabel As THB.THBGeometryStyle
    Private styHighlightState As THB.THBGeometryStyle
    ''' <summary>
    ''' Next region id; 0 here, set to 1 in the constructor before any geometry is added.
    ''' </summary>
    Private regionNextId As Integer = 0
    ''' <summary>
    ''' Created by its initializer, before the constructor body runs.
    ''' </summary>
    Private vec As THB.THBVector = New THB.THBVector()
    ''' <summary>
    ''' vf builds geometries and styles, uf builds coordinates and rectangles; both are assigned in
    ''' the constructor, and the Add methods rely on them.
    ''' </summary>
    Private vf As THB.THBVectorFactory
    Private uf As THB.THBUtilsFactory
    Private layers As New CLayers

    ''' <summary>
    ''' Whenever the view's world changes the map is re-fitted, so the whole world is shown rather
    ''' than the previous zoom.
    ''' </summary>
    Private Sub thbView1_WorldChanged() Handles thbView1.EventWorldChanged
        Me.thbView1.Zoom.Fit()
    End Sub

    ''' <summary>
    ''' Creates one text geometry on a single point and wraps it in a clickable region whose
    ''' StringData holds the text, which the click handler reports.
    ''' </summary>
    Private Sub AddOneStateLabel(ByVal layer As THB.THBLayer, ByVal text As String, ByVal coord As String)
        ' coord is an "x;y|" list parsed into 3D coordinates; labels pass exactly one point, e.g.
        ' "889;-565|" for Alabama.
        Dim lpts As THB.THBCoords3D = uf.CreateTHBCoords3D1(coord)
        ' PICPOS_CC places the text at the point; the geometry takes the current regionNextId as
        ' its id.
        Dim lgeo As THB.THBGeometry = vf.CreateTHBTextGeometry3(lpts, text, THB.thbPosition.PICPOS_CC, 0, Me.styLabel, regionNextId, "")
        Dim lRegion As THB.THBRegion = vf.CreateTHBRegionGeometry1(lgeo, styHighlightLabel)
        ' Incremented after use, so the next geometry gets a new id.
        regionNextId = regionNextId + 1

        lRegion.StringData = text
        layer.AddGeometry(lRegion.InterfaceITHBGeometry)
    End Sub

    ''' <summary>
    ''' Builds one polygon from a coordinate list and wraps it in a region with styHighlightState,
    ''' carrying the name as both StringData and tooltip.
    ''' </summary>
    Private Sub AddOneState(ByVal layer As THB.THBLayer, ByVal text As String, ByVal coord As String)
        ' Each list repeats its first point at the end, e.g. Delaware starts and ends with
        ' 1121;-313, so every outline is closed explicitly.
        Dim lpts As THB.THBCoords3D = uf.CreateTHBCoords3D1(coord)
        Dim lgeo As THB.THBGeometry = vf.CreateTHBPolygonGeometry1(lpts, styState, regionNextId, "")
        Dim lRegion As THB.THBRegion = vf.CreateTHBRegionGeometry1(lgeo, styHighlightState)
        regionNextId = regionNextId + 1

        lRegion.StringData = text
        ' Unlike labels, state regions also get a tooltip.
        lRegion.ToolTip = text
        layer.AddGeometry(lRegion.InterfaceITHBGeometry)
    End Sub

    ''' <summary>
    ''' Adds every state outline to vec's "States" layer; the call order fixes each polygon's id.
    ''' </summary>
    Private Sub AddStates()
        Dim lLayer As THB.THBLayer
        lLayer = vec.GetLayer("States")

        AddOneState(lLayer, "Washington", "69;-10|64;-75|77;-83|94;-107|165;-112|209;-122|226;-32|113;-3|105;-28|69;-10|")
        AddOneState(lLayer, "Idaho", "226;-32|209;-122|180;-241|246;-255|313;-267|324;-191|285;-188|267;-145|239;-67|246;-37|226;-32|")
        AddOneState(lLayer, "Oregon", "180;-241|209;-122|166;-112|94;-107|79;-84|64;-75|22;-198|114;-225|180;-241|")
        AddOneState(lLayer, "Montana", "246;-37|239;-67|267;-145|285;-188|324;-191|327;-176|477;-194|488;-73|246;-37|")
        AddOneState(lLayer, "North Dakota", "488;-73|480;-165|640;-173|627;-79|488;-73|")
        AddOneState(lLayer, "South Dakota", "480;-165|472;-255|596;-262|641;-278|642;-247|640;-173|480;-165|")
        AddOneState(lLayer, "Nebraska", "472;-255|467;-316|513;-320|511;-350|668;-355|641;-278|596;-262|472;-255|")
        AddOneState(lLayer, "Wyoming", "467;-316|477;-194|327;-176|308;-297|353;-304|467;-316|")
        AddOneState(lLayer, "Minnesota", "627;-79|640;-173|642;-247|757;-243|723;-209|734;-146|786;-105|678;-80|627;-79|")
        AddOneState(lLayer, "Iowa", "642;-247|641;-278|662;-337|748;-334|756;-340|772;-275|757;-243|642;-247|")
        AddOneState(lLayer, "Wisconsin", "734;-145|723;-209|757;-243|773;-274|836;-270|840;-200|833;-190|769;-150|734;-145|")
        AddOneState(lLayer, "Michigan", "770;-150|832;-190|840;-200|845;-171|924;-153|821;-118|770;-150|")
        ' A second outline reuses the name "Michigan", so both polygons report the same name when
        ' clicked but carry different ids.
        AddOneState(lLayer, "Michigan", "860;-289|906;-286|906;-288|936;-283|953;-251|927;-182|892;-163|868;-192|860;-289|")
        AddOneState(lLayer, "Illinois", "757;-341|817;-439|843;-414|844;-293|836;-270|772;-274|757;-341|")
        AddOneState(lLayer, "Indiana", "844;-293|843;-414|915;-367|906;-286|862;-288|860;-289|844;-293|")
        AddOneState(lLayer, "Ohio", "906;-288|915;-367|971;-382|1008;-306|1000;-266|936;-283|906;-288|")
        AddOneState(lLayer, "Kentucky", "817;-439|814;-457|951;-441|989;-409|971;-382|915;-367|843;-414|817;-439|")
        AddOneState(lLayer, "West Virginia", "971;-382|989;-409|1028;-399|1078;-334|1037;-329|1012;-334|1008;-306|971;-382|")
        AddOneState(lLayer, "Virginia", "952;-440|1000;-433|1140;-410|1122;-371|1078;-334|1028;-399|989;-409|952;-440|")
        AddOneState(lLayer, "Maryland", "1037;-329|1078;-334|1122;-371|1135;-392|1145;-348|1131;-351|1121;-313|1037;-329|")
        AddOneState(lLayer, "Delaware", "1121;-313|1131;-351|1145;-348|1146;-348|1129;-308|1121;-313|")
        AddOneState(lLayer, "Pennsylvania", "1000;-266|1012;-334|1037;-329|1121;-313|1129;-308|1134;-259|1115;-243|1016;-254|1000;-266|")
        AddOneState(lLayer, "New Jersey", "1129;-308|1148;-335|1155;-266|1134;-259|1129;-308|")
        AddOneState(lLayer, "New York", "1134;-259|1163;-267|1156;-231|1152;-211|1138;-143|1106;-151|1016;-254|1115;-243|1134;-259|")
        AddOneState(lLayer, "Vermont", "1138;-143|1152;-211|1174;-206|1177;-132|1138;-143|")
        AddOneState(lLayer, "Massachusetts", "1152;-211|1156;-231|1194;-223|1203;-221|1209;-237|1237;-223|1210;-197|1152;-211|")
        AddOneState(lLayer, "Conneticut", "1156;-231|1163;-267|1199;-244|1194;-223|1156;-231|")
        AddOneState(lLayer, "Rhode Island", "1194;-223|1199;-244|1209;-237|1203;-221|1194;-223|")
        AddOneState(lLayer, "New Hampshire", "1177;-132|1174;-206|1210;-197|1210;-186|1182;-124|1177;-132|")
        AddOneState(lLayer, "Maine", "1182;-124|1210;-186|1276;-113|1235;-51|1204;-48|1182;-124|")
        AddOneState(lLayer, "Missouri", "668;-355|685;-381|685;-447|686;-463|814;-457|817;-439|758;-341|750;-334|662;-337|668;-355|")
        AddOneState(lLayer, "Kansas", "685;-447|685;-381|668;-355|511;-350|506;-443|685;-447|")
        AddOneState(lLayer, "Colorado", "336;-426|482;-441|506;-443|513;-320|353;-304|336;-426|")
        AddOneState(lLayer, "Utah", "217;-406|336;-426|353;-304|308;-297|313;-267|246;-255|217;-406|")
        AddOneState(lLayer, "Nevada", "217;-406|246;-255|180;-241|114;-225|92;-313|191;-464|217;-406|")
        AddOneState(lLayer, "California", "114;-225|22;-198|26;-378|113;-524|175;-532|191;-464|92;-313|114;-225|")
        AddOneState(lLayer, "Arizona", "175;-532|260;-590|313;-598|336;-426|217;-406|191;-464|175;-532|")
        AddOneState(lLayer, "New Mexico", "313;-598|377;-591|469;-594|481;-457|482;-441|336;-426|313;-598|")
        AddOneState(lLayer, "Oklahoma", "481;-457|554;-461|552;-520|690;-551|686;-463|685;-447|506;-443|482;-441|481;-457|")
        AddOneState(lLayer, "Texas", "377;-591|424;-658|460;-686|506;-665|568;-770|611;-788|611;-741|710;-670|702;-569|690;-551|552;-520|554;-461|481;-457|469;-594|377;-591|")
        AddOneState(lLayer, "Arkansas", "686;-463|690;-551|702;-569|777;-568|795;-507|813;-457|686;-463|")
        AddOneState(lLayer, "Louisiana", "702;-569|710;-670|838;-682|826;-650|816;-626|768;-628|777;-568|702;-569|")
        AddOneState(lLayer, "Mississippi", "777;-568|768;-628|816;-626|826;-650|855;-642|849;-500|795;-507|777;-568|")
        AddOneState(lLayer, "Alabama", "849;-500|855;-642|872;-622|939;-615|910;-495|849;-500|")
        AddOneState(lLayer, "Tennessee", "795;-507|849;-500|942;-491|1000;-433|952;-440|814;-457|813;-457|795;-507|")
        AddOneState(lLayer, "Georgia", "910;-495|939;-615|943;-622|1031;-613|1042;-569|973;-487|910;-495|")
        AddOneState(lLayer, "Florida", "855;-642|901;-636|957;-653|1005;-665|1069;-774|1089;-772|1090;-725|1033;-612|944;-623|939;-615|872;-622|855;-642|")
        AddOneState(lLayer, "South Carolina", "973;-487|1042;-570|1090;-504|1055;-476|973;-487|")
        AddOneState(lLayer, "North Carolina", "942;-491|1055;-476|1090;-504|1136;-466|1139;-410|1000;-433|942;-491|")

    End Sub

    ''' <summary>
    ''' Adds one label per state name to vec's "Labels" layer; because this runs after AddStates,
    ''' every label id is higher than every state id.
    ''' </summary>
    Private Sub AddStateLabels()
        Dim lLayer As THB.THBLayer
        lLayer = vec.GetLayer("Labels")

        ' Each label is a single point, e.g. Alabama at 889;-565, which lies within the x range
        ' 849 to 939 and y range -500 to -642 of its outline.
        AddOneStateLabel(lLayer, "Alabama", "889;-565|")
        AddOneStateLabel(lLayer, "Arizona", "260;-499|")
        AddOneStateLabel(lLayer, "Arkansas", "741;-511|")
        AddOneStateLabel(lLayer, "California", "77;-382|")
        AddOneStateLabel(lLayer, "Colorado", "427;-375|")
        AddOneStateLabel(lLayer, "Connecticut", "1180;-245|")
        AddOneStateLabel(lLayer, "Delaware", "1133;-334|")
        AddOneStateLabel(lLayer, "Florida", "1048;-703|")
        AddOneStateLabel(lLayer, "Georgia", "980;-557|")
        AddOneStateLabel(lLayer, "Idaho", "248;-193|")
        AddOneStateLabel(lLayer, "Illinois", "810;-348|")
        AddOneStateLabel(lLayer, "Indiana", "882;-340|")
        AddOneStateLabel(lLayer, "Iowa", "708;-290|")
        AddOneStateLabel(lLayer, "Kansas", "595;-401|")
        AddOneStateLabel(lLayer, "Kentucky", "923;-418|")
        AddOneStateLabel(lLayer, "Louisiana", "754;-639|")
        AddOneStateLabel(lLayer, "Maine", "1221;-109|")
        AddOneStateLabel(lLayer, "Maryland", "1104;-350|")
        AddOneStateLabel(lLayer, "Massachusetts", "1197;-214|")
        AddOneStateLabel(lLayer, "Michigan", "906;-236|")
        AddOneStateLabel(lLayer, "Minnesota", "683;-151|")
        AddOneStateLabel(lLayer, "Mississippi", "811;-549|")
        AddOneStateLabel(lLayer, "Missouri", "736;-404|")
        AddOneStateLabel(lLayer, "Montana", "366;-118|")
        AddOneStateLabel(lLayer, "Nebraska", "565;-306|")
        AddOneStateLabel(lLayer, "Nevada", "171;-323|")
        AddOneStateLabel(lLayer, "New Hampshire", "1188;-182|")
        AddOneStateLabel(lLayer, "New Jersey", "1149;-299|")
        AddOneStateLabel(lLayer, "New Mexico", "399;-514|")
        AddOneStateLabel(lLayer, "New York", "1106;-226|")
        AddOneStateLabel(lLayer, "North Carolina", "1060;-456|")
        AddOneStateLabel(lLayer, "North Dakota", "559;-125|")
        AddOneStateLabel(lLayer, "Ohio", "957;-325|")
        AddOneStateLabel(lLayer, "Oklahoma", "615;-491|")
        AddOneStateLabel(lLayer, "Oregon", "117;-165|")
        AddOneStateLabel(lLayer, "Pennsylvania", "1067;-283|")
        AddOneStateLabel(lLayer, "Rhode Island", "1201;-233|")
        AddOneStateLabel(lLayer, "South Carolina", "1030;-501|")
        AddOneStateLabel(lLayer, "South Dakota", "559;-216|")
        AddOneStateLabel(lLayer, "Tennessee", "889;-470|")
        AddOneStateLabel(lLayer, "Texas", "565;-615|")
        AddOneStateLabel(lLayer, "Utah", "285;-346|")
        AddOneStateLabel(lLayer, "Vermont", "1157;-158|")
        AddOneStateLabel(lLayer, "Virginia", "1061;-394|")
        AddOneStateLabel(lLayer, "Washington", "147;-64|")
        AddOneStateLabel(lLayer, "West Virginia", "1015;-367|")
        AddOneStateLabel(lLayer, "Wisconsin", "782;-209|")
        AddOneStateLabel(lLayer, "Wyoming", "395;-247|")

    End Sub

    ''' <summary>
    ''' Reports a clicked region by name, StringData first, else the text of a text geometry; a
    ''' Nothing region or one with neither is ignored.
    ''' </summary>
    Private Sub thbView1_EventRegionClick(ByVal region As THB.THBRegion) Handles thbView1.EventRegionClick
        If (region Is Nothing) Then Exit Sub
        If (region.StringData <> "") Then
            MessageBox.Show(region.StringData + " clicked!")
        Else
            ' Both Add methods set StringData, so this branch only serves regions without it that
            ' wrap a text geometry.
            If (region.Geometry.GeometryType = THB.thbGeometryType.THB_GEOMETRY_TEXT) Then
                If (region.Geometry.Text <> "") Then
                    MessageBox.Show(region.Geometry.Text + " clicked!")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' x and y are screen pixels from the view; Utils turns them into screen and world coordinates
    ''' for the lbPos readout.
    ''' </summary>
    Private Sub thbView1_EventMouseMove(ByVal Keys As THB.thbMouseKeys, ByVal x As System.Int32, ByVal y As System.Int32) Handles thbView1.EventMouseMove
        lbPos.Text = Utils.MousePosToString(Me.thbView1, x, y)
    End Sub

End Class
