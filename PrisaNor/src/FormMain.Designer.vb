Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If (Not (components) Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents butSimpleBrowser As System.Windows.Forms.Button
    Friend WithEvents butVectorNorthAmerica As System.Windows.Forms.Button
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents butPsd As System.Windows.Forms.Button
    Friend WithEvents butTwainModeless As System.Windows.Forms.Button
    Friend WithEvents butThumbnails As System.Windows.Forms.Button
    Friend WithEvents butTwain As System.Windows.Forms.Button
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents butAIP As System.Windows.Forms.Button
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents butOverlay As System.Windows.Forms.Button
    Friend WithEvents butEffects As System.Windows.Forms.Button
    Friend WithEvents butBrowserPro As System.Windows.Forms.Button
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents butGeometryViewing As System.Windows.Forms.Button
    Friend WithEvents butGeometryDrawing As System.Windows.Forms.Button
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents pictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents pictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents butPrint As System.Windows.Forms.Button
    Friend WithEvents butBackgroundDemo As System.Windows.Forms.Button
    Friend WithEvents butScrolling As System.Windows.Forms.Button
    Friend WithEvents cbUseDirectX As System.Windows.Forms.CheckBox
    Friend WithEvents cbUseGDIPlus As System.Windows.Forms.CheckBox
    Friend WithEvents butGeoTiles As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lbProjectFiles As System.Windows.Forms.ListBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents butPosition As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.butSimpleBrowser = New System.Windows.Forms.Button
        Me.butVectorNorthAmerica = New System.Windows.Forms.Button
        Me.label7 = New System.Windows.Forms.Label
        Me.butPsd = New System.Windows.Forms.Button
        Me.butTwainModeless = New System.Windows.Forms.Button
        Me.butThumbnails = New System.Windows.Forms.Button
        Me.butTwain = New System.Windows.Forms.Button
        Me.label6 = New System.Windows.Forms.Label
        Me.butAIP = New System.Windows.Forms.Button
        Me.label5 = New System.Windows.Forms.Label
        Me.butOverlay = New System.Windows.Forms.Button
        Me.butEffects = New System.Windows.Forms.Button
        Me.butBrowserPro = New System.Windows.Forms.Button
        Me.label4 = New System.Windows.Forms.Label
        Me.butGeometryViewing = New System.Windows.Forms.Button
        Me.butGeometryDrawing = New System.Windows.Forms.Button
        Me.label3 = New System.Windows.Forms.Label
        Me.pictureBox2 = New System.Windows.Forms.PictureBox
        Me.label2 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.pictureBox1 = New System.Windows.Forms.PictureBox
        Me.butPrint = New System.Windows.Forms.Button
        Me.butBackgroundDemo = New System.Windows.Forms.Button
        Me.butScrolling = New System.Windows.Forms.Button
        Me.butPosition = New System.Windows.Forms.Button
        Me.cbUseDirectX = New System.Windows.Forms.CheckBox
        Me.cbUseGDIPlus = New System.Windows.Forms.CheckBox
        Me.butGeoTiles = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lbProjectFiles = New System.Windows.Forms.ListBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'butSimpleBrowser
        '
        Me.butSimpleBrowser.BackColor = System.Drawing.Color.LemonChiffon
        Me.butSimpleBrowser.Location = New System.Drawing.Point(16, 347)
        Me.butSimpleBrowser.Name = "butSimpleBrowser"
        Me.butSimpleBrowser.Size = New System.Drawing.Size(120, 23)
        Me.butSimpleBrowser.TabIndex = 52
        Me.butSimpleBrowser.Text = "Simple Browser"
        Me.butSimpleBrowser.UseVisualStyleBackColor = False
        '
        'butVectorNorthAmerica
        '
        Me.butVectorNorthAmerica.BackColor = System.Drawing.Color.LemonChiffon
        Me.butVectorNorthAmerica.Location = New System.Drawing.Point(272, 283)
        Me.butVectorNorthAmerica.Name = "butVectorNorthAmerica"
        Me.butVectorNorthAmerica.Size = New System.Drawing.Size(248, 23)
        Me.butVectorNorthAmerica.TabIndex = 51
        Me.butVectorNorthAmerica.Text = "North America"
        Me.butVectorNorthAmerica.UseVisualStyleBackColor = False
        '
        'label7
        '
        Me.label7.BackColor = System.Drawing.Color.Black
        Me.label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.label7.ForeColor = System.Drawing.Color.White
        Me.label7.Location = New System.Drawing.Point(272, 251)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(248, 23)
        Me.label7.TabIndex = 50
        Me.label7.Text = "THBVector Professional Edition:"
        Me.label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butPsd
        '
        Me.butPsd.BackColor = System.Drawing.Color.LemonChiffon
        Me.butPsd.Location = New System.Drawing.Point(16, 443)
        Me.butPsd.Name = "butPsd"
        Me.butPsd.Size = New System.Drawing.Size(248, 23)
        Me.butPsd.TabIndex = 49
        Me.butPsd.Text = "PSD Layer Drawing"
        Me.butPsd.UseVisualStyleBackColor = False
        '
        'butTwainModeless
        '
        Me.butTwainModeless.BackColor = System.Drawing.Color.LemonChiffon
        Me.butTwainModeless.Location = New System.Drawing.Point(136, 507)
        Me.butTwainModeless.Name = "butTwainModeless"
        Me.butTwainModeless.Size = New System.Drawing.Size(128, 23)
        Me.butTwainModeless.TabIndex = 48
        Me.butTwainModeless.Text = "Twain Modeless"
        Me.butTwainModeless.UseVisualStyleBackColor = False
        '
        'butThumbnails
        '
        Me.butThumbnails.BackColor = System.Drawing.Color.LemonChiffon
        Me.butThumbnails.Location = New System.Drawing.Point(144, 315)
        Me.butThumbnails.Name = "butThumbnails"
        Me.butThumbnails.Size = New System.Drawing.Size(120, 23)
        Me.butThumbnails.TabIndex = 47
        Me.butThumbnails.Text = "Thumbnails"
        Me.butThumbnails.UseVisualStyleBackColor = False
        '
        'butTwain
        '
        Me.butTwain.BackColor = System.Drawing.Color.LemonChiffon
        Me.butTwain.Location = New System.Drawing.Point(16, 507)
        Me.butTwain.Name = "butTwain"
        Me.butTwain.Size = New System.Drawing.Size(112, 23)
        Me.butTwain.TabIndex = 46
        Me.butTwain.Text = "Twain"
        Me.butTwain.UseVisualStyleBackColor = False
        '
        'label6
        '
        Me.label6.BackColor = System.Drawing.Color.Black
        Me.label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.label6.ForeColor = System.Drawing.Color.White
        Me.label6.Location = New System.Drawing.Point(16, 475)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(248, 23)
        Me.label6.TabIndex = 45
        Me.label6.Text = "THBImage Twain AddOn:"
        Me.label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butAIP
        '
        Me.butAIP.BackColor = System.Drawing.Color.LemonChiffon
        Me.butAIP.Location = New System.Drawing.Point(16, 411)
        Me.butAIP.Name = "butAIP"
        Me.butAIP.Size = New System.Drawing.Size(248, 23)
        Me.butAIP.TabIndex = 44
        Me.butAIP.Text = "Advanced Image Processing"
        Me.butAIP.UseVisualStyleBackColor = False
        '
        'label5
        '
        Me.label5.BackColor = System.Drawing.Color.Black
        Me.label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.label5.ForeColor = System.Drawing.Color.White
        Me.label5.Location = New System.Drawing.Point(16, 379)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(248, 23)
        Me.label5.TabIndex = 43
        Me.label5.Text = "THBImage Enterprise Edition:"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butOverlay
        '
        Me.butOverlay.BackColor = System.Drawing.Color.LemonChiffon
        Me.butOverlay.Location = New System.Drawing.Point(16, 315)
        Me.butOverlay.Name = "butOverlay"
        Me.butOverlay.Size = New System.Drawing.Size(120, 23)
        Me.butOverlay.TabIndex = 42
        Me.butOverlay.Text = "Overlay"
        Me.butOverlay.UseVisualStyleBackColor = False
        '
        'butEffects
        '
        Me.butEffects.BackColor = System.Drawing.Color.LemonChiffon
        Me.butEffects.Location = New System.Drawing.Point(144, 283)
        Me.butEffects.Name = "butEffects"
        Me.butEffects.Size = New System.Drawing.Size(120, 23)
        Me.butEffects.TabIndex = 41
        Me.butEffects.Text = "Effects"
        Me.butEffects.UseVisualStyleBackColor = False
        '
        'butBrowserPro
        '
        Me.butBrowserPro.BackColor = System.Drawing.Color.LemonChiffon
        Me.butBrowserPro.Location = New System.Drawing.Point(16, 283)
        Me.butBrowserPro.Name = "butBrowserPro"
        Me.butBrowserPro.Size = New System.Drawing.Size(120, 23)
        Me.butBrowserPro.TabIndex = 40
        Me.butBrowserPro.Text = "Browser"
        Me.butBrowserPro.UseVisualStyleBackColor = False
        '
        'label4
        '
        Me.label4.BackColor = System.Drawing.Color.Black
        Me.label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.label4.ForeColor = System.Drawing.Color.White
        Me.label4.Location = New System.Drawing.Point(16, 251)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(248, 23)
        Me.label4.TabIndex = 39
        Me.label4.Text = "THBImage Professional Edition:"
        Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butGeometryViewing
        '
        Me.butGeometryViewing.BackColor = System.Drawing.Color.LemonChiffon
        Me.butGeometryViewing.Location = New System.Drawing.Point(272, 219)
        Me.butGeometryViewing.Name = "butGeometryViewing"
        Me.butGeometryViewing.Size = New System.Drawing.Size(248, 23)
        Me.butGeometryViewing.TabIndex = 38
        Me.butGeometryViewing.Text = "Geometry Viewing"
        Me.butGeometryViewing.UseVisualStyleBackColor = False
        '
        'butGeometryDrawing
        '
        Me.butGeometryDrawing.BackColor = System.Drawing.Color.LemonChiffon
        Me.butGeometryDrawing.Location = New System.Drawing.Point(272, 187)
        Me.butGeometryDrawing.Name = "butGeometryDrawing"
        Me.butGeometryDrawing.Size = New System.Drawing.Size(248, 23)
        Me.butGeometryDrawing.TabIndex = 37
        Me.butGeometryDrawing.Text = "Geometry Drawing"
        Me.butGeometryDrawing.UseVisualStyleBackColor = False
        '
        'label3
        '
        Me.label3.BackColor = System.Drawing.Color.Black
        Me.label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.label3.ForeColor = System.Drawing.Color.White
        Me.label3.Location = New System.Drawing.Point(272, 155)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(248, 23)
        Me.label3.TabIndex = 36
        Me.label3.Text = "THBVector Standard Edition:"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pictureBox2
        '
        Me.pictureBox2.Image = CType(resources.GetObject("pictureBox2.Image"), System.Drawing.Image)
        Me.pictureBox2.Location = New System.Drawing.Point(208, 51)
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Size = New System.Drawing.Size(296, 80)
        Me.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictureBox2.TabIndex = 35
        Me.pictureBox2.TabStop = False
        '
        'label2
        '
        Me.label2.BackColor = System.Drawing.Color.Black
        Me.label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.label2.ForeColor = System.Drawing.Color.White
        Me.label2.Location = New System.Drawing.Point(16, 155)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(248, 23)
        Me.label2.TabIndex = 34
        Me.label2.Text = "THBImage Standard Edition:"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label1
        '
        Me.label1.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(200, 11)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(100, 23)
        Me.label1.TabIndex = 33
        Me.label1.Text = "presents"
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        Me.pictureBox1.Location = New System.Drawing.Point(16, 11)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(176, 88)
        Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pictureBox1.TabIndex = 32
        Me.pictureBox1.TabStop = False
        '
        'butPrint
        '
        Me.butPrint.BackColor = System.Drawing.Color.LemonChiffon
        Me.butPrint.Location = New System.Drawing.Point(192, 187)
        Me.butPrint.Name = "butPrint"
        Me.butPrint.Size = New System.Drawing.Size(72, 23)
        Me.butPrint.TabIndex = 31
        Me.butPrint.Text = "Print"
        Me.butPrint.UseVisualStyleBackColor = False
        '
        'butBackgroundDemo
        '
        Me.butBackgroundDemo.BackColor = System.Drawing.Color.LemonChiffon
        Me.butBackgroundDemo.Location = New System.Drawing.Point(144, 219)
        Me.butBackgroundDemo.Name = "butBackgroundDemo"
        Me.butBackgroundDemo.Size = New System.Drawing.Size(120, 23)
        Me.butBackgroundDemo.TabIndex = 30
        Me.butBackgroundDemo.Text = "Background"
        Me.butBackgroundDemo.UseVisualStyleBackColor = False
        '
        'butScrolling
        '
        Me.butScrolling.BackColor = System.Drawing.Color.LemonChiffon
        Me.butScrolling.Location = New System.Drawing.Point(16, 187)
        Me.butScrolling.Name = "butScrolling"
        Me.butScrolling.Size = New System.Drawing.Size(168, 23)
        Me.butScrolling.TabIndex = 29
        Me.butScrolling.Text = "Scrolling/Zooming"
        Me.butScrolling.UseVisualStyleBackColor = False
        '
        'butPosition
        '
        Me.butPosition.BackColor = System.Drawing.Color.LemonChiffon
        Me.butPosition.Location = New System.Drawing.Point(16, 219)
        Me.butPosition.Name = "butPosition"
        Me.butPosition.Size = New System.Drawing.Size(120, 23)
        Me.butPosition.TabIndex = 28
        Me.butPosition.Text = "Position"
        Me.butPosition.UseVisualStyleBackColor = False
        '
        'cbUseDirectX
        '
        Me.cbUseDirectX.AutoSize = True
        Me.cbUseDirectX.Location = New System.Drawing.Point(17, 570)
        Me.cbUseDirectX.Name = "cbUseDirectX"
        Me.cbUseDirectX.Size = New System.Drawing.Size(101, 21)
        Me.cbUseDirectX.TabIndex = 53
        Me.cbUseDirectX.Text = "UseDirectX"
        Me.cbUseDirectX.UseVisualStyleBackColor = True
        '
        'cbUseGDIPlus
        '
        Me.cbUseGDIPlus.AutoSize = True
        Me.cbUseGDIPlus.Checked = True
        Me.cbUseGDIPlus.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbUseGDIPlus.Location = New System.Drawing.Point(17, 597)
        Me.cbUseGDIPlus.Name = "cbUseGDIPlus"
        Me.cbUseGDIPlus.Size = New System.Drawing.Size(111, 21)
        Me.cbUseGDIPlus.TabIndex = 54
        Me.cbUseGDIPlus.Text = "Use GDIPlus"
        Me.cbUseGDIPlus.UseVisualStyleBackColor = True
        '
        'butGeoTiles
        '
        Me.butGeoTiles.BackColor = System.Drawing.Color.LemonChiffon
        Me.butGeoTiles.Location = New System.Drawing.Point(272, 576)
        Me.butGeoTiles.Name = "butGeoTiles"
        Me.butGeoTiles.Size = New System.Drawing.Size(248, 23)
        Me.butGeoTiles.TabIndex = 56
        Me.butGeoTiles.Text = "GeoTiles"
        Me.butGeoTiles.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Black
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(272, 544)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(248, 23)
        Me.Label8.TabIndex = 55
        Me.Label8.Text = "THBGeo Tile Viewer:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Black
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(17, 544)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(119, 23)
        Me.Label9.TabIndex = 57
        Me.Label9.Text = "Global Settings:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbProjectFiles
        '
        Me.lbProjectFiles.FormattingEnabled = True
        Me.lbProjectFiles.ItemHeight = 17
        Me.lbProjectFiles.Location = New System.Drawing.Point(272, 361)
        Me.lbProjectFiles.Name = "lbProjectFiles"
        Me.lbProjectFiles.Size = New System.Drawing.Size(248, 174)
        Me.lbProjectFiles.TabIndex = 58
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.Black
        Me.TextBox1.ForeColor = System.Drawing.Color.White
        Me.TextBox1.Location = New System.Drawing.Point(272, 315)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(248, 43)
        Me.TextBox1.TabIndex = 59
        Me.TextBox1.Text = "Doubleclick Enties to view THBView Project Files:"
        '
        'FormMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 18)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(536, 662)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.lbProjectFiles)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.butGeoTiles)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cbUseGDIPlus)
        Me.Controls.Add(Me.cbUseDirectX)
        Me.Controls.Add(Me.butSimpleBrowser)
        Me.Controls.Add(Me.butVectorNorthAmerica)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.butPsd)
        Me.Controls.Add(Me.butTwainModeless)
        Me.Controls.Add(Me.butThumbnails)
        Me.Controls.Add(Me.butTwain)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.butAIP)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.butOverlay)
        Me.Controls.Add(Me.butEffects)
        Me.Controls.Add(Me.butBrowserPro)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.butGeometryViewing)
        Me.Controls.Add(Me.butGeometryDrawing)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.pictureBox2)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.pictureBox1)
        Me.Controls.Add(Me.butPrint)
        Me.Controls.Add(Me.butBackgroundDemo)
        Me.Controls.Add(Me.butScrolling)
        Me.Controls.Add(Me.butPosition)
        Me.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMain"
        Me.Text = "THBImage Demo"
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
