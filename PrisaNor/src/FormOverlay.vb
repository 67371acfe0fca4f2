Imports THB

''' <summary>
''' Demonstrate overlay and masking functions
''' </summary>
''' <remarks>
''' .Overlay
''' .BackColorOn (THBImageEdit)
''' .OverlayWith8BitMask
''' </remarks>
Public Class FormOverlay
    ' The three main constituents:
    Private ie As THBImageEdit
    Private ieMask As THBImageEdit
    Private ieOverlay As THBImageEdit

    Public Sub New(ByVal vs As ViewSettings)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Try
            ' The editors are created before any file loads, so a failed load leaves none of the
            ' fields Nothing.
            ie = New THBImageEdit
            ieMask = New THBImageEdit
            ieOverlay = New THBImageEdit

            ie.LoadPictureFromFile(Utils.GetPictureDir() + "eye320x200.jpg", thbImgFormat.Automatic)
            ieMask.LoadPictureFromFile(Utils.GetPictureDir() + "maskellipse320x200.bmp", thbImgFormat.Automatic)
            ieOverlay.LoadPictureFromFile(Utils.GetPictureDir() + "strike320x200.jpg", thbImgFormat.Automatic)

            ' For safety:
            ieMask.Color.Grayscale8Bit()

            ' All must have the same BPP and same size
            If Not ie.BitsPerPixel = ieOverlay.BitsPerPixel Then
                ' The overlay sets the format and size, and only ie is adapted to it.
                ie.Color.ConvertToBPP(ieOverlay.BitsPerPixel, thbDither.FLOYDSTEINBERG_DITHER, True)
            End If
            If Not (ie.Width = ieOverlay.Width) OrElse Not (ie.Height = ieOverlay.Height) Then
                ie.ImageProcessing.Resize(ieOverlay.Width, ieOverlay.Height, True)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#Region " Click events "
    Private Sub butInvert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butInvert.Click
        Try
            ' Invert the mask:
            ieMask.ImageProcessing.Invert()
            ' Inverting works in place, so each click flips the mask back and forth; the result
            ' panel only changes on the next overlay click.
            DrawMask()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ' Overlays image with opacity from 0 to 100
    Private Sub butOverlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butOverlay.Click
        Try
            Dim nOpacity As Integer
            Dim tie As THBImageEdit = Nothing

            ' Each pass starts from a fresh copy of the result picture, so the blends do not build
            ' on each other and ie itself is never changed.
            For nOpacity = 0 To 99
                tie = ie.Copy()

                ' Turn OFF the transparency when overlaying
                tie.BackColorOn = False

                tie.Overlay(ieOverlay, 0, 0, nOpacity, True)
                Utils.DrawToPanel(panResult, tie)
                tie.Dispose()
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub butOverlayWithMask_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butOverlayWithMask.Click
        Try
            ' We want to resize the MASK to the OVERLAY size,
            ' all must have the same size:
            ieMask.ImageProcessing.Resize(ieOverlay.Width, ieOverlay.Height, False)

            ' Do the masking ...
            Dim tie As THBImageEdit = ie.Copy()
            ' all must have the same BPP and size
            tie.OverlayWith8BitMask(ieOverlay, ieMask, 0, 0)

            Utils.DrawToPanel(panResult, tie)
            tie.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region " Drawing "

    Private Sub DrawMask()
        Utils.DrawToPanel(panMask, ieMask)
    End Sub

    Private Sub DrawOverlay()
        Utils.DrawToPanel(panOverlay, ieOverlay)
    End Sub

    Private Sub DrawResult()
        Utils.DrawToPanel(panResult, ie)
    End Sub

    ''' <summary>
    ''' The result panel is redrawn from ie, so a blended result shown in panResult is replaced by
    ''' the plain picture on the next repaint.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        DrawMask()
        DrawOverlay()
        DrawResult()
    End Sub

    Private Sub panMask_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles panMask.Paint
        DrawMask()
    End Sub

    Private Sub panOverlay_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles panOverlay.Paint
        DrawOverlay()
    End Sub

    Private Sub panResult_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles panResult.Paint
        DrawResult()
    End Sub
#End Region

End Class
