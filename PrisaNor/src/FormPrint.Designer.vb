Partial Class FormPrint
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        If Not thbView1 Is Nothing Then
            thbView1.Dispose()
            thbView1 = Nothing
        End If
        If Not ie_ Is Nothing Then
            ie_.Dispose()
            ie_ = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents thbView1 As THB.THBView
    Friend WithEvents PrintDialog2 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument2 As System.Drawing.Printing.PrintDocument
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cbDisplayedPartOnly As System.Windows.Forms.CheckBox
    Friend WithEvents butPrintPreview As System.Windows.Forms.Button
    Friend WithEvents butPrint As System.Windows.Forms.Button
    Friend WithEvents PrintPreviewDialog2 As System.Windows.Forms.PrintPreviewDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPrint))
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.thbView1 = New THB.THBView
        Me.PrintDialog2 = New System.Windows.Forms.PrintDialog
        Me.PrintDocument2 = New System.Drawing.Printing.PrintDocument
        Me.PrintPreviewDialog2 = New System.Windows.Forms.PrintPreviewDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cbDisplayedPartOnly = New System.Windows.Forms.CheckBox
        Me.butPrintPreview = New System.Windows.Forms.Button
        Me.butPrint = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PrintDocument1
        '
        '
        'PrintDialog1
        '
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'thbView1
        '
        Me.thbView1.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.thbView1.Location = New System.Drawing.Point(8, 8)
        Me.thbView1.Name = "thbView1"
        Me.thbView1.Size = New System.Drawing.Size(384, 192)
        Me.thbView1.TabIndex = 8
        Me.thbView1.Text = "thbView2"
        '
        'PrintDialog2
        '
        '
        'PrintDocument2
        '
        '
        'PrintPreviewDialog2
        '
        Me.PrintPreviewDialog2.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog2.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog2.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog2.Enabled = True
        Me.PrintPreviewDialog2.Icon = CType(resources.GetObject("PrintPreviewDialog2.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog2.Name = "printPreviewDialog1"
        Me.PrintPreviewDialog2.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.Panel1.Controls.Add(Me.cbDisplayedPartOnly)
        Me.Panel1.Controls.Add(Me.butPrintPreview)
        Me.Panel1.Controls.Add(Me.butPrint)
        Me.Panel1.Location = New System.Drawing.Point(10, 209)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(382, 53)
        Me.Panel1.TabIndex = 9
        '
        'cbDisplayedPartOnly
        '
        Me.cbDisplayedPartOnly.Location = New System.Drawing.Point(78, -3)
        Me.cbDisplayedPartOnly.Name = "cbDisplayedPartOnly"
        Me.cbDisplayedPartOnly.Size = New System.Drawing.Size(144, 24)
        Me.cbDisplayedPartOnly.TabIndex = 10
        Me.cbDisplayedPartOnly.Text = "DisplayedPartOnly"
        '
        'butPrintPreview
        '
        Me.butPrintPreview.Location = New System.Drawing.Point(230, -3)
        Me.butPrintPreview.Name = "butPrintPreview"
        Me.butPrintPreview.Size = New System.Drawing.Size(152, 23)
        Me.butPrintPreview.TabIndex = 9
        Me.butPrintPreview.Text = "PrintPreview"
        '
        'butPrint
        '
        Me.butPrint.Location = New System.Drawing.Point(230, 29)
        Me.butPrint.Name = "butPrint"
        Me.butPrint.Size = New System.Drawing.Size(152, 23)
        Me.butPrint.TabIndex = 8
        Me.butPrint.Text = "Print"
        '
        'FormPrint
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(400, 270)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.thbView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormPrint"
        Me.Text = "Print"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
