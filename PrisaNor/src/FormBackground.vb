Imports THB

''' <summary>
''' Four views share the global settings and differ only in how the main panel background draws its
''' picture, so they can be compared side by side.
''' </summary>
Public Class FormBackground

    ''' <summary>
    ''' One Try covers all four panels. An exception shows its message and leaves every later panel
    ''' unconfigured.
    ''' </summary>
    Public Sub New(ByVal vs As ViewSettings)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Try
            Utils.ApplyGlobalSettingsToTHBView(thbView1, vs)
            Utils.ApplyGlobalSettingsToTHBView(thbView2, vs)
            Utils.ApplyGlobalSettingsToTHBView(thbView3, vs)
            Utils.ApplyGlobalSettingsToTHBView(thbView4, vs)

            Dim mi As New THBImageStandard()
            Dim c As THBControl

            'Set solid color
            c = thbView1.Style.MainPanel.InterfaceITHBControl
            c.Background.ColorOn = True
            c.Background.Color = Utils.ToTHBColor(Color.White)

            'Load image file
            mi = New THBImageStandard
            mi.LoadPictureFromFile(Utils.GetPictureDir() + "THBLogo.gif", thbImgFormat.Automatic)


            'Apply to background
            'Just set reference or make a copy
            c.Background.RefPic = mi
            c.Background.PicKeepAspect = True
            c.Background.PicPosition = thbPosition.PICPOS_CC
            c.Background.PicStretch = thbStretch.STRETCH_NONE

            'Make sure object is redrawn
            thbView1.UserInterface.Recreate()


            'Set solid color
            c = thbView2.Style.MainPanel.InterfaceITHBControl
            c.Background.ColorOn = True
            c.Background.Color = Utils.ToTHBColor(255, 255, 255)

            'Load image file
            mi = New THBImageStandard
            mi.LoadPictureFromFile(Utils.GetPictureDir() + "2.gif", thbImgFormat.Automatic)


            'Apply to background
            'Just set reference or make a copy
            c.Background.RefPic = mi
            c.Background.PicKeepAspect = True
            c.Background.PicPosition = thbPosition.PICPOS_CC
            ' Panels 2 and 3 load the same picture and differ only in stretch mode. Here the
            ' picture is stretched only when it is smaller than the panel.
            c.Background.PicStretch = thbStretch.THBSTRETCH_IF_TOO_SMALL

            'Make sure object is redrawn
            thbView2.UserInterface.Recreate()


            'Set solid color
            c = thbView3.Style.MainPanel.InterfaceITHBControl
            c.Background.ColorOn = True
            c.Background.Color = Utils.ToTHBColor(255, 255, 255)

            'Load image file
            mi = New THBImageStandard
            mi.LoadPictureFromFile(Utils.GetPictureDir() + "2.gif", thbImgFormat.Automatic)


            'Apply to background
            'Just set reference or make a copy
            c.Background.RefPic = mi
            c.Background.PicKeepAspect = True
            c.Background.PicPosition = thbPosition.PICPOS_CC
            c.Background.PicStretch = thbStretch.STRETCH_BOTH

            'Make sure object is redrawn
            thbView3.UserInterface.Recreate()

            'Set solid color
            c = thbView4.Style.MainPanel.InterfaceITHBControl
            c.Background.ColorOn = True
            c.Background.Color = Utils.ToTHBColor(255, 255, 255)

            'Load image file
            mi = New THBImageStandard
            ' This panel repeats panel 1's picture and placement. The transparent draw mode and
            ' the gradient below are what set it apart.
            mi.LoadPictureFromFile(Utils.GetPictureDir() + "THBLogo.gif", thbImgFormat.Automatic)

            'Change draw option
            mi.DrawMode = thbDrawMode.THBDRAW_TRANSPARENT_BACKCOLOR


            'Apply to background
            'Just set reference or make a copy
            c.Background.RefPic = mi
            c.Background.PicKeepAspect = True
            c.Background.PicPosition = thbPosition.PICPOS_CC
            c.Background.PicStretch = thbStretch.STRETCH_NONE

            'Prepare gradient
            c.Background.Gradient = True
            ' The gradient is set after Gradient is switched on, and it is drawn together with the
            ' centred, unstretched picture.
            c.Background.GradientColorsSet(Utils.ToTHBColor(255, 0, 0), _
                                        Utils.ToTHBColor(255, 0, 0), _
                                        Utils.ToTHBColor(0, 0, 0), _
                                        Utils.ToTHBColor(0, 0, 0))

            'Make sure object is redrawn
            thbView4.UserInterface.Recreate()


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lays the views out as a 2x2 grid with off1 pixels around each cell. InitializeComponent
    ''' creates the views before it sets ClientSize, so they exist whenever this runs.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)

        Dim w2 As Integer
        Dim h2 As Integer
        Dim off1 As Integer
        Dim tw As Integer
        Dim th As Integer

        ' CInt rounds halves to even. At the designer size 392x389 this gives w2 = 196, h2 = 194
        ' (from 194.5), tw = 186 and th = 184 (from 184.5).
        w2 = CInt(ClientRectangle.Width / 2)
        h2 = CInt(ClientRectangle.Height / 2)

        off1 = 5

        tw = CInt((ClientRectangle.Width / 2) - (2 * off1))
        th = CInt((ClientRectangle.Height / 2) - (2 * off1))

        thbView1.Left = off1
        thbView1.Top = off1

        thbView2.Left = off1
        thbView2.Top = h2 + off1

        thbView3.Left = w2 + off1
        thbView3.Top = off1

        thbView4.Left = w2 + off1
        thbView4.Top = h2 + off1

        thbView1.Width = tw
        thbView1.Height = th

        thbView2.Width = tw
        thbView2.Height = th

        thbView3.Width = tw
        thbView3.Height = th

        thbView4.Width = tw
        thbView4.Height = th
    End Sub


End Class
