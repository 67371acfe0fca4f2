Partial Class FormEffects
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        If Not (uf_ Is Nothing) Then
            uf_.Dispose()
            uf_ = Nothing
        End If

        If Not (ie Is Nothing) Then
            ie.Dispose()
            ie = Nothing
        End If

        If Not (Me.thbView1 Is Nothing) Then
            Me.thbView1.Dispose()
            Me.thbView1 = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents panRight As System.Windows.Forms.Panel
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents sbStatus As System.Windows.Forms.StatusBar
    Friend WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents thbFileListBox1 As THB.THBFileListBox
    Friend WithEvents thbFolderListBox1 As THB.THBFolderListBox
    Friend WithEvents thbDriveCombo1 As THB.THBDriveCombo
    Friend WithEvents panMenu As System.Windows.Forms.Panel
    Friend WithEvents tbEdgeDetection As System.Windows.Forms.TextBox
    Friend WithEvents butGrayscale As System.Windows.Forms.Button
    Friend WithEvents butInvert As System.Windows.Forms.Button
    Friend WithEvents butConvertToRGB As System.Windows.Forms.Button
    Friend WithEvents butConvertToBW As System.Windows.Forms.Button
    Friend WithEvents butScaleToGray As System.Windows.Forms.Button
    Friend WithEvents panel2 As System.Windows.Forms.Panel
    Friend WithEvents tb33 As System.Windows.Forms.TextBox
    Friend WithEvents tb32 As System.Windows.Forms.TextBox
    Friend WithEvents tb31 As System.Windows.Forms.TextBox
    Friend WithEvents tb23 As System.Windows.Forms.TextBox
    Friend WithEvents tb22 As System.Windows.Forms.TextBox
    Friend WithEvents tb13 As System.Windows.Forms.TextBox
    Friend WithEvents tb21 As System.Windows.Forms.TextBox
    Friend WithEvents tb12 As System.Windows.Forms.TextBox
    Friend WithEvents tb11 As System.Windows.Forms.TextBox
    Friend WithEvents tbDivisor As System.Windows.Forms.TextBox
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents butFilterUserdefined As System.Windows.Forms.Button
    Friend WithEvents butBlurMedian As System.Windows.Forms.Button
    Friend WithEvents tbSharpen As System.Windows.Forms.TextBox
    Friend WithEvents butSharpen As System.Windows.Forms.Button
    Friend WithEvents tbBlur As System.Windows.Forms.TextBox
    Friend WithEvents butBlur As System.Windows.Forms.Button
    Friend WithEvents panel7 As System.Windows.Forms.Panel
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents butReplColNew As System.Windows.Forms.Button
    Friend WithEvents butReplColOld As System.Windows.Forms.Button
    Friend WithEvents tbReplColToler As System.Windows.Forms.TextBox
    Friend WithEvents butReplaceColor As System.Windows.Forms.Button
    Friend WithEvents panel5 As System.Windows.Forms.Panel
    Friend WithEvents tbHSVBright As System.Windows.Forms.TextBox
    Friend WithEvents tbHSVSat As System.Windows.Forms.TextBox
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents tbHSVHue As System.Windows.Forms.TextBox
    Friend WithEvents butHSV As System.Windows.Forms.Button
    Friend WithEvents butEdgeDetection As System.Windows.Forms.Button
    Friend WithEvents butAntiAlias As System.Windows.Forms.Button
    Friend WithEvents colorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents thbView1 As THB.THBView
    Friend WithEvents panel6 As System.Windows.Forms.Panel
    Friend WithEvents tbShadowSize As System.Windows.Forms.TextBox
    Friend WithEvents tbShadowDistance As System.Windows.Forms.TextBox
    Friend WithEvents tbShadowAngle As System.Windows.Forms.TextBox
    Friend WithEvents butDropShadow As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormEffects))
        Me.splitter1 = New System.Windows.Forms.Splitter
        Me.splitter2 = New System.Windows.Forms.Splitter
        Me.panRight = New System.Windows.Forms.Panel
        Me.thbView1 = New THB.THBView
        Me.label1 = New System.Windows.Forms.Label
        Me.sbStatus = New System.Windows.Forms.StatusBar
        Me.panel1 = New System.Windows.Forms.Panel
        Me.thbFileListBox1 = New THB.THBFileListBox
        Me.thbFolderListBox1 = New THB.THBFolderListBox
        Me.thbDriveCombo1 = New THB.THBDriveCombo
        Me.panMenu = New System.Windows.Forms.Panel
        Me.tbEdgeDetection = New System.Windows.Forms.TextBox
        Me.butGrayscale = New System.Windows.Forms.Button
        Me.butInvert = New System.Windows.Forms.Button
        Me.butConvertToRGB = New System.Windows.Forms.Button
        Me.butConvertToBW = New System.Windows.Forms.Button
        Me.butScaleToGray = New System.Windows.Forms.Button
        Me.panel2 = New System.Windows.Forms.Panel
        Me.tb33 = New System.Windows.Forms.TextBox
        Me.tb32 = New System.Windows.Forms.TextBox
        Me.tb31 = New System.Windows.Forms.TextBox
        Me.tb23 = New System.Windows.Forms.TextBox
        Me.tb22 = New System.Windows.Forms.TextBox
        Me.tb13 = New System.Windows.Forms.TextBox
        Me.tb21 = New System.Windows.Forms.TextBox
        Me.tb12 = New System.Windows.Forms.TextBox
        Me.tb11 = New System.Windows.Forms.TextBox
        Me.tbDivisor = New System.Windows.Forms.TextBox
        Me.label7 = New System.Windows.Forms.Label
        Me.butFilterUserdefined = New System.Windows.Forms.Button
        Me.butBlurMedian = New System.Windows.Forms.Button
        Me.tbSharpen = New System.Windows.Forms.TextBox
        Me.butSharpen = New System.Windows.Forms.Button
        Me.tbBlur = New System.Windows.Forms.TextBox
        Me.butBlur = New System.Windows.Forms.Button
        Me.panel7 = New System.Windows.Forms.Panel
        Me.label2 = New System.Windows.Forms.Label
        Me.butReplColNew = New System.Windows.Forms.Button
        Me.butReplColOld = New System.Windows.Forms.Button
        Me.tbReplColToler = New System.Windows.Forms.TextBox
        Me.butReplaceColor = New System.Windows.Forms.Button
        Me.panel5 = New System.Windows.Forms.Panel
        Me.tbHSVBright = New System.Windows.Forms.TextBox
        Me.tbHSVSat = New System.Windows.Forms.TextBox
        Me.label6 = New System.Windows.Forms.Label
        Me.label5 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.tbHSVHue = New System.Windows.Forms.TextBox
        Me.butHSV = New System.Windows.Forms.Button
        Me.butEdgeDetection = New System.Windows.Forms.Button
        Me.butAntiAlias = New System.Windows.Forms.Button
        Me.colorDialog1 = New System.Windows.Forms.ColorDialog
        Me.panel6 = New System.Windows.Forms.Panel
        Me.tbShadowSize = New System.Windows.Forms.TextBox
        Me.tbShadowDistance = New System.Windows.Forms.TextBox
        Me.tbShadowAngle = New System.Windows.Forms.TextBox
        Me.butDropShadow = New System.Windows.Forms.Button
        Me.panRight.SuspendLayout()
        Me.panel1.SuspendLayout()
        Me.panMenu.SuspendLayout()
        Me.panel2.SuspendLayout()
        Me.panel7.SuspendLayout()
        Me.panel5.SuspendLayout()
        Me.panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'splitter1
        '
        Me.splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splitter1.Location = New System.Drawing.Point(136, 0)
        Me.splitter1.Name = "splitter1"
        Me.splitter1.Size = New System.Drawing.Size(3, 511)
        Me.splitter1.TabIndex = 14
        Me.splitter1.TabStop = False
        '
        'splitter2
        '
        Me.splitter2.Location = New System.Drawing.Point(504, 0)
        Me.splitter2.Name = "splitter2"
        Me.splitter2.Size = New System.Drawing.Size(3, 511)
        Me.splitter2.TabIndex = 16
        Me.splitter2.TabStop = False
        '
        'panRight
        '
        Me.panRight.Controls.Add(Me.thbView1)
        Me.panRight.Controls.Add(Me.label1)
        Me.panRight.Dock = System.Windows.Forms.DockStyle.Left
        Me.panRight.Location = New System.Drawing.Point(139, 0)
        Me.panRight.Name = "panRight"
        Me.panRight.Size = New System.Drawing.Size(365, 511)
        Me.panRight.TabIndex = 15
        '
        'thbView1
        '
        Me.thbView1.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.thbView1.Location = New System.Drawing.Point(10, 23)
        Me.thbView1.Name = "thbView1"
        Me.thbView1.Size = New System.Drawing.Size(344, 464)
        Me.thbView1.TabIndex = 2
        Me.thbView1.Text = "thbView1"
        '
        'label1
        '
        Me.label1.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right
        Me.label1.Location = New System.Drawing.Point(8, 8)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(336, 23)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Right click on the picture..."
        '
        'sbStatus
        '
        Me.sbStatus.Location = New System.Drawing.Point(0, 511)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Size = New System.Drawing.Size(736, 22)
        Me.sbStatus.TabIndex = 12
        '
        'panel1
        '
        Me.panel1.Controls.Add(Me.thbFileListBox1)
        Me.panel1.Controls.Add(Me.thbFolderListBox1)
        Me.panel1.Controls.Add(Me.thbDriveCombo1)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.panel1.Location = New System.Drawing.Point(0, 0)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(136, 511)
        Me.panel1.TabIndex = 13
        '
        'thbFileListBox1
        '
        Me.thbFileListBox1.AddUpDirEntry = False
        Me.thbFileListBox1.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.thbFileListBox1.Location = New System.Drawing.Point(8, 144)
        Me.thbFileListBox1.Name = "thbFileListBox1"
        Me.thbFileListBox1.Size = New System.Drawing.Size(120, 303)
        Me.thbFileListBox1.TabIndex = 9
        '
        'thbFolderListBox1
        '
        Me.thbFolderListBox1.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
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
        Me.thbDriveCombo1.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.thbDriveCombo1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.thbDriveCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.thbDriveCombo1.ItemHeight = 16
        Me.thbDriveCombo1.Location = New System.Drawing.Point(8, 8)
        Me.thbDriveCombo1.Name = "thbDriveCombo1"
        Me.thbDriveCombo1.Size = New System.Drawing.Size(121, 22)
        Me.thbDriveCombo1.TabIndex = 7
        '
        'panMenu
        '
        Me.panMenu.Controls.Add(Me.panel6)
        Me.panMenu.Controls.Add(Me.tbEdgeDetection)
        Me.panMenu.Controls.Add(Me.butGrayscale)
        Me.panMenu.Controls.Add(Me.butInvert)
        Me.panMenu.Controls.Add(Me.butConvertToRGB)
        Me.panMenu.Controls.Add(Me.butConvertToBW)
        Me.panMenu.Controls.Add(Me.butScaleToGray)
        Me.panMenu.Controls.Add(Me.panel2)
        Me.panMenu.Controls.Add(Me.butBlurMedian)
        Me.panMenu.Controls.Add(Me.tbSharpen)
        Me.panMenu.Controls.Add(Me.butSharpen)
        Me.panMenu.Controls.Add(Me.tbBlur)
        Me.panMenu.Controls.Add(Me.butBlur)
        Me.panMenu.Controls.Add(Me.panel7)
        Me.panMenu.Controls.Add(Me.panel5)
        Me.panMenu.Controls.Add(Me.butEdgeDetection)
        Me.panMenu.Controls.Add(Me.butAntiAlias)
        Me.panMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panMenu.Location = New System.Drawing.Point(507, 0)
        Me.panMenu.Name = "panMenu"
        Me.panMenu.Size = New System.Drawing.Size(229, 511)
        Me.panMenu.TabIndex = 17
        '
        'tbEdgeDetection
        '
        Me.tbEdgeDetection.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbEdgeDetection.Location = New System.Drawing.Point(160, 96)
        Me.tbEdgeDetection.Name = "tbEdgeDetection"
        Me.tbEdgeDetection.Size = New System.Drawing.Size(40, 17)
        Me.tbEdgeDetection.TabIndex = 44
        Me.tbEdgeDetection.Text = ""
        '
        'butGrayscale
        '
        Me.butGrayscale.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butGrayscale.ForeColor = System.Drawing.Color.White
        Me.butGrayscale.Location = New System.Drawing.Point(8, 448)
        Me.butGrayscale.Name = "butGrayscale"
        Me.butGrayscale.Size = New System.Drawing.Size(120, 23)
        Me.butGrayscale.TabIndex = 43
        Me.butGrayscale.Text = "Grayscale"
        '
        'butInvert
        '
        Me.butInvert.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butInvert.ForeColor = System.Drawing.Color.White
        Me.butInvert.Location = New System.Drawing.Point(8, 472)
        Me.butInvert.Name = "butInvert"
        Me.butInvert.Size = New System.Drawing.Size(120, 24)
        Me.butInvert.TabIndex = 42
        Me.butInvert.Text = "Invert"
        '
        'butConvertToRGB
        '
        Me.butConvertToRGB.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butConvertToRGB.ForeColor = System.Drawing.Color.White
        Me.butConvertToRGB.Location = New System.Drawing.Point(128, 448)
        Me.butConvertToRGB.Name = "butConvertToRGB"
        Me.butConvertToRGB.Size = New System.Drawing.Size(88, 48)
        Me.butConvertToRGB.TabIndex = 41
        Me.butConvertToRGB.Text = "Convert to RGB"
        '
        'butConvertToBW
        '
        Me.butConvertToBW.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butConvertToBW.ForeColor = System.Drawing.Color.White
        Me.butConvertToBW.Location = New System.Drawing.Point(8, 416)
        Me.butConvertToBW.Name = "butConvertToBW"
        Me.butConvertToBW.Size = New System.Drawing.Size(144, 23)
        Me.butConvertToBW.TabIndex = 40
        Me.butConvertToBW.Text = "Convert to BlackWhite"
        '
        'butScaleToGray
        '
        Me.butScaleToGray.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butScaleToGray.ForeColor = System.Drawing.Color.White
        Me.butScaleToGray.Location = New System.Drawing.Point(8, 392)
        Me.butScaleToGray.Name = "butScaleToGray"
        Me.butScaleToGray.Size = New System.Drawing.Size(144, 23)
        Me.butScaleToGray.TabIndex = 39
        Me.butScaleToGray.Text = "Scale to Gray"
        '
        'panel2
        '
        Me.panel2.Controls.Add(Me.tb33)
        Me.panel2.Controls.Add(Me.tb32)
        Me.panel2.Controls.Add(Me.tb31)
        Me.panel2.Controls.Add(Me.tb23)
        Me.panel2.Controls.Add(Me.tb22)
        Me.panel2.Controls.Add(Me.tb13)
        Me.panel2.Controls.Add(Me.tb21)
        Me.panel2.Controls.Add(Me.tb12)
        Me.panel2.Controls.Add(Me.tb11)
        Me.panel2.Controls.Add(Me.tbDivisor)
        Me.panel2.Controls.Add(Me.label7)
        Me.panel2.Controls.Add(Me.butFilterUserdefined)
        Me.panel2.Location = New System.Drawing.Point(8, 224)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(208, 88)
        Me.panel2.TabIndex = 38
        '
        'tb33
        '
        Me.tb33.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb33.Location = New System.Drawing.Point(160, 64)
        Me.tb33.Name = "tb33"
        Me.tb33.Size = New System.Drawing.Size(24, 17)
        Me.tb33.TabIndex = 43
        Me.tb33.Text = ""
        '
        'tb32
        '
        Me.tb32.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb32.Location = New System.Drawing.Point(136, 64)
        Me.tb32.Name = "tb32"
        Me.tb32.Size = New System.Drawing.Size(24, 17)
        Me.tb32.TabIndex = 42
        Me.tb32.Text = ""
        '
        'tb31
        '
        Me.tb31.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb31.Location = New System.Drawing.Point(112, 64)
        Me.tb31.Name = "tb31"
        Me.tb31.Size = New System.Drawing.Size(24, 17)
        Me.tb31.TabIndex = 41
        Me.tb31.Text = ""
        '
        'tb23
        '
        Me.tb23.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb23.Location = New System.Drawing.Point(160, 48)
        Me.tb23.Name = "tb23"
        Me.tb23.Size = New System.Drawing.Size(24, 17)
        Me.tb23.TabIndex = 40
        Me.tb23.Text = ""
        '
        'tb22
        '
        Me.tb22.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb22.Location = New System.Drawing.Point(136, 48)
        Me.tb22.Name = "tb22"
        Me.tb22.Size = New System.Drawing.Size(24, 17)
        Me.tb22.TabIndex = 39
        Me.tb22.Text = ""
        '
        'tb13
        '
        Me.tb13.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb13.Location = New System.Drawing.Point(160, 32)
        Me.tb13.Name = "tb13"
        Me.tb13.Size = New System.Drawing.Size(24, 17)
        Me.tb13.TabIndex = 38
        Me.tb13.Text = ""
        '
        'tb21
        '
        Me.tb21.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb21.Location = New System.Drawing.Point(112, 48)
        Me.tb21.Name = "tb21"
        Me.tb21.Size = New System.Drawing.Size(24, 17)
        Me.tb21.TabIndex = 37
        Me.tb21.Text = ""
        '
        'tb12
        '
        Me.tb12.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb12.Location = New System.Drawing.Point(136, 32)
        Me.tb12.Name = "tb12"
        Me.tb12.Size = New System.Drawing.Size(24, 17)
        Me.tb12.TabIndex = 36
        Me.tb12.Text = ""
        '
        'tb11
        '
        Me.tb11.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb11.Location = New System.Drawing.Point(112, 32)
        Me.tb11.Name = "tb11"
        Me.tb11.Size = New System.Drawing.Size(24, 17)
        Me.tb11.TabIndex = 35
        Me.tb11.Text = ""
        '
        'tbDivisor
        '
        Me.tbDivisor.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbDivisor.Location = New System.Drawing.Point(64, 32)
        Me.tbDivisor.Name = "tbDivisor"
        Me.tbDivisor.Size = New System.Drawing.Size(40, 17)
        Me.tbDivisor.TabIndex = 34
        Me.tbDivisor.Text = ""
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(8, 32)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(56, 16)
        Me.label7.TabIndex = 33
        Me.label7.Text = "Divisor:"
        '
        'butFilterUserdefined
        '
        Me.butFilterUserdefined.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butFilterUserdefined.Dock = System.Windows.Forms.DockStyle.Top
        Me.butFilterUserdefined.ForeColor = System.Drawing.Color.White
        Me.butFilterUserdefined.Location = New System.Drawing.Point(0, 0)
        Me.butFilterUserdefined.Name = "butFilterUserdefined"
        Me.butFilterUserdefined.Size = New System.Drawing.Size(208, 23)
        Me.butFilterUserdefined.TabIndex = 32
        Me.butFilterUserdefined.Text = "Filter Userdefined"
        '
        'butBlurMedian
        '
        Me.butBlurMedian.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butBlurMedian.ForeColor = System.Drawing.Color.White
        Me.butBlurMedian.Location = New System.Drawing.Point(8, 64)
        Me.butBlurMedian.Name = "butBlurMedian"
        Me.butBlurMedian.Size = New System.Drawing.Size(144, 23)
        Me.butBlurMedian.TabIndex = 37
        Me.butBlurMedian.Text = "BlurMedian"
        '
        'tbSharpen
        '
        Me.tbSharpen.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSharpen.Location = New System.Drawing.Point(160, 24)
        Me.tbSharpen.Name = "tbSharpen"
        Me.tbSharpen.Size = New System.Drawing.Size(40, 17)
        Me.tbSharpen.TabIndex = 36
        Me.tbSharpen.Text = ""
        '
        'butSharpen
        '
        Me.butSharpen.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butSharpen.ForeColor = System.Drawing.Color.White
        Me.butSharpen.Location = New System.Drawing.Point(8, 16)
        Me.butSharpen.Name = "butSharpen"
        Me.butSharpen.Size = New System.Drawing.Size(144, 23)
        Me.butSharpen.TabIndex = 35
        Me.butSharpen.Text = "Sharpen"
        '
        'tbBlur
        '
        Me.tbBlur.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbBlur.Location = New System.Drawing.Point(160, 48)
        Me.tbBlur.Name = "tbBlur"
        Me.tbBlur.Size = New System.Drawing.Size(40, 17)
        Me.tbBlur.TabIndex = 34
        Me.tbBlur.Text = ""
        '
        'butBlur
        '
        Me.butBlur.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butBlur.ForeColor = System.Drawing.Color.White
        Me.butBlur.Location = New System.Drawing.Point(8, 40)
        Me.butBlur.Name = "butBlur"
        Me.butBlur.Size = New System.Drawing.Size(144, 23)
        Me.butBlur.TabIndex = 33
        Me.butBlur.Text = "Blur"
        '
        'panel7
        '
        Me.panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel7.Controls.Add(Me.label2)
        Me.panel7.Controls.Add(Me.butReplColNew)
        Me.panel7.Controls.Add(Me.butReplColOld)
        Me.panel7.Controls.Add(Me.tbReplColToler)
        Me.panel7.Controls.Add(Me.butReplaceColor)
        Me.panel7.Location = New System.Drawing.Point(112, 312)
        Me.panel7.Name = "panel7"
        Me.panel7.Size = New System.Drawing.Size(104, 80)
        Me.panel7.TabIndex = 32
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(40, 32)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(24, 16)
        Me.label2.TabIndex = 33
        Me.label2.Text = "->"
        '
        'butReplColNew
        '
        Me.butReplColNew.Location = New System.Drawing.Point(72, 32)
        Me.butReplColNew.Name = "butReplColNew"
        Me.butReplColNew.Size = New System.Drawing.Size(24, 16)
        Me.butReplColNew.TabIndex = 32
        '
        'butReplColOld
        '
        Me.butReplColOld.Location = New System.Drawing.Point(8, 32)
        Me.butReplColOld.Name = "butReplColOld"
        Me.butReplColOld.Size = New System.Drawing.Size(24, 16)
        Me.butReplColOld.TabIndex = 31
        '
        'tbReplColToler
        '
        Me.tbReplColToler.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbReplColToler.Location = New System.Drawing.Point(8, 56)
        Me.tbReplColToler.Name = "tbReplColToler"
        Me.tbReplColToler.Size = New System.Drawing.Size(40, 17)
        Me.tbReplColToler.TabIndex = 30
        Me.tbReplColToler.Text = ""
        '
        'butReplaceColor
        '
        Me.butReplaceColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butReplaceColor.Dock = System.Windows.Forms.DockStyle.Top
        Me.butReplaceColor.ForeColor = System.Drawing.Color.White
        Me.butReplaceColor.Location = New System.Drawing.Point(0, 0)
        Me.butReplaceColor.Name = "butReplaceColor"
        Me.butReplaceColor.Size = New System.Drawing.Size(102, 23)
        Me.butReplaceColor.TabIndex = 29
        Me.butReplaceColor.Text = "ReplaceColor"
        '
        'panel5
        '
        Me.panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel5.Controls.Add(Me.tbHSVBright)
        Me.panel5.Controls.Add(Me.tbHSVSat)
        Me.panel5.Controls.Add(Me.label6)
        Me.panel5.Controls.Add(Me.label5)
        Me.panel5.Controls.Add(Me.label4)
        Me.panel5.Controls.Add(Me.tbHSVHue)
        Me.panel5.Controls.Add(Me.butHSV)
        Me.panel5.Location = New System.Drawing.Point(8, 136)
        Me.panel5.Name = "panel5"
        Me.panel5.Size = New System.Drawing.Size(208, 88)
        Me.panel5.TabIndex = 25
        '
        'tbHSVBright
        '
        Me.tbHSVBright.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbHSVBright.Location = New System.Drawing.Point(144, 64)
        Me.tbHSVBright.Name = "tbHSVBright"
        Me.tbHSVBright.Size = New System.Drawing.Size(40, 17)
        Me.tbHSVBright.TabIndex = 15
        Me.tbHSVBright.Text = ""
        '
        'tbHSVSat
        '
        Me.tbHSVSat.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbHSVSat.Location = New System.Drawing.Point(144, 48)
        Me.tbHSVSat.Name = "tbHSVSat"
        Me.tbHSVSat.Size = New System.Drawing.Size(40, 17)
        Me.tbHSVSat.TabIndex = 14
        Me.tbHSVSat.Text = ""
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(8, 64)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(136, 16)
        Me.label6.TabIndex = 13
        Me.label6.Text = "Brightness(-100 to 100):"
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(8, 48)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(128, 16)
        Me.label5.TabIndex = 12
        Me.label5.Text = "Saturation(-100 to 100):"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(8, 32)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(100, 16)
        Me.label4.TabIndex = 11
        Me.label4.Text = "Hue(-180 to 180):"
        '
        'tbHSVHue
        '
        Me.tbHSVHue.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbHSVHue.Location = New System.Drawing.Point(144, 32)
        Me.tbHSVHue.Name = "tbHSVHue"
        Me.tbHSVHue.Size = New System.Drawing.Size(40, 17)
        Me.tbHSVHue.TabIndex = 10
        Me.tbHSVHue.Text = ""
        '
        'butHSV
        '
        Me.butHSV.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butHSV.Dock = System.Windows.Forms.DockStyle.Top
        Me.butHSV.ForeColor = System.Drawing.Color.White
        Me.butHSV.Location = New System.Drawing.Point(0, 0)
        Me.butHSV.Name = "butHSV"
        Me.butHSV.Size = New System.Drawing.Size(206, 23)
        Me.butHSV.TabIndex = 9
        Me.butHSV.Text = "HSV"
        '
        'butEdgeDetection
        '
        Me.butEdgeDetection.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butEdgeDetection.ForeColor = System.Drawing.Color.White
        Me.butEdgeDetection.Location = New System.Drawing.Point(8, 88)
        Me.butEdgeDetection.Name = "butEdgeDetection"
        Me.butEdgeDetection.Size = New System.Drawing.Size(144, 23)
        Me.butEdgeDetection.TabIndex = 24
        Me.butEdgeDetection.Text = "EdgeDetection"
        '
        'butAntiAlias
        '
        Me.butAntiAlias.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butAntiAlias.ForeColor = System.Drawing.Color.White
        Me.butAntiAlias.Location = New System.Drawing.Point(8, 112)
        Me.butAntiAlias.Name = "butAntiAlias"
        Me.butAntiAlias.Size = New System.Drawing.Size(144, 23)
        Me.butAntiAlias.TabIndex = 23
        Me.butAntiAlias.Text = "AntiAlias"
        '
        'panel6
        '
        Me.panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel6.Controls.Add(Me.tbShadowSize)
        Me.panel6.Controls.Add(Me.tbShadowDistance)
        Me.panel6.Controls.Add(Me.tbShadowAngle)
        Me.panel6.Controls.Add(Me.butDropShadow)
        Me.panel6.Location = New System.Drawing.Point(8, 312)
        Me.panel6.Name = "panel6"
        Me.panel6.Size = New System.Drawing.Size(104, 80)
        Me.panel6.TabIndex = 45
        '
        'tbShadowSize
        '
        Me.tbShadowSize.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbShadowSize.Location = New System.Drawing.Point(8, 56)
        Me.tbShadowSize.Name = "tbShadowSize"
        Me.tbShadowSize.Size = New System.Drawing.Size(40, 17)
        Me.tbShadowSize.TabIndex = 37
        Me.tbShadowSize.Text = ""
        '
        'tbShadowDistance
        '
        Me.tbShadowDistance.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbShadowDistance.Location = New System.Drawing.Point(56, 32)
        Me.tbShadowDistance.Name = "tbShadowDistance"
        Me.tbShadowDistance.Size = New System.Drawing.Size(40, 17)
        Me.tbShadowDistance.TabIndex = 36
        Me.tbShadowDistance.Text = ""
        '
        'tbShadowAngle
        '
        Me.tbShadowAngle.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbShadowAngle.Location = New System.Drawing.Point(8, 32)
        Me.tbShadowAngle.Name = "tbShadowAngle"
        Me.tbShadowAngle.Size = New System.Drawing.Size(40, 17)
        Me.tbShadowAngle.TabIndex = 35
        Me.tbShadowAngle.Text = ""
        '
        'butDropShadow
        '
        Me.butDropShadow.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butDropShadow.Dock = System.Windows.Forms.DockStyle.Top
        Me.butDropShadow.ForeColor = System.Drawing.Color.White
        Me.butDropShadow.Location = New System.Drawing.Point(0, 0)
        Me.butDropShadow.Name = "butDropShadow"
        Me.butDropShadow.Size = New System.Drawing.Size(102, 23)
        Me.butDropShadow.TabIndex = 31
        Me.butDropShadow.Text = "DropShadow"
        '
        'FormEffects
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(736, 533)
        Me.Controls.Add(Me.panMenu)
        Me.Controls.Add(Me.splitter2)
        Me.Controls.Add(Me.panRight)
        Me.Controls.Add(Me.splitter1)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.sbStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormEffects"
        Me.Text = "FormEffects"
        Me.panRight.ResumeLayout(False)
        Me.panel1.ResumeLayout(False)
        Me.panMenu.ResumeLayout(False)
        Me.panel2.ResumeLayout(False)
        Me.panel7.ResumeLayout(False)
        Me.panel5.ResumeLayout(False)
        Me.panel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
