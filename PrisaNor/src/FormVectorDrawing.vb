' Sets up a viewing control with built-in editing tools and a vector layer for drawing, and
' defines the styles applied to newly drawn shapes. The constructor configures the view, its
' buttons and popup menu, the styles and marker images, then creates the vector layer. A drive
' combo, a folder list and a file list are chained by their handlers: picking a drive sets the
' folder list, clicking a folder sets the file list, and picking a file loads it as the base image
' layer. Each geometry the user draws is given a style from the check boxes, wrapped in a
' clickable region and stored in the shared vector layer.
Imports THB

Partial Public Class FormVectorDrawing

    ''' <summary>
    ''' Created once in the constructor and reused by the file-loading and new-geometry handlers, so
    ''' drawn shapes outlive each change of base image.
    ''' </summary>
    Private vec_ As THBVector
    ''' <summary>
    ''' One factory builds every style and region in this form, including those set on the view in
    ''' the constructor.
    ''' </summary>
    Private vf As New THBVectorFactory()
    ''' <summary>
    ''' The style fields below are filled once in the constructor and are only read afterwards, in
    ''' EventNewGeometry.
    ''' </summary>
    Private styPoint_ As THBGeometryStyle
    Private styPointSymbol_ As THBGeometryStyle
    Private styPointSymbolHighlighted_ As THBGeometryStyle
    Private styText_ As THBGeometryStyle
    Private styShape_ As THBGeometryStyle
    Private styFilled_ As THBGeometryStyle
    Private styFilledTransparent_ As THBGeometryStyle

    Public Sub New(ByVal vs As ViewSettings)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Any exception here is shown in a message box and skips the remaining setup, including
        ' creation of vec_, which the handlers below depend on.
        Try
            Utils.ApplyGlobalSettingsToTHBView(thbView1, vs)
            thbView1.Options.DrawingProvider = thbDrawingProvider.thbGDIP
            thbView1.Scroll.ViewAreaPosition = thbPosition.PICPOS_CD
            thbView1.Scroll.Enabled = True
            thbView1.PreviewScrollWindow.Enabled = True
            thbView1.PopupMenu.Enabled = True
            thbView1.Selected.MultiSelection.Enabled = True
            ' A click counts as hitting a geometry if it lands within 20 screen pixels of it,
            ' which makes thin lines and points easier to select.
            thbView1.Selected.HitToleranceInScreenPixels = 20

            '
            ' Configure some styles
            '
            thbView1.Styles.CommandsStyle = vf.CreateTHBGeometryStyle("Command", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 2.0, Utils.RGB(255, 204, 51), 0), vf.CreateTHBBrushGeometryStyle1(thbFillStyle.thbFillSolid, Utils.RGB(255, 204, 51), thbGradientMode.THB_GM_VERTICAL_TO_CENTER, 0), vf.CreateTHBFontGeometryStyle1(10.0, "Arial"))
            ' The commands, snap, selection and highlight styles all repeat one pattern: the pen
            ' and brush share a single colour, and the background is white.
            thbView1.Styles.CommandsStyle.BackgroundColor = Utils.RGB(255, 255, 255)
            thbView1.Styles.SnapStyle = vf.CreateTHBGeometryStyle("Snap", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 1.0, Utils.RGB(255, 51, 0), 0), vf.CreateTHBBrushGeometryStyle1(thbFillStyle.thbFillSolid, Utils.RGB(255, 51, 0), thbGradientMode.THB_GM_VERTICAL_TO_CENTER, 0), vf.CreateTHBFontGeometryStyle1(10.0, "Arial"))
            thbView1.Styles.SnapStyle.BackgroundColor = Utils.RGB(255, 255, 255)
            thbView1.Styles.SnapStyle.Opacity = 40.0
            thbView1.Styles.SelectionStyle = vf.CreateTHBGeometryStyle("Selection", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 2.0, Utils.RGB(255, 179, 0), 0), vf.CreateTHBBrushGeometryStyle1(thbFillStyle.thbFillSolid, Utils.RGB(255, 179, 0), thbGradientMode.THB_GM_VERTICAL_TO_CENTER, 0), vf.CreateTHBFontGeometryStyle1(10.0, "Arial"))
            thbView1.Styles.SelectionStyle.BackgroundColor = Utils.RGB(255, 255, 255)
            thbView1.Styles.SelectionStyle.Opacity = 40.0
            ' The 10-unit pen makes highlighted outlines much thicker than the 2-unit selection
            ' pen. Its style is later passed to every new region as that region's highlight.
            thbView1.Styles.HighlightStyle = vf.CreateTHBGeometryStyle("Highlight", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 10.0, Utils.RGB(204, 255, 0), 0), vf.CreateTHBBrushGeometryStyle1(thbFillStyle.thbFillSolid, Utils.RGB(204, 255, 0), thbGradientMode.THB_GM_VERTICAL_TO_CENTER, 0), vf.CreateTHBFontGeometryStyle1(10.0, "Arial"))
            thbView1.Styles.HighlightStyle.BackgroundColor = Utils.RGB(255, 255, 255)
            thbView1.Styles.HighlightStyle.Opacity = 40.0

            '
            ' Configure the user interface
            '
            Dim uif As THBViewUserInterface
            uif = thbView1.UserInterface
            uif.ScrollBars = True
            uif.PreviewScrollButton = True
            uif.ProgressBar = True
            uif.AddButton(thbViewButton.THB_BTN_DISTANCE_TOOL, thbControlAlign.thbAlignRight)
            uif.AddButton(thbViewButton.THB_BTN_EDIT_DELETE, thbControlAlign.thbAlignRight)
            uif.AddButton(thbViewButton.THB_BTN_EDIT_INSERT_PICTURE, thbControlAlign.thbAlignRight)
            uif.AddButton(thbViewButton.THBBTN_DRAWPOINT, thbControlAlign.thbAlignRight)
            uif.AddButton(thbViewButton.THBBTN_DRAWPOLY, thbControlAlign.thbAlignRight)
            uif.AddButton(thbViewButton.THB_BTN_EDIT_LINE, thbControlAlign.thbAlignRight)
            uif.AddButton(thbViewButton.THB_BTN_EDIT_VERTEX, thbControlAlign.thbAlignRight)
            uif.AddButton(thbViewButton.THB_BTN_EDIT_COPY, thbControlAlign.thbAlignRight)
            thbView1.PopupMenu.AddMenu("", thbViewMenuEntry.THB_POPUP_DISTANCE_CLEAR_ALL)
            thbView1.PopupMenu.AddMenu("", thbViewMenuEntry.THB_POPUP_DISTANCE_CLEAR)
            uif.AddButton(thbViewButton.THB_BTN_DISTANCE_TOOL, thbControlAlign.thbAlignBottom)
            ' Recreate comes after all AddButton calls so the buttons added above appear in the
            ' interface.
            uif.Recreate()

            '
            ' create some styles
            '
            styPoint_ = vf.CreateTHBGeometryStyle1("Point", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 10.0, Utils.RGB(128, 0, 0), 0), vf.CreateTHBBrushGeometryStyle1(thbFillStyle.thbFillSolid, Utils.RGB(80, 0, 0), thbGradientMode.THB_GM_HORIZONTAL_TO_LEFT, 0))
            styPoint_.BackgroundColor = Utils.RGB(255, 255, 255)
            styShape_ = vf.CreateTHBGeometryStyle2("Shape", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 2.0, Utils.RGB(224, 224, 0), 0))
            styShape_.BackgroundColor = Utils.RGB(255, 255, 255)
            styText_ = vf.CreateTHBGeometryStyle("Text", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 2.0, Utils.RGB(0, 0, 0), 0), vf.CreateTHBBrushGeometryStyle1(thbFillStyle.thbFillSolid, Utils.RGB(255, 255, 128), thbGradientMode.THB_GM_HORIZONTAL, 0), vf.CreateTHBFontGeometryStyle1(20.0, "Arial"))
            styFilled_ = vf.CreateTHBGeometryStyle("Fill", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 2.0, Utils.RGB(102, 102, 0), 0), vf.CreateTHBBrushGeometryStyle1(thbFillStyle.thbFillSolid, Utils.RGB(102, 102, 0), thbGradientMode.THB_GM_HORIZONTAL_TO_LEFT, 0), vf.CreateTHBFontGeometryStyle1(10.0, "Arial"))
            ' A backward-diagonal background fill with a black background colour gives
            ' solid-filled shapes a hatched look.
            styFilled_.BackgroundFillMode = thbFillBkMode.THB_FILL_BACKWARD_DIAGONAL
            styFilled_.BackgroundColor = Utils.RGB(0, 0, 0)
            ' Uses the same colours as styFilled_ but with the transparent gradient mode and a
            ' standard background fill.
            styFilledTransparent_ = vf.CreateTHBGeometryStyle1("Transparent", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 2.0, Utils.RGB(102, 102, 0), 0), vf.CreateTHBBrushGeometryStyle1(thbFillStyle.thbFillSolid, Utils.RGB(102, 102, 0), thbGradientMode.THB_GM_TRANSPARENT, 0))
            styFilledTransparent_.BackgroundFillMode = thbFillBkMode.THB_FILL_STANDARD
            styFilledTransparent_.BackgroundColor = Utils.RGB(0, 0, 0)

            Dim imgFact As THBImageStandardFactory = New THBImageStandardFactory()
            Dim imgMarker As THBImageStandard
            Dim imgMarkerHighlighted As THBImageStandard
            imgMarker = imgFact.CreateTHBImageStandard()
            imgMarkerHighlighted = imgFact.CreateTHBImageStandard()
            ' Both marker images are loaded from the shared picture folder. A missing file raises
            ' an exception that the Catch below turns into a message box.
            imgMarker.LoadPictureFromFile(Utils.GetPictureDir() + "18.jpg", thbImgFormat.Automatic)
            imgMarkerHighlighted.LoadPictureFromFile(Utils.GetPictureDir() + "22.jpg", thbImgFormat.Automatic)
            imgMarker.KeepAspect = True
            imgMarker.StretchPic = thbStretch.THB_STRETCH_CENTER_FIT
            imgMarkerHighlighted.KeepAspect = True
            imgMarkerHighlighted.StretchPic = thbStretch.THB_STRETCH_CENTER_FIT

            styPointSymbol_ = vf.CreateTHBGeometryStyle1("PointSymbol", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 30.0, Utils.RGB(128, 0, 0), 0), vf.CreateTHBBrushGeometryStyle1(thbFillStyle.thbFillSolid, Utils.RGB(80, 0, 0), thbGradientMode.THB_GM_HORIZONTAL_TO_LEFT, 0))
            styPointSymbol_.BackgroundColor = Utils.RGB(255, 255, 255)
            ' Each marker style uses its loaded image as the pen symbol. The two styles differ
            ' only in which image they show.
            styPointSymbol_.Pen.Symbol = imgMarker
            styPointSymbolHighlighted_ = vf.CreateTHBGeometryStyle1("PointSymbolHighlight", vf.CreateTHBPenGeometryStyle(thbPenStyle.thbPenStyleSolid, 30.0, Utils.RGB(128, 0, 0), 0), vf.CreateTHBBrushGeometryStyle1(thbFillStyle.thbFillSolid, Utils.RGB(80, 0, 0), thbGradientMode.THB_GM_HORIZONTAL_TO_LEFT, 0))
            styPointSymbolHighlighted_.BackgroundColor = Utils.RGB(255, 255, 255)
            styPointSymbolHighlighted_.Pen.Symbol = imgMarkerHighlighted

            '
            ' create the vector layer
            '
            vec_ = New THBVector()
            Dim vecLayer As THBViewLayer
            ' The vector is added to the view through its layer interface. The same interface is
            ' re-added each time a new image replaces the layers.
            vecLayer = vec_.InterfaceITHBViewLayer
            vecLayer.Name = "Vector"
            thbView1.Layers.Add(vecLayer)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub thbDriveCombo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles thbDriveCombo1.SelectedIndexChanged
        ' Pressing on through the chain, a new drive sets the folder list, whose folder click in
        ' turn sets the file list.
        thbFolderListBox1.Path = thbDriveCombo1.Drive
    End Sub

    Private Sub thbFolderListBox1_ClickFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles thbFolderListBox1.ClickFolder
        thbFileListBox1.Path = thbFolderListBox1.Path
    End Sub

    Private Sub thbFileListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles thbFileListBox1.SelectedIndexChanged
        Try
            Dim image As New THBImageEdit()
            image.LoadPictureFromFile(thbFileListBox1.FileNameAndPath, thbImgFormat.Automatic)
            Dim layer As THBViewLayer = image.InterfaceITHBViewLayer
            layer.Name = "Image"
            ' ClearAndAdd also removes the vector layer, so the next line adds it again. Because
            ' vec_ is the same instance, geometries drawn earlier remain visible over the new
            ' image.
            thbView1.Layers.ClearAndAdd(layer)
            thbView1.Layers.Add(vec_.InterfaceITHBViewLayer)
        Catch ex As Exception
            ' The message shows the path that failed to load alongside the underlying error text.
            MessageBox.Show("Can't load file '" & thbFileListBox1.FileNameAndPath & "'! " & ex.Message)
        End Try
    End Sub

    Private Sub thbView1_EventRegionClick(ByVal region As THBRegion) Handles thbView1.EventRegionClick
        ' Fires when a region built in EventNewGeometry is clicked, and reports that region's
        ' geometry Id.
        MessageBox.Show("Region '" & region.Geometry.Id.ToString() & "' clicked!")
    End Sub

    Private Sub thbView1_EventMouseMove(ByVal Keys As THB.thbMouseKeys, ByVal x As Integer, ByVal y As Integer) Handles thbView1.EventMouseMove
        ' Updates the position label on every mouse move using the helper's formatting of the
        ' screen coordinates.
        lbPos.Text = Utils.MousePosToString(thbView1, x, y)
    End Sub

    Private Sub thbView1_EventNewGeometry(ByVal geometry As THBGeometry) Handles thbView1.EventNewGeometry
        Try
            Dim style As THB.THBGeometryStyle

            ' Shape is the default style. Point and Text geometries override it, and the check
            ' boxes can override either.
            style = styShape_

            If geometry.GeometryType = thbGeometryType.THB_GEOMETRY_POINT Then
                style = styPoint_
            End If

            If geometry.GeometryType = thbGeometryType.THB_GEOMETRY_TEXT Then
                style = styText_
            End If

            ' The order of these checks sets precedence. If both boxes are checked, styFilled_ is
            ' assigned first and then replaced, so styFilledTransparent_ wins.
            If cbFill.Checked = True Then style = styFilled_
            If cbFillTransparent.Checked = True Then style = styFilledTransparent_

            geometry.Style = style

            Dim region As THBRegion
            ' The geometry is wrapped in a region so it can be clicked and highlighted. The view's
            ' shared highlight style serves as the default.
            region = vf.CreateTHBRegionGeometry1(geometry, thbView1.Styles.HighlightStyle)
            ' When this box is checked, the marker style replaces whatever style was chosen above,
            ' for every geometry type, and the highlighted marker replaces the default highlight.
            If cbUseMarkerImage.Checked = True Then
                region.Geometry.Style = styPointSymbol_
                region.StyleHighlight = styPointSymbolHighlighted_
            End If
            ' A URL is attached only when the text box is not empty. Otherwise the region is left
            ' without one.
            If tbRegionUrl.Text.Length > 0 Then
                region.HyperlinkURL = tbRegionUrl.Text
            End If
            ' The add call is enclosed between BeginUpdate and EndUpdate, and both are inside the
            ' Try.
            vec_.BeginUpdate()

            ' The region's geometry interface is what gets stored, so the region's style and
            ' highlight travel with it into the sub-layer named "0".
            vec_.GetLayer("0").AddGeometry(region.InterfaceITHBGeometry)

            vec_.EndUpdate()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
