Imports THB

Public Class FormGeoTiles

    Public Sub New(ByVal vs As ViewSettings)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Any failure, such as a download error, shows only its message; the form still opens with
        ' whatever was configured before the failure.
        Try
            InitTHBView(vs)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub SetSkin(ByVal imgfac As THBImageFactory, ByVal utilfac As THBUtilsFactory, ByVal ctrl As THBView, ByVal wr As THBWebRequest)
        Dim imgStdFac As New THBImageStandardFactory
        'Lade Skin-Grafik in Imagelist und lade Layoutdefinitionsdatei
        Dim il As THBImageList = imgStdFac.CreateTHBImageList(10, 10)
        Dim img As THBImageEdit = imgfac.CreateTHBImageEdit()
        img.UseEnterpriseEdition = True
        img.LoadPictureFromUrl(wr, "http://webdemo.tileviewer.example/img/kopframeskin.png", thbImgFormat.Automatic, 0)
        il.LoadFromImage(img)

        wr.URL = "http://webdemo.tileviewer.example/img/kopframeskinmap.txt"
        wr.Start()
        ' Reads the bytes fetched by the Start call just above, so this must stay before wr is
        ' pointed at another URL.
        il.LoadCustomSizeMapFromMem(CType(wr.DownloadedData, Byte()))

        ctrl.UserInterface.SkinImageList = il

        'set color of scrollbar background to red
        With ctrl.Style.ScrollBar.Background
            .Color = RGB(255, 0, 0)
            .GradientColorsSet(RGB(255, 0, 0), RGB(255, 0, 0), RGB(0, 0, 0), RGB(0, 0, 0))
            .Gradient = True
        End With
    End Sub

    Private Sub SetBackground(ByVal imgfac As THBImageFactory, ByVal utilfac As THBUtilsFactory, ByVal ctrl As THBView, ByVal wr As THBWebRequest)
        'Lade Hintergrundbild welches als Wasserzeichen rechts unten eingeblendet wird
        Dim img As THBImageEdit = imgfac.CreateTHBImageEdit()
        img.UseEnterpriseEdition = True
        img.LoadPictureFromUrl(wr, "http://webdemo.tileviewer.example/img/thblogobackground.png", thbImgFormat.Automatic, 0)
        With ctrl.Style.MainPanel
            .Background.Gradient = False
            .Background.RefPic = img
            .Background.PicStretch = thbStretch.thbBestFit
            .Background.PicPosition = thbPosition.PICPOS_RD
        End With
    End Sub

    Private Sub InitTHBView(ByVal vs As ViewSettings)
        Dim ctrl As THBView = Me.ThbView1

        'create factories to create images and utils class
        Dim imgfac As New THBImageFactory
        Dim fac As New THBUtilsFactory
        Dim vecfac As New THBVectorFactory
        Dim wrfac As New THBWebRequestFactory
        ' One request object serves the skin, the watermark and the project load, and is disposed
        ' when this block ends, after LoadProject. The view keeps a request of its own.
        Using wr As THBWebRequest = wrfac.CreateTHBWebRequest

            'Configure view
            Utils.ApplyGlobalSettingsToTHBView(ctrl, vs)

            ctrl.THBWebRequest = wrfac.CreateTHBWebRequest
            ctrl.PopupMenu.Enabled = True
            ctrl.PopupMenu.NewStyle = True
            ctrl.PreviewScrollWindow.Enabled = True
            ctrl.Options.UseEnterpriseEdition = True
            ctrl.UserInterface.AddButton(thbViewButton.thbViewButtonProjects, thbControlAlign.thbAlignBottom)

            ' Skin and projects button are set before the Recreate and Redraw calls below.
            SetSkin(imgfac, fac, ctrl, wr)
            SetBackground(imgfac, fac, ctrl, wr)

            'recreate userinterface
            ctrl.UserInterface.Recreate()

            'update view
            ctrl.Redraw()

            'set logfile path
            ctrl.LogFile = "c:\\temp\\thbimagelog.txt"

            'create a geovectorfactory
            Dim geovecfac As New THBGeoVectorFactory
            Dim geoimgfac As New THBGeoImageFactory
            'set factories
            ctrl.THBVectorFactory = vecfac
            ctrl.THBUtilsFactory = fac
            ctrl.THBGeoImageFactory = geoimgfac
            ctrl.THBGeoVectorFactory = geovecfac

            ' Runs last, after all four factories are assigned and while wr is still open.
            ctrl.LoadProject("http://webdemo.tileviewer.example/projects/thbviewprojects/WorldReliefHTTP.thbvp", wr)
        End Using
    End Sub
End Class
