' Works as an image browser: a drive combo feeds a folder list, a clicked folder feeds a file
' list, and picking a file loads it as the only layer of thbView1. The constructor applies the
' shared view settings, turns on scrolling, the preview window and the popup menu, skins the view,
' and then primes the drive-to-folder chain once. Shapes drawn with the view's drawing buttons are
' not kept here; each one only brings up a message.
Imports THB

Public Class FormBrowser
    Private uf As THBUtilsFactory

    Public Sub New(ByVal vs As ViewSettings)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Try
            Utils.ApplyGlobalSettingsToTHBView(thbView1, vs)

            uf = New THBUtilsFactory

            thbView1.Scroll.Enabled = True
            thbView1.PreviewScrollWindow.Enabled = True

            'This provides a generic popup menu for the captured
            ' events on the layers
            thbView1.PopupMenu.Enabled = True

            ApplySkin()

            ' Called directly so the folder list opens on the combo's current drive. The handler
            ' ignores its arguments, so Nothing is fine. Files appear only after a folder is
            ' clicked, because only ClickFolder sets the file list path.
            thbDriveCombo1_SelectedIndexChanged(Nothing, EventArgs.Empty)
        Catch ex As Exception
            ' Any failure during setup, including a missing skin image, ends up here and the form
            ' still opens.
            MessageBox.Show("Error initializing viewer! " + ex.Message)
        End Try
    End Sub

    Private Sub ApplySkin()
        Dim c As THBControl
        c = thbView1.Style.MainPanel.InterfaceITHBControl

        c.Background.GradientColorsSet(Utils.RGB(251, 216, 197), Utils.RGB(251, 216, 197), Utils.RGB(150, 70, 26), Utils.RGB(150, 70, 26))


        Dim il As THBImageList
        Dim f As New THBImageStandardFactory
        ' The list's size is set again just below to wh, and the button size gets the same value,
        ' so every icon fits its button.
        il = f.CreateTHBImageList(22, 22)

        'Set buttons sizes (on your preferences)
        Dim wh As Integer
        wh = 16
        il.Width = wh
        il.Height = wh
        thbView1.Style.ButtonWidth = wh
        thbView1.Style.ButtonHeight = wh

        'Read iconlist images
        il.LoadFromFile(Utils.GetPictureDir() + "Wood2IL16.png", thbImgFormat.Automatic)
        ' Pure white pixels in the icon strip are drawn as transparent.
        il.TransparentImages = True
        il.TransparentColor = Utils.RGB(255, 255, 255)

        'Assign images to UI control buttons
        thbView1.ImageList = il

        With thbView1.UserInterface
            Dim alignBottom As thbControlAlign = thbControlAlign.thbAlignBottom
            Dim alignTop As thbControlAlign = thbControlAlign.thbAlignTop

            .Enabled = True
            .OverlapImage = False

            ' Starts from an empty button set, so the buttons below are the only ones shown.
            .Clear()

            .AddButton(thbViewButton.THBBTN_ZOOMIN, alignBottom)
            .AddButton(thbViewButton.THBBTN_ZOOMOUT, alignBottom)
            .AddButton(thbViewButton.THBBTN_ZOOMFIT, alignBottom)
            .AddButton(thbViewButton.THBBTN_ZOOMACTUAL, alignBottom)
            .AddButton(thbViewButton.THBBTN_FULLSCREEN, alignBottom)

            .AddButton(thbViewButton.THBBTN_DRAWPOINT, alignTop)
            .AddButton(thbViewButton.THBBTN_DRAWRECT, alignTop)
            .AddButton(thbViewButton.THBBTN_DRAWELLIPSE, alignTop)
            .AddButton(thbViewButton.THBBTN_DRAWLINE, alignTop)
            .AddButton(thbViewButton.THBBTN_DRAWPOLY, alignTop)
            .AddButton(thbViewButton.THBBTN_DRAWPOLYLINE, alignTop)
            .AddButton(thbViewButton.THBBTN_DRAWFREEHAND, alignTop)

            ' Rebuilds the UI after the button changes; Redraw then repaints the view.
            .RecreateIfRequired()
        End With

        thbView1.Redraw()


    End Sub

    Private Sub thbDriveCombo1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles thbDriveCombo1.SelectedIndexChanged
        thbFolderListBox1.Path = thbDriveCombo1.Drive
    End Sub

    Private Sub thbFolderListBox1_ClickFolder(ByVal sender As Object, ByVal e As System.EventArgs) Handles thbFolderListBox1.ClickFolder
        thbFileListBox1.Path = thbFolderListBox1.Path
    End Sub

    Private Sub thbFileListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles thbFileListBox1.SelectedIndexChanged
        Try
            ' If the load fails, the exception skips ClearAndAdd, so the image shown before stays
            ' in place.
            Dim mi As New THBImageStandard
            mi.LoadPictureFromFile(thbFileListBox1.FileNameAndPath, thbImgFormat.Automatic)

            Dim lay As THBViewLayer
            lay = mi.InterfaceITHBViewLayer

            lay.Name = "Image"
            ' Replaces every existing layer, so only one image is ever shown.
            thbView1.Layers.ClearAndAdd(lay)
        Catch ex As Exception
            MessageBox.Show("Can't load file '" + thbFileListBox1.FileNameAndPath + "' with Standard Edition loader! " + ex.Message)
        End Try
    End Sub


    Private Sub thbView1_EventNewGeometry(ByVal geometry As THB.THBGeometry) Handles thbView1.EventNewGeometry
        MessageBox.Show("For annotation please run the 'Geometry Drawing' form!")
    End Sub
End Class
