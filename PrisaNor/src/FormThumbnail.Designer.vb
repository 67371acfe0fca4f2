Partial Class FormThumbnail
	Inherits System.Windows.Forms.Form

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If (Not (components Is Nothing)) Then
				components.Dispose()
			End If
		End If
		If (Not (uf Is Nothing)) Then
			uf.Dispose()
			uf = Nothing
		End If
		If (Not (ThbThumbnail1 Is Nothing)) Then
			ThbThumbnail1.Dispose()
			ThbThumbnail1 = Nothing
		End If
		Dim i As Integer
		For i = 0 To disposeme_.Count - 1
			CType(disposeme_(i), IDisposable).Dispose()
			disposeme_(i) = Nothing
		Next i
		MyBase.Dispose(disposing)
	End Sub

       Private components As System.ComponentModel.IContainer
       Friend WithEvents panel1 As System.Windows.Forms.Panel
       Friend WithEvents thbFolderListBox1 As THB.THBFolderListBox
       Friend WithEvents thbDriveCombo1 As THB.THBDriveCombo
       Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
       Friend WithEvents ThbThumbnail1 As THB.THBThumbnail
	Friend WithEvents lblSelected As System.Windows.Forms.Label

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
           Me.panel1 = New System.Windows.Forms.Panel()
           Me.thbFolderListBox1 = New THB.THBFolderListBox()
           Me.thbDriveCombo1 = New THB.THBDriveCombo()
           Me.Splitter1 = New System.Windows.Forms.Splitter()
           Me.ThbThumbnail1 = New THB.THBThumbnail()
           Me.lblSelected = New System.Windows.Forms.Label()
           Me.panel1.SuspendLayout()
           Me.SuspendLayout()
           '
           'panel1
           '
           Me.panel1.Controls.Add(Me.thbFolderListBox1)
           Me.panel1.Controls.Add(Me.thbDriveCombo1)
           Me.panel1.Dock = System.Windows.Forms.DockStyle.Left
           Me.panel1.Location = New System.Drawing.Point(0, 0)
           Me.panel1.Name = "panel1"
           Me.panel1.Size = New System.Drawing.Size(136, 398)
           Me.panel1.TabIndex = 13
           '
           'thbFolderListBox1
           '
           Me.thbFolderListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
           Me.thbFolderListBox1.ItemHeight = 16
           Me.thbFolderListBox1.Location = New System.Drawing.Point(8, 32)
           Me.thbFolderListBox1.Name = "thbFolderListBox1"
           Me.thbFolderListBox1.Path = ""
           Me.thbFolderListBox1.Size = New System.Drawing.Size(120, 356)
           Me.thbFolderListBox1.TabIndex = 8
           '
           'thbDriveCombo1
           '
           Me.thbDriveCombo1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
           Me.thbDriveCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
           Me.thbDriveCombo1.ItemHeight = 16
           Me.thbDriveCombo1.Location = New System.Drawing.Point(8, 8)
           Me.thbDriveCombo1.Name = "thbDriveCombo1"
           Me.thbDriveCombo1.Size = New System.Drawing.Size(121, 22)
           Me.thbDriveCombo1.TabIndex = 7
           '
           'Splitter1
           '
           Me.Splitter1.Location = New System.Drawing.Point(136, 0)
           Me.Splitter1.Name = "Splitter1"
           Me.Splitter1.Size = New System.Drawing.Size(3, 398)
           Me.Splitter1.TabIndex = 14
           Me.Splitter1.TabStop = False
           '
           'ThbThumbnail1
           '
           Me.ThbThumbnail1.Dock = System.Windows.Forms.DockStyle.Fill
           Me.ThbThumbnail1.Location = New System.Drawing.Point(139, 0)
           Me.ThbThumbnail1.Name = "ThbThumbnail1"
           Me.ThbThumbnail1.Size = New System.Drawing.Size(525, 398)
           Me.ThbThumbnail1.TabIndex = 15
           Me.ThbThumbnail1.Text = "ThbThumbnail1"
           '
           'lblSelected
           '
           Me.lblSelected.Dock = System.Windows.Forms.DockStyle.Bottom
           Me.lblSelected.Location = New System.Drawing.Point(139, 375)
           Me.lblSelected.Name = "lblSelected"
           Me.lblSelected.Size = New System.Drawing.Size(525, 23)
           Me.lblSelected.TabIndex = 16
           '
           'FormThumbnail
           '
           Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
           Me.ClientSize = New System.Drawing.Size(664, 398)
           Me.Controls.Add(Me.lblSelected)
           Me.Controls.Add(Me.ThbThumbnail1)
           Me.Controls.Add(Me.Splitter1)
           Me.Controls.Add(Me.panel1)
           Me.Name = "FormThumbnail"
           Me.Text = "Thumbnail Viewer"
           Me.panel1.ResumeLayout(False)
           Me.ResumeLayout(False)

	End Sub
End Class
