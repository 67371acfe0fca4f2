<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGeoTiles
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ThbView1.Dispose()
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ThbView1 As THB.THBView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ThbView1 = New THB.THBView()
        Me.SuspendLayout()
        '
        'ThbView1
        '
        Me.ThbView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ThbView1.Location = New System.Drawing.Point(0, 0)
        Me.ThbView1.Name = "ThbView1"
        Me.ThbView1.Size = New System.Drawing.Size(292, 273)
        Me.ThbView1.TabIndex = 0
        Me.ThbView1.Text = "ThbView1"
        '
        'FormGeoTiles
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.Add(Me.ThbView1)
        Me.Name = "FormGeoTiles"
        Me.Text = "Viewer"
        Me.ResumeLayout(False)

    End Sub

End Class
