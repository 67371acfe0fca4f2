Imports System.Linq
Imports THB

Public Class PsdTests

    ''' <summary>How many pixels of the rendered view have the colour of Flower.psd's "Flower" layer.</summary>
    Private Shared Function FlowerPixels(ByVal view As THBView) As Integer
        ' Pumping first lets the view repaint after the last tick change, so the capture shows the
        ' current layer state and not an older frame.
        Ui.Pump()
        Dim n = 0
        Using shot As New Bitmap(view.Width, view.Height)
            view.DrawToBitmap(shot, New Rectangle(0, 0, view.Width, view.Height))
            ' Every second row and column is sampled, a quarter of the pixels; callers only
            ' compare the count with zero, so a sparse sample is enough.
            For y = 0 To shot.Height - 1 Step 2
                For x = 0 To shot.Width - 1 Step 2
                    ' ToArgb comparison needs an exact match with alpha 255, so blended edge
                    ' pixels of a slightly different shade are not counted.
                    If shot.GetPixel(x, y).ToArgb() = Color.FromArgb(230, 80, 120).ToArgb() Then n += 1
                Next
            Next
        End Using
        Return n
    End Function

    <Fact>
    Public Sub LayerListFollowsTheTicks()
        Ui.Run(Sub()
                   Dim f As FormPSD = Nothing
                   Assert.Empty(Ui.CaptureMessages(Sub() f = New FormPSD(New ViewSettings(False, True))))
                   f.Show()
                   Dim list = f.lbPSDLayers
                   Assert.Equal({"Summary Layer [Flat]", "Background", "Leaf", "Flower"}, list.Items.Cast(Of String)().ToArray())
                   ' Only the flat summary row at index 0 starts unticked; the three real layers
                   ' start ticked and visible.
                   Assert.Equal({False, True, True, True}, Enumerable.Range(0, 4).Select(Function(i) list.GetItemChecked(i)).ToArray())
                   Assert.True(FlowerPixels(f.thbView1) > 0)
                   ' Index 3 is the Flower row. Unticking it must remove every sampled flower
                   ' pixel, and ticking it again must bring them back, so the list drives
                   ' visibility both ways.
                   list.SetItemChecked(3, False)
                   Assert.Equal(0, FlowerPixels(f.thbView1))
                   list.SetItemChecked(3, True)
                   Assert.True(FlowerPixels(f.thbView1) > 0)
                   f.Close()
               End Sub)
    End Sub

End Class
