Imports THB
Imports System.Drawing.Printing

''' <summary>
''' Shows its own THBImageEdit picture in thbView1 and prints from it; the form owns ie_ and
''' releases it in Dispose.
''' </summary>
Public Class FormPrint
    Inherits System.Windows.Forms.Form

    Private ie_ As THB.THBImageEdit

    '-----------------------------------------------------------
    Public Sub New(ByVal vs As ViewSettings)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Failures are only reported in a message; the form still opens.
        Try
            Utils.ApplyGlobalSettingsToTHBView(thbView1, vs)
            Me.PrintDocument1.DocumentName = "THBImageDemo"
            ' load an image from the picture directory into our thbImageEdit control
            ' we are providing a valid image file name for loading
            ie_ = New THBImageEdit
            ie_.BackColorOn = False ' we are not interested in a background color for printing
            ie_.LoadPictureFromFile( _
                Utils.GetPictureDir() + "strike320x200.jpg", _
                thbImgFormat.Automatic _
            )

            ' With all this code so far, we still didn't have anything in the thbView1
            ' control that would show our image. So we take the layer of the
            ' thbImageEdit control, name it and add it to the layers stored in
            ' the thbView1 control
            Using layer As THBViewLayer = ie_.InterfaceITHBViewLayer
                layer.Name = "Picture"
                thbView1.Layers.ClearAndAdd(layer)
            End Using
        Catch e As Exception
            MessageBox.Show("Error initializing viewer! " & e.Message)
        End Try
    End Sub

    '-----------------------------------------------------------
    Private Sub butPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPrint.Click
        Dim pd As PrintDialog = New PrintDialog()
        ' Binding the document makes the printer chosen in the dialog apply to PrintDocument1.
        pd.Document = Me.PrintDocument1
        ' A preview leaves its own print controller on the document; the dialog wraps the one it finds.
        Me.PrintDocument1.PrintController = New StandardPrintController()

        Dim result As DialogResult = pd.ShowDialog()

        If result = DialogResult.OK Then
            ' print
            Me.PrintDocument1.Print()
        End If
    End Sub

    '-----------------------------------------------------------
    Private Sub butPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPrintPreview.Click
        ' Preview runs the same PrintPage handler as printing.
        ' A preview reuses a controller that the Print dialog left on the document, and prints through it.
        Me.PrintDocument1.PrintController = New PreviewPrintController()
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog1.ShowDialog()
    End Sub

    '-----------------------------------------------------------
    Private Sub PrintDocument1_EndPrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.EndPrint
    End Sub

    '-----------------------------------------------------------
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim wtd As THBRect

        ' The checkbox is read on every page, so preview and print use whatever it shows at that
        ' moment.
        If cbDisplayedPartOnly.Checked Then
            ' only the displayed part of the surface should be printed
            ' can't use the image size but just the displayed part
            wtd = ie_.Cnv.WorldToPixelRc(thbView1.WorldDisplayedPart)
            ' MarginBounds is in hundredths of an inch, matching PrinterUnit.Display; with 1-inch
            ' margins on Letter paper it is 650 x 900.
            ie_.PrintPart( _
                e.Graphics, _
                e.MarginBounds, _
                THB.THBGraphicsUnitType.FromPrinterUnit(System.Drawing.Printing.PrinterUnit.Display), _
                New System.Drawing.Rectangle(wtd.Left, wtd.Top, wtd.Width, wtd.Height) _
                    )
        Else
            ' print the total surface
            ie_.PrintPicAligned(e.Graphics, _
                e.MarginBounds, _
                THB.THBGraphicsUnitType.FromPrinterUnit(System.Drawing.Printing.PrinterUnit.Display), _
                True, _
                thbPosition.PICPOS_RC, _
                thbStretch.thbBestFit _
                )
        End If

    End Sub

End Class
