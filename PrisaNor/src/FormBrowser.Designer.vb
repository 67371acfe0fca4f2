Partial Class FormBrowser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If Not (uf Is Nothing) Then
            uf.Dispose()
            uf = Nothing
        End If
        If Not (thbView1 Is Nothing) Then
            thbView1.Dispose()
            thbView1 = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents thbFileListBox1 As THB.THBFileListBox
    Friend WithEvents thbFolderListBox1 As THB.THBFolderListBox
    Friend WithEvents thbDriveCombo1 As THB.THBDriveCombo
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents panRight As System.Windows.Forms.Panel
    Friend WithEvents thbView1 As THB.THBView
    Friend WithEvents label1 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormBrowser))
        Me.panel1 = New System.Windows.Forms.Panel
        Me.thbFileListBox1 = New THB.THBFileListBox
        Me.thbFolderListBox1 = New THB.THBFolderListBox
        Me.thbDriveCombo1 = New THB.THBDriveCombo
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.panRight = New System.Windows.Forms.Panel
        Me.thbView1 = New THB.THBView
        Me.label1 = New System.Windows.Forms.Label
        Me.panel1.SuspendLayout()
        Me.panRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.thbFileListBox1)
        Me.panel1.Controls.Add(Me.thbFolderListBox1)
        Me.panel1.Controls.Add(Me.thbDriveCombo1)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.panel1.Location = New System.Drawing.Point(0, 0)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(136, 334)
        Me.panel1.TabIndex = 8
        '
        'thbFileListBox1
        '
        Me.thbFileListBox1.AddUpDirEntry = False
        Me.thbFileListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.thbFileListBox1.Location = New System.Drawing.Point(8, 144)
        Me.thbFileListBox1.Name = "thbFileListBox1"
        Me.thbFileListBox1.Size = New System.Drawing.Size(120, 173)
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
        Me.thbFolderListBox1.Size = New System.Drawing.Size(120, 100)
        Me.thbFolderListBox1.TabIndex = 8
        '
        'thbDriveCombo1
        '
        Me.thbDriveCombo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.Splitter1.Size = New System.Drawing.Size(3, 334)
        Me.Splitter1.TabIndex = 9
        Me.Splitter1.TabStop = False
        '
        'panRight
        '
        Me.panRight.Controls.Add(Me.thbView1)
        Me.panRight.Controls.Add(Me.label1)
        Me.panRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panRight.Location = New System.Drawing.Point(139, 0)
        Me.panRight.Name = "panRight"
        Me.panRight.Size = New System.Drawing.Size(357, 334)
        Me.panRight.TabIndex = 10
        '
        'thbView1
        '
        Me.thbView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.thbView1.Location = New System.Drawing.Point(8, 32)
        Me.thbView1.Name = "thbView1"
        Me.thbView1.Size = New System.Drawing.Size(336, 296)
        Me.thbView1.TabIndex = 1
        Me.thbView1.Text = "thbView1"
        '
        'label1
        '
        Me.label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label1.Location = New System.Drawing.Point(8, 8)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(328, 23)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Right click on the picture..."
        '
        'FormBrowser
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(496, 334)
        Me.Controls.Add(Me.panRight)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormBrowser"
        Me.Text = "Browser"
        Me.panel1.ResumeLayout(False)
        Me.panRight.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
