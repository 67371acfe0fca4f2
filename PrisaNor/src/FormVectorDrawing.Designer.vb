Partial Class FormVectorDrawing
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If Not (vec_ Is Nothing) Then
            vec_.Dispose()
            vec_ = Nothing
        End If
        If Not (vf Is Nothing) Then
            vf.Dispose()
            vf = Nothing
        End If
        If Not (styPoint_ Is Nothing) Then
            styPoint_.Dispose()
            styPoint_ = Nothing
        End If
        If Not (styPointSymbol_ Is Nothing) Then
            styPointSymbol_.Dispose()
            styPointSymbol_ = Nothing
        End If
        If Not (styPointSymbolHighlighted_ Is Nothing) Then
            styPointSymbolHighlighted_.Dispose()
            styPointSymbolHighlighted_ = Nothing
        End If
        If Not (styText_ Is Nothing) Then
            styText_.Dispose()
            styText_ = Nothing
        End If
        If Not (styShape_ Is Nothing) Then
            styShape_.Dispose()
            styShape_ = Nothing
        End If
        If Not (styFilled_ Is Nothing) Then
            styFilled_.Dispose()
            styFilled_ = Nothing
        End If
        If Not (styFilledTransparent_ Is Nothing) Then
            styFilledTransparent_.Dispose()
            styFilledTransparent_ = Nothing
        End If
        If Not (thbView1 Is Nothing) Then
            thbView1.Dispose()
            thbView1 = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents panFile As System.Windows.Forms.Panel
    Friend WithEvents thbFileListBox1 As THB.THBFileListBox
    Friend WithEvents thbFolderListBox1 As THB.THBFolderListBox
    Friend WithEvents thbDriveCombo1 As THB.THBDriveCombo
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents thbView1 As THB.THBView
    Friend WithEvents panImage As System.Windows.Forms.Panel
    Friend WithEvents gbOptions As System.Windows.Forms.GroupBox
    Friend WithEvents lbPos As System.Windows.Forms.Label
    Friend WithEvents cbFillTransparent As System.Windows.Forms.CheckBox
    Friend WithEvents cbFill As System.Windows.Forms.CheckBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents tbRegionUrl As System.Windows.Forms.TextBox
    Friend WithEvents cbUseMarkerImage As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormVectorDrawing))
        Me.splitter1 = New System.Windows.Forms.Splitter
        Me.panFile = New System.Windows.Forms.Panel
        Me.thbFileListBox1 = New THB.THBFileListBox
        Me.thbFolderListBox1 = New THB.THBFolderListBox
        Me.thbDriveCombo1 = New THB.THBDriveCombo
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.panImage = New System.Windows.Forms.Panel
        Me.thbView1 = New THB.THBView
        Me.gbOptions = New System.Windows.Forms.GroupBox
        Me.lbPos = New System.Windows.Forms.Label
        Me.cbFillTransparent = New System.Windows.Forms.CheckBox
        Me.cbFill = New System.Windows.Forms.CheckBox
        Me.label1 = New System.Windows.Forms.Label
        Me.tbRegionUrl = New System.Windows.Forms.TextBox
        Me.cbUseMarkerImage = New System.Windows.Forms.CheckBox
        Me.panFile.SuspendLayout()
        Me.panImage.SuspendLayout()
        Me.gbOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'splitter1
        '
        Me.splitter1.Location = New System.Drawing.Point(144, 0)
        Me.splitter1.Name = "splitter1"
        Me.splitter1.Size = New System.Drawing.Size(8, 486)
        Me.splitter1.TabIndex = 20
        Me.splitter1.TabStop = False
        '
        'panFile
        '
        Me.panFile.Controls.Add(Me.thbFileListBox1)
        Me.panFile.Controls.Add(Me.thbFolderListBox1)
        Me.panFile.Controls.Add(Me.thbDriveCombo1)
        Me.panFile.Dock = System.Windows.Forms.DockStyle.Left
        Me.panFile.Location = New System.Drawing.Point(0, 0)
        Me.panFile.Name = "panFile"
        Me.panFile.Size = New System.Drawing.Size(144, 486)
        Me.panFile.TabIndex = 19
        '
        'thbFileListBox1
        '
        Me.thbFileListBox1.AddUpDirEntry = False
        Me.thbFileListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.thbFileListBox1.Location = New System.Drawing.Point(8, 144)
        Me.thbFileListBox1.Name = "thbFileListBox1"
        Me.thbFileListBox1.Size = New System.Drawing.Size(128, 303)
        Me.thbFileListBox1.TabIndex = 9
        '
        'thbFolderListBox1
        '
        Me.thbFolderListBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.thbFolderListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.thbFolderListBox1.ItemHeight = 16
        Me.thbFolderListBox1.Location = New System.Drawing.Point(8, 32)
        Me.thbFolderListBox1.Name = "thbFolderListBox1"
        Me.thbFolderListBox1.Path = ""
        Me.thbFolderListBox1.Size = New System.Drawing.Size(128, 100)
        Me.thbFolderListBox1.TabIndex = 8
        '
        'thbDriveCombo1
        '
        Me.thbDriveCombo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.thbDriveCombo1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.thbDriveCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.thbDriveCombo1.DropDownWidth = 49
        Me.thbDriveCombo1.ItemHeight = 16
        Me.thbDriveCombo1.Location = New System.Drawing.Point(8, 8)
        Me.thbDriveCombo1.Name = "thbDriveCombo1"
        Me.thbDriveCombo1.Size = New System.Drawing.Size(129, 22)
        Me.thbDriveCombo1.TabIndex = 7
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(24, 24)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'panImage
        '
        Me.panImage.Controls.Add(Me.gbOptions)
        Me.panImage.Controls.Add(Me.thbView1)
        Me.panImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panImage.Location = New System.Drawing.Point(152, 0)
        Me.panImage.Name = "panImage"
        Me.panImage.Size = New System.Drawing.Size(528, 486)
        Me.panImage.TabIndex = 21
        '
        'thbView1
        '
        Me.thbView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.thbView1.Location = New System.Drawing.Point(8, 8)
        Me.thbView1.Name = "thbView1"
        Me.thbView1.Size = New System.Drawing.Size(512, 344)
        Me.thbView1.TabIndex = 20
        Me.thbView1.Text = "thbView1"
        '
        'gbOptions
        '
        Me.gbOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbOptions.Controls.Add(Me.lbPos)
        Me.gbOptions.Controls.Add(Me.cbFillTransparent)
        Me.gbOptions.Controls.Add(Me.cbFill)
        Me.gbOptions.Controls.Add(Me.label1)
        Me.gbOptions.Controls.Add(Me.tbRegionUrl)
        Me.gbOptions.Controls.Add(Me.cbUseMarkerImage)
        Me.gbOptions.Location = New System.Drawing.Point(8, 352)
        Me.gbOptions.Name = "gbOptions"
        Me.gbOptions.Size = New System.Drawing.Size(512, 120)
        Me.gbOptions.TabIndex = 21
        Me.gbOptions.TabStop = False
        '
        'lbPos
        '
        Me.lbPos.Location = New System.Drawing.Point(16, 96)
        Me.lbPos.Name = "lbPos"
        Me.lbPos.Size = New System.Drawing.Size(416, 16)
        Me.lbPos.TabIndex = 5
        Me.lbPos.Text = "label2"
        '
        'cbFillTransparent
        '
        Me.cbFillTransparent.Location = New System.Drawing.Point(16, 40)
        Me.cbFillTransparent.Name = "cbFillTransparent"
        Me.cbFillTransparent.TabIndex = 4
        Me.cbFillTransparent.Text = "FillTransparent"
        '
        'cbFill
        '
        Me.cbFill.Location = New System.Drawing.Point(16, 16)
        Me.cbFill.Name = "cbFill"
        Me.cbFill.Size = New System.Drawing.Size(80, 24)
        Me.cbFill.TabIndex = 3
        Me.cbFill.Text = "Fill"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(16, 72)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(32, 23)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Url:"
        '
        'tbRegionUrl
        '
        Me.tbRegionUrl.Location = New System.Drawing.Point(56, 72)
        Me.tbRegionUrl.Name = "tbRegionUrl"
        Me.tbRegionUrl.Size = New System.Drawing.Size(208, 20)
        Me.tbRegionUrl.TabIndex = 1
        Me.tbRegionUrl.Text = ""
        '
        'cbUseMarkerImage
        '
        Me.cbUseMarkerImage.Location = New System.Drawing.Point(136, 16)
        Me.cbUseMarkerImage.Name = "cbUseMarkerImage"
        Me.cbUseMarkerImage.Size = New System.Drawing.Size(128, 24)
        Me.cbUseMarkerImage.TabIndex = 0
        Me.cbUseMarkerImage.Text = "UseMarkerImage"
        '
        'FormVectorDrawing
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(680, 486)
        Me.Controls.Add(Me.panImage)
        Me.Controls.Add(Me.splitter1)
        Me.Controls.Add(Me.panFile)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormVectorDrawing"
        Me.Text = "Geometry Drawing"
        Me.panFile.ResumeLayout(False)
        Me.panImage.ResumeLayout(False)
        Me.gbOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
