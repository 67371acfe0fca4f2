' Shows one image two ways: as a layer in the view control and painted straight onto a panel
' through a device context. The form keeps its own image instance in imgstd for the panel. Each
' option handler copies the checked control into that image, and position and scrolling also go to
' the view's scroll settings. Every handler then repaints the panel and redraws the view, so both
' always reflect the current choices.
#Region "Imports"

Imports THB
Imports PrisaNor

#End Region

Public Class FormPosition

#Region "Non designer code"

    ''' <summary>
    ''' Image painted onto the panel; the option handlers change its keep-aspect, position and
    ''' stretch settings.
    ''' </summary>
    Private imgstd As THB.THBImageStandard

    Public Sub New(ByVal vs As ViewSettings)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Try
            Utils.ApplyGlobalSettingsToTHBView(thbView1, vs)
            imgstd = New THBImageStandard
            imgstd.LoadPictureFromFile(Utils.GetPictureDir & "aircrafts000.gif", thbImgFormat.Automatic)
            ' A separate instance from the same file becomes the view's only layer, so stretch and
            ' keep-aspect changes made to imgstd don't reach it.
            Dim img As New THBImageStandard
            img.LoadPictureFromFile(Utils.GetPictureDir & "aircrafts000.gif", thbImgFormat.Automatic)
            Dim layer As THBViewLayer = img.InterfaceITHBViewLayer
            layer.Name = "Layer0"
            thbView1.Layers.ClearAndAdd(layer)
            ' These assignments come after imgstd is created, because a Checked change raises the
            ' handlers, which use imgstd and draw.
            rbLU.Checked = True
            rbStretchNone.Checked = True
            cbScrolling.Checked = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region

    Private Sub cbKeepAspect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbKeepAspect.CheckedChanged
        imgstd.KeepAspect = cbKeepAspect.Checked
        DrawToPanel()
        thbView1.Redraw()
    End Sub

    Private Sub rbPosition_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbRD.CheckedChanged, rbRC.CheckedChanged, rbRU.CheckedChanged, rbCD.CheckedChanged, rbCC.CheckedChanged, rbCU.CheckedChanged, rbLD.CheckedChanged, rbLC.CheckedChanged, rbLU.CheckedChanged
        ' Switching buttons raises this for both the old and the new button, so it reads the
        ' current checked button rather than the sender.
        Dim pos As thbPosition = thbPosition.PICPOS_LU
        If rbLU.Checked Then
            pos = thbPosition.PICPOS_LU
        ElseIf rbLC.Checked Then
            pos = thbPosition.PICPOS_LC
        ElseIf rbLD.Checked Then
            pos = thbPosition.PICPOS_LD
        ElseIf rbCU.Checked Then
            pos = thbPosition.PICPOS_CU
        ElseIf rbCC.Checked Then
            pos = thbPosition.PICPOS_CC
        ElseIf rbCD.Checked Then
            pos = thbPosition.PICPOS_CD
        ElseIf rbRU.Checked Then
            pos = thbPosition.PICPOS_RU
        ElseIf rbRC.Checked Then
            pos = thbPosition.PICPOS_RC
        ElseIf rbRD.Checked Then
            pos = thbPosition.PICPOS_RD
        End If
        imgstd.PositionPic = pos
        ' The same position also sets where the view's scroll area is placed.
        thbView1.Scroll.ViewAreaPosition = pos
        DrawToPanel()
        thbView1.Redraw()
    End Sub

    Private Sub rbStretch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbStretchNone.CheckedChanged, rbStretchHorizontal.CheckedChanged, rbStretchVertical.CheckedChanged, rbStretchBoth.CheckedChanged
        Dim s As thbStretch = thbStretch.STRETCH_NONE
        If rbStretchNone.Checked Then
            s = thbStretch.STRETCH_NONE
        ElseIf rbStretchHorizontal.Checked Then
            s = thbStretch.STRETCH_HORIZ
        ElseIf rbStretchVertical.Checked Then
            s = thbStretch.STRETCH_VERT
        ElseIf rbStretchBoth.Checked Then
            s = thbStretch.STRETCH_BOTH
        End If
        imgstd.StretchPic = s
        DrawToPanel()
        thbView1.Redraw()
    End Sub

    Private Sub cbScrolling_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbScrolling.CheckedChanged
        ' Affects only the view, though the panel is repainted too.
        thbView1.Scroll.Enabled = cbScrolling.Checked
        DrawToPanel()
        thbView1.Redraw()
    End Sub

#Region "Draw To Panel"

    'draw the image to a panel
    Private Sub DrawToPanel()
        DrawToPanel(panel1, imgstd)
    End Sub

    Private Sub DrawToPanel(ByVal pan As System.Windows.Forms.Panel, ByVal ieImage As THBImageStandard)
        ' The drawing call takes a raw device context passed as Int64, so a context is taken from
        ' the panel's window handle.
        Dim gr As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(pan.Handle)
        Try
            Dim hdc As System.IntPtr = gr.GetHdc
            Try
                With pan.ClientRectangle
                    ' Passes edges, not a size: a 300 by 200 client area gives 0, 0, 300, 200.
                    ieImage.DrawPic(hdc.ToInt64, thbGraphicsUnit.thbUnitPixel, .Left, .Top, .Right, .Bottom)
                End With
            Finally
                ' Released in Finally so the context is returned even when drawing throws.
                gr.ReleaseHdc(hdc)
            End Try

        Catch ex As Exception
        End Try
        gr.Dispose()
    End Sub


#End Region

End Class
