Partial Class FormShow
	Inherits System.Windows.Forms.Form

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If (Not (components Is Nothing)) Then
				components.Dispose()
			End If
		End If
           ThbView1.Dispose()
		MyBase.Dispose(disposing)
	End Sub

   Private components As System.ComponentModel.IContainer
   Friend WithEvents ThbView1 As THB.THBView

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
           Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormShow))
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
           'FormShow
           '
           Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
           Me.ClientSize = New System.Drawing.Size(292, 273)
           Me.Controls.Add(Me.ThbView1)
           Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
           Me.Name = "FormShow"
           Me.Text = "Viewer"
           Me.ResumeLayout(False)

	End Sub
End Class
