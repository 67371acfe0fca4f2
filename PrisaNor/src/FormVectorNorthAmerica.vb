' Builds an interactive North America map in a THB vector view and reports the pointer's scale and
' position while the mouse moves. The constructor first sets up the view's scrolling, popup menu,
' toolbar buttons and command style. It then loads shapefile layers one at a time, giving each its
' own style, name and, for most, a zoom range, and adds them to the view. Next it hands the view
' and the lbLayers list box to a CLayers helper and zooms to a fixed world rectangle. Any
' exception during setup is reported in a message box, and layers added before the failure stay in
' the view.
Imports THB

Partial Public Class FormVectorNorthAmerica
    ''' <summary>
    ''' Creates the rectangle passed to the zoom call in the constructor.
    ''' </summary>
    Private uf As THBUtilsFactory
    ''' <summary>
    ''' Creates every pen, brush, font and geometry style used for the command style and the layer
    ''' styles.
    ''' </summary>
    Private vf As THBVectorFactory
    ''' <summary>
    ''' Keeps the layer list box in step with the view's layers once both are assigned to it.
    ''' </summary>
    Private Layers As New CLayers()

    Public Sub New(ByVal vs As ViewSettings)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Setup runs after InitializeComponent because it uses thbView1 and lbLayers, which the
        ' designer code creates.
        Try
            ApplyGlobalSettingsToTHBView(Me.thbView1, vs)
            vf = New THBVectorFactory
            uf = New THBUtilsFactory
            thbView1.Options.DrawingProvider = thbDrawingProvider.thbDrawingProviderVectorEngine

            thbView1.Scroll.Enabled = True
            thbView1.Scroll.ViewAreaPosition = thbPosition.PICPOS_CC
            thbView1.PreviewScrollWindow.Enabled = True
            thbView1.PopupMenu.Enabled = True
            thbView1.PopupMenu.AddMenu("", thbViewMenuEntry.thbViewMenuEntrySeparator)
            thbView1.PopupMenu.Dirty = True
            thbView1.UserInterface.AddButton(thbViewButton.thbViewButtonExtentsAll, thbControlAlign.thbAlignRight)
            thbView1.UserInterface.AddButton(thbViewButton.thbViewButtonNavigation, thbControlAlign.thbAlignRight)
            thbView1.PopupMenu.AddMenu("", thbViewMenuEntry.thbViewMenuEntrySeparator)
            thbView1.PopupMenu.AddMenu("", thbViewMenuEntry.thbViewMenuEntryLayers)
            thbView1.UserInterface.AddButton(thbViewButton.thbViewButtonVectorInfo, thbControlAlign.thbAlignRight)
            ' Recreate runs after the three AddButton calls, so the interface is rebuilt with all
            ' of them.
            thbView1.UserInterface.Recreate()
            ' A click within 20 screen pixels of a geometry counts as a hit when selecting.
            thbView1.Selected.HitToleranceInScreenPixels = 20
            thbView1.Styles.CommandsStyle = vf.CreateTHBGeometryStyle("Command", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 2, Utils.RGB(0, 0, 255), 0), vf.CreateTHBBrushGeometryStyle(Utils.RGB(0, 0, 0)), vf.CreateTHBFontGeometryStyle1(10, "Arial"))

            ' add layers
            Dim Vector As THBVector
            Dim LayerStyle As THBGeometryStyle
            Dim ViewLayer As THBViewLayer

            ' RoadsStyle
            Vector = New THBVector
            LayerStyle = vf.CreateTHBGeometryStyle("Roads", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 0.1, Utils.RGB(0, 0, 255), 0), vf.CreateTHBBrushGeometryStyle(Utils.RGB(255, 255, 255)), vf.CreateTHBFontGeometryStyle1(15, "Arial"))
            LayerStyle.ScaledStyle = True
            Vector.DefaultStyles.LineStyle = LayerStyle
            ' The relative path is appended directly, so GetPictureDir must return a path ending
            ' in a directory separator.
            Vector.LoadFromFile(GetPictureDir() & "NorthAmerica\Roads\road_l.shp", thbVectorFormat.thbVectorFormatAutoDetect)
            ' Shared view settings are applied after loading and before the vector is exposed as a
            ' view layer.
            AssignTHBVectorSettings(thbView1, Vector)
            ViewLayer = Vector.InterfaceITHBViewLayer
            ViewLayer.Name = "Roads"
            ' Roads are limited to zoom factors from 5000 to 999999, and railroads and places
            ' below start at 10000.
            ViewLayer.MinZoomFactor = 5000
            ViewLayer.MaxZoomFactor = 999999
            thbView1.Layers.Add(ViewLayer)

            ' RailroadStyle
            Vector = New THBVector
            Vector.DefaultStyles.LineStyle = vf.CreateTHBGeometryStyle("RailRoad", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 4, Utils.RGB(255, 80, 100), 0), vf.CreateTHBBrushGeometryStyle(Utils.RGB(255, 255, 255)), vf.CreateTHBFontGeometryStyle1(15, "Arial"))
            Vector.LoadFromFile(GetPictureDir() & "NorthAmerica\RailRoads\rail_l.shp", thbVectorFormat.thbVectorFormatAutoDetect)
            AssignTHBVectorSettings(thbView1, Vector)
            ViewLayer = Vector.InterfaceITHBViewLayer
            ViewLayer.Name = "Railroad"
            ViewLayer.MinZoomFactor = 10000
            ViewLayer.MaxZoomFactor = 999999
            thbView1.Layers.Add(ViewLayer)

            ' PoliticStyle
            Vector = New THBVector
            Vector.DefaultStyles.LineStyle = vf.CreateTHBGeometryStyle("Political", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleDot, 5, Utils.RGB(255, 80, 100), 2), vf.CreateTHBBrushGeometryStyle1(thbFillStyle.thbFillStyleTransparent, Utils.RGB(255, 255, 255), thbGradientMode.thbGradientModeNoGradient, 0), vf.CreateTHBFontGeometryStyle1(15, "Arial"))
            ' This is the only layer with no zoom range set here and with Locateable turned off.
            Vector.LoadFromFile(GetPictureDir() & "NorthAmerica\Political Boundaries\bound_l.shp", thbVectorFormat.thbVectorFormatAutoDetect)
            AssignTHBVectorSettings(thbView1, Vector)
            ViewLayer = Vector.InterfaceITHBViewLayer
            ViewLayer.Name = "Political"
            ViewLayer.Locateable = False
            thbView1.Layers.Add(ViewLayer)

            ' Populate Place Style
            Vector = New THBVector
            LayerStyle = vf.CreateTHBGeometryStyle("Populated", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 0.2, Utils.RGB(255, 120, 100), 0), vf.CreateTHBBrushGeometryStyle(Utils.RGB(255, 255, 255)), vf.CreateTHBFontGeometryStyle1(15, "Arial"))
            LayerStyle.ScaledStyle = True
            Vector.DefaultStyles.PointStyle = LayerStyle
            ' The same point file is loaded again below as a separate label layer, so points and
            ' names can be styled apart.
            Vector.LoadFromFile(GetPictureDir() & "NorthAmerica\Populated Places\pop_pnt.shp", thbVectorFormat.thbVectorFormatAutoDetect)
            AssignTHBVectorSettings(thbView1, Vector)
            ViewLayer = Vector.InterfaceITHBViewLayer
            ViewLayer.Name = "Populated Places"
            ViewLayer.MinZoomFactor = 10000
            ViewLayer.MaxZoomFactor = 999999
            thbView1.Layers.Add(ViewLayer)

            ' Populate Place Style label
            Vector = New THBVector
            ' The null pen draws no outline, and the 0.2 font is scaled with the zoom because
            ' ScaledStyle is set.
            LayerStyle = vf.CreateTHBGeometryStyle("PopLabel", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleNull, 0.2, Utils.RGB(255, 255, 255), 0), vf.CreateTHBBrushGeometryStyle(Utils.RGB(255, 255, 255)), vf.CreateTHBFontGeometryStyle1(0.2, "Arial"))
            LayerStyle.ScaledStyle = True
            Vector.DefaultStyles.PointStyle = LayerStyle
            Vector.DefaultStyles.TextStyle = LayerStyle
            ' Each label's text comes from the NAME attribute column and is centred on its point.
            Vector.FileFormatSettings.SHPTextColumn = "NAME"
            Vector.FileFormatSettings.SHPTextAlignment = thbPosition.PICPOS_CC
            Vector.LoadFromFile(GetPictureDir() & "NorthAmerica\Populated Places\pop_pnt.shp", thbVectorFormat.thbVectorFormatAutoDetect)
            AssignTHBVectorSettings(thbView1, Vector)
            ViewLayer = Vector.InterfaceITHBViewLayer
            ViewLayer.Name = "Populated Places Label"
            ViewLayer.MinZoomFactor = 10000
            ViewLayer.MaxZoomFactor = 999999
            thbView1.Layers.Add(ViewLayer)

            ' just to make sure all stuff gets in dirty mode or Recreate is called
            Layers.thbView = thbView1
            Layers.ListBox = lbLayers
            Layers.ShowDetails = True
            Layers.UpdateLayers()

            ' set view to north america
            thbView1.Zoom.ToWorldRectangle(uf.CreateTHBRectd(-125, 84, -70, 21))
            ' The helper bindings are set again, and UpdateLayers runs a second time after the
            ' zoom has changed.
            Layers.ListBox = lbLayers
            Layers.ShowDetails = True
            Layers.thbView = thbView1
            Layers.UpdateLayers()
        Catch ex As Exception
            MessageBox.Show("Error creating map! " & ex.Message)
        End Try
    End Sub

    Private Sub thbView1_EventMouseMove(ByVal Keys As THB.thbMouseKeys, ByVal x As Integer, ByVal y As Integer) Handles thbView1.EventMouseMove
        ' x and y are screen pixels, and MousePosToString turns them into a position string for
        ' this view.
        Dim s As String = MousePosToString(thbView1, x, y)
        ' With "{0:G}", a zoom factor of 12500 shows as "Scale:12500", followed by the position
        ' text.
        lbPos.Text = "North America - Scale:" + String.Format("{0:G}", thbView1.Zoom.Factor) + " " + s
    End Sub

End Class
