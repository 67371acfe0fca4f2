Imports THB
Partial Class FormAdvancedImgProc
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If Not ie1 Is Nothing Then
            ie1.Dispose()
            ie1 = Nothing
        End If
        If Not ie2 Is Nothing Then
            ie2.Dispose()
            ie2 = Nothing
        End If
        If Not ieMask Is Nothing Then
            ieMask.Dispose()
            ieMask = Nothing
        End If
        If Not ie3 Is Nothing Then
            ie3.Dispose()
            ie3 = Nothing
        End If
        If Not thbView1 Is Nothing Then
            thbView1.Dispose()
            thbView1 = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents panRight As System.Windows.Forms.Panel
    Friend WithEvents thbView1 As THB.THBView
    Friend WithEvents butSaveFile2 As System.Windows.Forms.Button
    Friend WithEvents butSaveFile1 As System.Windows.Forms.Button
    Friend WithEvents butRedrawFile3 As System.Windows.Forms.Button
    Friend WithEvents butReloadFile3 As System.Windows.Forms.Button
    Friend WithEvents butBrowseFile3 As System.Windows.Forms.Button
    Friend WithEvents tbFileMask As System.Windows.Forms.TextBox
    Friend WithEvents label8 As System.Windows.Forms.Label
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents butRedrawFile2 As System.Windows.Forms.Button
    Friend WithEvents butRedrawFile1 As System.Windows.Forms.Button
    Friend WithEvents butReloadFile2 As System.Windows.Forms.Button
    Friend WithEvents butReloadFile1 As System.Windows.Forms.Button
    Friend WithEvents butBrowseFile2 As System.Windows.Forms.Button
    Friend WithEvents butBrowseFile1 As System.Windows.Forms.Button
    Friend WithEvents tbFile2 As System.Windows.Forms.TextBox
    Friend WithEvents tbFile1 As System.Windows.Forms.TextBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents panMenu As System.Windows.Forms.Panel
    Friend WithEvents cbSmoothDrawing As System.Windows.Forms.ComboBox
    Friend WithEvents butConvertToBW As System.Windows.Forms.Button
    Friend WithEvents butGrayscale24bit As System.Windows.Forms.Button
    Friend WithEvents lblProcessorCodeUsed As System.Windows.Forms.Label
    Friend WithEvents lblProcessorDetected As System.Windows.Forms.Label
    Friend WithEvents butCopyWithReplicateBorder As System.Windows.Forms.Button
    Friend WithEvents panel11 As System.Windows.Forms.Panel
    Friend WithEvents tbLookUpVal As System.Windows.Forms.TextBox
    Friend WithEvents butLookUpTable As System.Windows.Forms.Button
    Friend WithEvents panel10 As System.Windows.Forms.Panel
    Friend WithEvents tbFloodFillY As System.Windows.Forms.TextBox
    Friend WithEvents tbFloodFillX As System.Windows.Forms.TextBox
    Friend WithEvents butFloodFill As System.Windows.Forms.Button
    Friend WithEvents butFill As System.Windows.Forms.Button
    Friend WithEvents butCopy As System.Windows.Forms.Button
    Friend WithEvents butCopyWithMask As System.Windows.Forms.Button
    Friend WithEvents butDilate As System.Windows.Forms.Button
    Friend WithEvents butErode As System.Windows.Forms.Button
    Friend WithEvents panel9 As System.Windows.Forms.Panel
    Friend WithEvents tbWarpC33 As System.Windows.Forms.TextBox
    Friend WithEvents tbWarpC32 As System.Windows.Forms.TextBox
    Friend WithEvents tbWarpC31 As System.Windows.Forms.TextBox
    Friend WithEvents tbWarpC23 As System.Windows.Forms.TextBox
    Friend WithEvents tbWarpC22 As System.Windows.Forms.TextBox
    Friend WithEvents tbWarpC21 As System.Windows.Forms.TextBox
    Friend WithEvents tbWarpC13 As System.Windows.Forms.TextBox
    Friend WithEvents tbWarpC12 As System.Windows.Forms.TextBox
    Friend WithEvents tbWarpC11 As System.Windows.Forms.TextBox
    Friend WithEvents butWarp As System.Windows.Forms.Button
    Friend WithEvents panel8 As System.Windows.Forms.Panel
    Friend WithEvents tbShearY As System.Windows.Forms.TextBox
    Friend WithEvents tbShearX As System.Windows.Forms.TextBox
    Friend WithEvents butShear As System.Windows.Forms.Button
    Friend WithEvents panel6 As System.Windows.Forms.Panel
    Friend WithEvents tbThresholdGT As System.Windows.Forms.TextBox
    Friend WithEvents tbThresholdLT As System.Windows.Forms.TextBox
    Friend WithEvents butThreshold As System.Windows.Forms.Button
    Friend WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents cbFilter As System.Windows.Forms.ComboBox
    Friend WithEvents butFilter As System.Windows.Forms.Button
    Friend WithEvents butGrayscale8bit As System.Windows.Forms.Button
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents cbInterpolation As System.Windows.Forms.ComboBox
    Friend WithEvents butDifference As System.Windows.Forms.Button
    Friend WithEvents butXor As System.Windows.Forms.Button
    Friend WithEvents butScale As System.Windows.Forms.Button
    Friend WithEvents butOr As System.Windows.Forms.Button
    Friend WithEvents butAnd As System.Windows.Forms.Button
    Friend WithEvents butMultiply As System.Windows.Forms.Button
    Friend WithEvents butDivide As System.Windows.Forms.Button
    Friend WithEvents butSubtract As System.Windows.Forms.Button
    Friend WithEvents butAdd As System.Windows.Forms.Button
    Friend WithEvents butInvert As System.Windows.Forms.Button
    Friend WithEvents panel5 As System.Windows.Forms.Panel
    Friend WithEvents tbRotate As System.Windows.Forms.TextBox
    Friend WithEvents butRotate As System.Windows.Forms.Button
    Friend WithEvents butMirrorHorizontal As System.Windows.Forms.Button
    Friend WithEvents butMirrorVertical As System.Windows.Forms.Button
    Friend WithEvents panel4 As System.Windows.Forms.Panel
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents tbCropBottom As System.Windows.Forms.TextBox
    Friend WithEvents tbCropTop As System.Windows.Forms.TextBox
    Friend WithEvents tbCropRight As System.Windows.Forms.TextBox
    Friend WithEvents tbCropLeft As System.Windows.Forms.TextBox
    Friend WithEvents butCrop As System.Windows.Forms.Button
    Friend WithEvents panel2 As System.Windows.Forms.Panel
    Friend WithEvents tbResizeHeight As System.Windows.Forms.TextBox
    Friend WithEvents tbResizeWidth As System.Windows.Forms.TextBox
    Friend WithEvents butResize As System.Windows.Forms.Button
    Friend WithEvents butCopyWithConstBorder As System.Windows.Forms.Button
    Friend WithEvents openFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents sbStatus As System.Windows.Forms.StatusBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormAdvancedImgProc))
        Me.panRight = New System.Windows.Forms.Panel()
        Me.thbView1 = New THB.THBView()
        Me.butSaveFile2 = New System.Windows.Forms.Button()
        Me.butSaveFile1 = New System.Windows.Forms.Button()
        Me.butRedrawFile3 = New System.Windows.Forms.Button()
        Me.butReloadFile3 = New System.Windows.Forms.Button()
        Me.butBrowseFile3 = New System.Windows.Forms.Button()
        Me.tbFileMask = New System.Windows.Forms.TextBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.label7 = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.butRedrawFile2 = New System.Windows.Forms.Button()
        Me.butRedrawFile1 = New System.Windows.Forms.Button()
        Me.butReloadFile2 = New System.Windows.Forms.Button()
        Me.butReloadFile1 = New System.Windows.Forms.Button()
        Me.butBrowseFile2 = New System.Windows.Forms.Button()
        Me.butBrowseFile1 = New System.Windows.Forms.Button()
        Me.tbFile2 = New System.Windows.Forms.TextBox()
        Me.tbFile1 = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.panMenu = New System.Windows.Forms.Panel()
        Me.cbSmoothDrawing = New System.Windows.Forms.ComboBox()
        Me.butConvertToBW = New System.Windows.Forms.Button()
        Me.butGrayscale24bit = New System.Windows.Forms.Button()
        Me.lblProcessorCodeUsed = New System.Windows.Forms.Label()
        Me.lblProcessorDetected = New System.Windows.Forms.Label()
        Me.butCopyWithReplicateBorder = New System.Windows.Forms.Button()
        Me.panel11 = New System.Windows.Forms.Panel()
        Me.tbLookUpVal = New System.Windows.Forms.TextBox()
        Me.butLookUpTable = New System.Windows.Forms.Button()
        Me.panel10 = New System.Windows.Forms.Panel()
        Me.tbFloodFillY = New System.Windows.Forms.TextBox()
        Me.tbFloodFillX = New System.Windows.Forms.TextBox()
        Me.butFloodFill = New System.Windows.Forms.Button()
        Me.butFill = New System.Windows.Forms.Button()
        Me.butCopy = New System.Windows.Forms.Button()
        Me.butCopyWithMask = New System.Windows.Forms.Button()
        Me.butDilate = New System.Windows.Forms.Button()
        Me.butErode = New System.Windows.Forms.Button()
        Me.panel9 = New System.Windows.Forms.Panel()
        Me.tbWarpC33 = New System.Windows.Forms.TextBox()
        Me.tbWarpC32 = New System.Windows.Forms.TextBox()
        Me.tbWarpC31 = New System.Windows.Forms.TextBox()
        Me.tbWarpC23 = New System.Windows.Forms.TextBox()
        Me.tbWarpC22 = New System.Windows.Forms.TextBox()
        Me.tbWarpC21 = New System.Windows.Forms.TextBox()
        Me.tbWarpC13 = New System.Windows.Forms.TextBox()
        Me.tbWarpC12 = New System.Windows.Forms.TextBox()
        Me.tbWarpC11 = New System.Windows.Forms.TextBox()
        Me.butWarp = New System.Windows.Forms.Button()
        Me.panel8 = New System.Windows.Forms.Panel()
        Me.tbShearY = New System.Windows.Forms.TextBox()
        Me.tbShearX = New System.Windows.Forms.TextBox()
        Me.butShear = New System.Windows.Forms.Button()
        Me.panel6 = New System.Windows.Forms.Panel()
        Me.tbThresholdGT = New System.Windows.Forms.TextBox()
        Me.tbThresholdLT = New System.Windows.Forms.TextBox()
        Me.butThreshold = New System.Windows.Forms.Button()
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.cbFilter = New System.Windows.Forms.ComboBox()
        Me.butFilter = New System.Windows.Forms.Button()
        Me.butGrayscale8bit = New System.Windows.Forms.Button()
        Me.label4 = New System.Windows.Forms.Label()
        Me.cbInterpolation = New System.Windows.Forms.ComboBox()
        Me.butDifference = New System.Windows.Forms.Button()
        Me.butXor = New System.Windows.Forms.Button()
        Me.butScale = New System.Windows.Forms.Button()
        Me.butOr = New System.Windows.Forms.Button()
        Me.butAnd = New System.Windows.Forms.Button()
        Me.butMultiply = New System.Windows.Forms.Button()
        Me.butDivide = New System.Windows.Forms.Button()
        Me.butSubtract = New System.Windows.Forms.Button()
        Me.butAdd = New System.Windows.Forms.Button()
        Me.butInvert = New System.Windows.Forms.Button()
        Me.panel5 = New System.Windows.Forms.Panel()
        Me.tbRotate = New System.Windows.Forms.TextBox()
        Me.butRotate = New System.Windows.Forms.Button()
        Me.butMirrorHorizontal = New System.Windows.Forms.Button()
        Me.butMirrorVertical = New System.Windows.Forms.Button()
        Me.panel4 = New System.Windows.Forms.Panel()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.tbCropBottom = New System.Windows.Forms.TextBox()
        Me.tbCropTop = New System.Windows.Forms.TextBox()
        Me.tbCropRight = New System.Windows.Forms.TextBox()
        Me.tbCropLeft = New System.Windows.Forms.TextBox()
        Me.butCrop = New System.Windows.Forms.Button()
        Me.panel2 = New System.Windows.Forms.Panel()
        Me.tbResizeHeight = New System.Windows.Forms.TextBox()
        Me.tbResizeWidth = New System.Windows.Forms.TextBox()
        Me.butResize = New System.Windows.Forms.Button()
        Me.butCopyWithConstBorder = New System.Windows.Forms.Button()
        Me.openFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.sbStatus = New System.Windows.Forms.StatusBar()
        Me.panRight.SuspendLayout()
        Me.panMenu.SuspendLayout()
        Me.panel11.SuspendLayout()
        Me.panel10.SuspendLayout()
        Me.panel9.SuspendLayout()
        Me.panel8.SuspendLayout()
        Me.panel6.SuspendLayout()
        Me.panel1.SuspendLayout()
        Me.panel5.SuspendLayout()
        Me.panel4.SuspendLayout()
        Me.panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'panRight
        '
        Me.panRight.Controls.Add(Me.sbStatus)
        Me.panRight.Controls.Add(Me.thbView1)
        Me.panRight.Controls.Add(Me.butSaveFile2)
        Me.panRight.Controls.Add(Me.butSaveFile1)
        Me.panRight.Controls.Add(Me.butRedrawFile3)
        Me.panRight.Controls.Add(Me.butReloadFile3)
        Me.panRight.Controls.Add(Me.butBrowseFile3)
        Me.panRight.Controls.Add(Me.tbFileMask)
        Me.panRight.Controls.Add(Me.label8)
        Me.panRight.Controls.Add(Me.label7)
        Me.panRight.Controls.Add(Me.label6)
        Me.panRight.Controls.Add(Me.butRedrawFile2)
        Me.panRight.Controls.Add(Me.butRedrawFile1)
        Me.panRight.Controls.Add(Me.butReloadFile2)
        Me.panRight.Controls.Add(Me.butReloadFile1)
        Me.panRight.Controls.Add(Me.butBrowseFile2)
        Me.panRight.Controls.Add(Me.butBrowseFile1)
        Me.panRight.Controls.Add(Me.tbFile2)
        Me.panRight.Controls.Add(Me.tbFile1)
        Me.panRight.Controls.Add(Me.label1)
        Me.panRight.Dock = System.Windows.Forms.DockStyle.Left
        Me.panRight.Location = New System.Drawing.Point(0, 0)
        Me.panRight.Name = "panRight"
        Me.panRight.Size = New System.Drawing.Size(464, 573)
        Me.panRight.TabIndex = 10
        '
        'thbView1
        '
        Me.thbView1.Location = New System.Drawing.Point(8, 120)
        Me.thbView1.Name = "thbView1"
        Me.thbView1.Size = New System.Drawing.Size(448, 400)
        Me.thbView1.TabIndex = 19
        Me.thbView1.Text = "thbView2"
        '
        'butSaveFile2
        '
        Me.butSaveFile2.Image = CType(resources.GetObject("butSaveFile2.Image"), System.Drawing.Image)
        Me.butSaveFile2.Location = New System.Drawing.Point(424, 32)
        Me.butSaveFile2.Name = "butSaveFile2"
        Me.butSaveFile2.Size = New System.Drawing.Size(32, 24)
        Me.butSaveFile2.TabIndex = 18
        '
        'butSaveFile1
        '
        Me.butSaveFile1.Image = CType(resources.GetObject("butSaveFile1.Image"), System.Drawing.Image)
        Me.butSaveFile1.Location = New System.Drawing.Point(424, 8)
        Me.butSaveFile1.Name = "butSaveFile1"
        Me.butSaveFile1.Size = New System.Drawing.Size(32, 24)
        Me.butSaveFile1.TabIndex = 17
        '
        'butRedrawFile3
        '
        Me.butRedrawFile3.Image = CType(resources.GetObject("butRedrawFile3.Image"), System.Drawing.Image)
        Me.butRedrawFile3.Location = New System.Drawing.Point(392, 56)
        Me.butRedrawFile3.Name = "butRedrawFile3"
        Me.butRedrawFile3.Size = New System.Drawing.Size(32, 24)
        Me.butRedrawFile3.TabIndex = 16
        '
        'butReloadFile3
        '
        Me.butReloadFile3.Image = CType(resources.GetObject("butReloadFile3.Image"), System.Drawing.Image)
        Me.butReloadFile3.Location = New System.Drawing.Point(360, 56)
        Me.butReloadFile3.Name = "butReloadFile3"
        Me.butReloadFile3.Size = New System.Drawing.Size(32, 24)
        Me.butReloadFile3.TabIndex = 15
        '
        'butBrowseFile3
        '
        Me.butBrowseFile3.Location = New System.Drawing.Point(328, 56)
        Me.butBrowseFile3.Name = "butBrowseFile3"
        Me.butBrowseFile3.Size = New System.Drawing.Size(32, 24)
        Me.butBrowseFile3.TabIndex = 14
        Me.butBrowseFile3.Text = "..."
        '
        'tbFileMask
        '
        Me.tbFileMask.Location = New System.Drawing.Point(88, 56)
        Me.tbFileMask.Name = "tbFileMask"
        Me.tbFileMask.Size = New System.Drawing.Size(240, 20)
        Me.tbFileMask.TabIndex = 13
        Me.tbFileMask.Text = ""
        '
        'label8
        '
        Me.label8.Location = New System.Drawing.Point(8, 56)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(80, 16)
        Me.label8.TabIndex = 12
        Me.label8.Text = "Image Mask:"
        Me.label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(8, 32)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(80, 16)
        Me.label7.TabIndex = 11
        Me.label7.Text = "Image2:"
        Me.label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(8, 8)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(80, 16)
        Me.label6.TabIndex = 10
        Me.label6.Text = "Image1:"
        Me.label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'butRedrawFile2
        '
        Me.butRedrawFile2.Image = CType(resources.GetObject("butRedrawFile2.Image"), System.Drawing.Image)
        Me.butRedrawFile2.Location = New System.Drawing.Point(392, 32)
        Me.butRedrawFile2.Name = "butRedrawFile2"
        Me.butRedrawFile2.Size = New System.Drawing.Size(32, 24)
        Me.butRedrawFile2.TabIndex = 9
        '
        'butRedrawFile1
        '
        Me.butRedrawFile1.Image = CType(resources.GetObject("butRedrawFile1.Image"), System.Drawing.Image)
        Me.butRedrawFile1.Location = New System.Drawing.Point(392, 8)
        Me.butRedrawFile1.Name = "butRedrawFile1"
        Me.butRedrawFile1.Size = New System.Drawing.Size(32, 24)
        Me.butRedrawFile1.TabIndex = 8
        '
        'butReloadFile2
        '
        Me.butReloadFile2.Image = CType(resources.GetObject("butReloadFile2.Image"), System.Drawing.Image)
        Me.butReloadFile2.Location = New System.Drawing.Point(360, 32)
        Me.butReloadFile2.Name = "butReloadFile2"
        Me.butReloadFile2.Size = New System.Drawing.Size(32, 24)
        Me.butReloadFile2.TabIndex = 7
        '
        'butReloadFile1
        '
        Me.butReloadFile1.Image = CType(resources.GetObject("butReloadFile1.Image"), System.Drawing.Image)
        Me.butReloadFile1.Location = New System.Drawing.Point(360, 8)
        Me.butReloadFile1.Name = "butReloadFile1"
        Me.butReloadFile1.Size = New System.Drawing.Size(32, 24)
        Me.butReloadFile1.TabIndex = 6
        '
        'butBrowseFile2
        '
        Me.butBrowseFile2.Location = New System.Drawing.Point(328, 32)
        Me.butBrowseFile2.Name = "butBrowseFile2"
        Me.butBrowseFile2.Size = New System.Drawing.Size(32, 24)
        Me.butBrowseFile2.TabIndex = 5
        Me.butBrowseFile2.Text = "..."
        '
        'butBrowseFile1
        '
        Me.butBrowseFile1.Location = New System.Drawing.Point(328, 8)
        Me.butBrowseFile1.Name = "butBrowseFile1"
        Me.butBrowseFile1.Size = New System.Drawing.Size(32, 24)
        Me.butBrowseFile1.TabIndex = 4
        Me.butBrowseFile1.Text = "..."
        '
        'tbFile2
        '
        Me.tbFile2.Location = New System.Drawing.Point(88, 32)
        Me.tbFile2.Name = "tbFile2"
        Me.tbFile2.Size = New System.Drawing.Size(240, 20)
        Me.tbFile2.TabIndex = 3
        Me.tbFile2.Text = ""
        '
        'tbFile1
        '
        Me.tbFile1.Location = New System.Drawing.Point(88, 8)
        Me.tbFile1.Name = "tbFile1"
        Me.tbFile1.Size = New System.Drawing.Size(240, 20)
        Me.tbFile1.TabIndex = 2
        Me.tbFile1.Text = ""
        '
        'label1
        '
        Me.label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label1.Location = New System.Drawing.Point(8, 96)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(435, 23)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Right click on the picture..."
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(464, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 573)
        Me.Splitter1.TabIndex = 11
        Me.Splitter1.TabStop = False
        '
        'panMenu
        '
        Me.panMenu.Controls.Add(Me.cbSmoothDrawing)
        Me.panMenu.Controls.Add(Me.butConvertToBW)
        Me.panMenu.Controls.Add(Me.butGrayscale24bit)
        Me.panMenu.Controls.Add(Me.lblProcessorCodeUsed)
        Me.panMenu.Controls.Add(Me.lblProcessorDetected)
        Me.panMenu.Controls.Add(Me.butCopyWithReplicateBorder)
        Me.panMenu.Controls.Add(Me.panel11)
        Me.panMenu.Controls.Add(Me.panel10)
        Me.panMenu.Controls.Add(Me.butFill)
        Me.panMenu.Controls.Add(Me.butCopy)
        Me.panMenu.Controls.Add(Me.butCopyWithMask)
        Me.panMenu.Controls.Add(Me.butDilate)
        Me.panMenu.Controls.Add(Me.butErode)
        Me.panMenu.Controls.Add(Me.panel9)
        Me.panMenu.Controls.Add(Me.panel8)
        Me.panMenu.Controls.Add(Me.panel6)
        Me.panMenu.Controls.Add(Me.panel1)
        Me.panMenu.Controls.Add(Me.butGrayscale8bit)
        Me.panMenu.Controls.Add(Me.label4)
        Me.panMenu.Controls.Add(Me.cbInterpolation)
        Me.panMenu.Controls.Add(Me.butDifference)
        Me.panMenu.Controls.Add(Me.butXor)
        Me.panMenu.Controls.Add(Me.butScale)
        Me.panMenu.Controls.Add(Me.butOr)
        Me.panMenu.Controls.Add(Me.butAnd)
        Me.panMenu.Controls.Add(Me.butMultiply)
        Me.panMenu.Controls.Add(Me.butDivide)
        Me.panMenu.Controls.Add(Me.butSubtract)
        Me.panMenu.Controls.Add(Me.butAdd)
        Me.panMenu.Controls.Add(Me.butInvert)
        Me.panMenu.Controls.Add(Me.panel5)
        Me.panMenu.Controls.Add(Me.butMirrorHorizontal)
        Me.panMenu.Controls.Add(Me.butMirrorVertical)
        Me.panMenu.Controls.Add(Me.panel4)
        Me.panMenu.Controls.Add(Me.panel2)
        Me.panMenu.Controls.Add(Me.butCopyWithConstBorder)
        Me.panMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panMenu.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panMenu.Location = New System.Drawing.Point(467, 0)
        Me.panMenu.Name = "panMenu"
        Me.panMenu.Size = New System.Drawing.Size(389, 573)
        Me.panMenu.TabIndex = 12
        '
        'cbSmoothDrawing
        '
        Me.cbSmoothDrawing.Location = New System.Drawing.Point(272, 43)
        Me.cbSmoothDrawing.Name = "cbSmoothDrawing"
        Me.cbSmoothDrawing.Size = New System.Drawing.Size(104, 22)
        Me.cbSmoothDrawing.TabIndex = 65
        '
        'butConvertToBW
        '
        Me.butConvertToBW.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butConvertToBW.ForeColor = System.Drawing.Color.White
        Me.butConvertToBW.Location = New System.Drawing.Point(128, 218)
        Me.butConvertToBW.Name = "butConvertToBW"
        Me.butConvertToBW.Size = New System.Drawing.Size(120, 16)
        Me.butConvertToBW.TabIndex = 64
        Me.butConvertToBW.Text = "Convert to B&&W"
        '
        'butGrayscale24bit
        '
        Me.butGrayscale24bit.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butGrayscale24bit.ForeColor = System.Drawing.Color.White
        Me.butGrayscale24bit.Location = New System.Drawing.Point(128, 254)
        Me.butGrayscale24bit.Name = "butGrayscale24bit"
        Me.butGrayscale24bit.Size = New System.Drawing.Size(120, 16)
        Me.butGrayscale24bit.TabIndex = 63
        Me.butGrayscale24bit.Text = "Grayscale24bit"
        '
        'lblProcessorCodeUsed
        '
        Me.lblProcessorCodeUsed.BackColor = System.Drawing.Color.Black
        Me.lblProcessorCodeUsed.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessorCodeUsed.ForeColor = System.Drawing.Color.White
        Me.lblProcessorCodeUsed.Location = New System.Drawing.Point(8, 24)
        Me.lblProcessorCodeUsed.Name = "lblProcessorCodeUsed"
        Me.lblProcessorCodeUsed.Size = New System.Drawing.Size(368, 16)
        Me.lblProcessorCodeUsed.TabIndex = 62
        '
        'lblProcessorDetected
        '
        Me.lblProcessorDetected.BackColor = System.Drawing.Color.Black
        Me.lblProcessorDetected.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessorDetected.ForeColor = System.Drawing.Color.White
        Me.lblProcessorDetected.Location = New System.Drawing.Point(8, 8)
        Me.lblProcessorDetected.Name = "lblProcessorDetected"
        Me.lblProcessorDetected.Size = New System.Drawing.Size(368, 16)
        Me.lblProcessorDetected.TabIndex = 61
        '
        'butCopyWithReplicateBorder
        '
        Me.butCopyWithReplicateBorder.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butCopyWithReplicateBorder.ForeColor = System.Drawing.Color.White
        Me.butCopyWithReplicateBorder.Location = New System.Drawing.Point(8, 472)
        Me.butCopyWithReplicateBorder.Name = "butCopyWithReplicateBorder"
        Me.butCopyWithReplicateBorder.Size = New System.Drawing.Size(160, 23)
        Me.butCopyWithReplicateBorder.TabIndex = 60
        Me.butCopyWithReplicateBorder.Text = "CopyWithReplicateBorder"
        '
        'panel11
        '
        Me.panel11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel11.Controls.Add(Me.tbLookUpVal)
        Me.panel11.Controls.Add(Me.butLookUpTable)
        Me.panel11.Location = New System.Drawing.Point(256, 328)
        Me.panel11.Name = "panel11"
        Me.panel11.Size = New System.Drawing.Size(120, 56)
        Me.panel11.TabIndex = 58
        '
        'tbLookUpVal
        '
        Me.tbLookUpVal.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbLookUpVal.Location = New System.Drawing.Point(8, 32)
        Me.tbLookUpVal.Name = "tbLookUpVal"
        Me.tbLookUpVal.Size = New System.Drawing.Size(32, 17)
        Me.tbLookUpVal.TabIndex = 12
        Me.tbLookUpVal.Text = ""
        '
        'butLookUpTable
        '
        Me.butLookUpTable.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butLookUpTable.Dock = System.Windows.Forms.DockStyle.Top
        Me.butLookUpTable.ForeColor = System.Drawing.Color.White
        Me.butLookUpTable.Location = New System.Drawing.Point(0, 0)
        Me.butLookUpTable.Name = "butLookUpTable"
        Me.butLookUpTable.Size = New System.Drawing.Size(118, 23)
        Me.butLookUpTable.TabIndex = 9
        Me.butLookUpTable.Text = "LookUpTable"
        '
        'panel10
        '
        Me.panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel10.Controls.Add(Me.tbFloodFillY)
        Me.panel10.Controls.Add(Me.tbFloodFillX)
        Me.panel10.Controls.Add(Me.butFloodFill)
        Me.panel10.Location = New System.Drawing.Point(256, 72)
        Me.panel10.Name = "panel10"
        Me.panel10.Size = New System.Drawing.Size(120, 56)
        Me.panel10.TabIndex = 57
        '
        'tbFloodFillY
        '
        Me.tbFloodFillY.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFloodFillY.Location = New System.Drawing.Point(40, 32)
        Me.tbFloodFillY.Name = "tbFloodFillY"
        Me.tbFloodFillY.Size = New System.Drawing.Size(32, 17)
        Me.tbFloodFillY.TabIndex = 13
        Me.tbFloodFillY.Text = ""
        '
        'tbFloodFillX
        '
        Me.tbFloodFillX.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFloodFillX.Location = New System.Drawing.Point(8, 32)
        Me.tbFloodFillX.Name = "tbFloodFillX"
        Me.tbFloodFillX.Size = New System.Drawing.Size(32, 17)
        Me.tbFloodFillX.TabIndex = 12
        Me.tbFloodFillX.Text = ""
        '
        'butFloodFill
        '
        Me.butFloodFill.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butFloodFill.Dock = System.Windows.Forms.DockStyle.Top
        Me.butFloodFill.ForeColor = System.Drawing.Color.White
        Me.butFloodFill.Location = New System.Drawing.Point(0, 0)
        Me.butFloodFill.Name = "butFloodFill"
        Me.butFloodFill.Size = New System.Drawing.Size(118, 23)
        Me.butFloodFill.TabIndex = 9
        Me.butFloodFill.Text = "FloodFill"
        '
        'butFill
        '
        Me.butFill.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butFill.ForeColor = System.Drawing.Color.White
        Me.butFill.Location = New System.Drawing.Point(128, 200)
        Me.butFill.Name = "butFill"
        Me.butFill.Size = New System.Drawing.Size(120, 16)
        Me.butFill.TabIndex = 56
        Me.butFill.Text = "Fill"
        '
        'butCopy
        '
        Me.butCopy.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butCopy.ForeColor = System.Drawing.Color.White
        Me.butCopy.Location = New System.Drawing.Point(8, 236)
        Me.butCopy.Name = "butCopy"
        Me.butCopy.Size = New System.Drawing.Size(120, 16)
        Me.butCopy.TabIndex = 55
        Me.butCopy.Text = "Copy"
        '
        'butCopyWithMask
        '
        Me.butCopyWithMask.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butCopyWithMask.ForeColor = System.Drawing.Color.White
        Me.butCopyWithMask.Location = New System.Drawing.Point(8, 254)
        Me.butCopyWithMask.Name = "butCopyWithMask"
        Me.butCopyWithMask.Size = New System.Drawing.Size(120, 16)
        Me.butCopyWithMask.TabIndex = 54
        Me.butCopyWithMask.Text = "CopyWithMask"
        '
        'butDilate
        '
        Me.butDilate.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butDilate.ForeColor = System.Drawing.Color.White
        Me.butDilate.Location = New System.Drawing.Point(256, 392)
        Me.butDilate.Name = "butDilate"
        Me.butDilate.Size = New System.Drawing.Size(120, 23)
        Me.butDilate.TabIndex = 53
        Me.butDilate.Text = "Dilate"
        '
        'butErode
        '
        Me.butErode.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butErode.ForeColor = System.Drawing.Color.White
        Me.butErode.Location = New System.Drawing.Point(256, 416)
        Me.butErode.Name = "butErode"
        Me.butErode.Size = New System.Drawing.Size(120, 23)
        Me.butErode.TabIndex = 52
        Me.butErode.Text = "Erode"
        '
        'panel9
        '
        Me.panel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel9.Controls.Add(Me.tbWarpC33)
        Me.panel9.Controls.Add(Me.tbWarpC32)
        Me.panel9.Controls.Add(Me.tbWarpC31)
        Me.panel9.Controls.Add(Me.tbWarpC23)
        Me.panel9.Controls.Add(Me.tbWarpC22)
        Me.panel9.Controls.Add(Me.tbWarpC21)
        Me.panel9.Controls.Add(Me.tbWarpC13)
        Me.panel9.Controls.Add(Me.tbWarpC12)
        Me.panel9.Controls.Add(Me.tbWarpC11)
        Me.panel9.Controls.Add(Me.butWarp)
        Me.panel9.Location = New System.Drawing.Point(256, 184)
        Me.panel9.Name = "panel9"
        Me.panel9.Size = New System.Drawing.Size(120, 88)
        Me.panel9.TabIndex = 51
        '
        'tbWarpC33
        '
        Me.tbWarpC33.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWarpC33.Location = New System.Drawing.Point(72, 64)
        Me.tbWarpC33.Name = "tbWarpC33"
        Me.tbWarpC33.Size = New System.Drawing.Size(32, 17)
        Me.tbWarpC33.TabIndex = 20
        Me.tbWarpC33.Text = ""
        '
        'tbWarpC32
        '
        Me.tbWarpC32.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWarpC32.Location = New System.Drawing.Point(40, 64)
        Me.tbWarpC32.Name = "tbWarpC32"
        Me.tbWarpC32.Size = New System.Drawing.Size(32, 17)
        Me.tbWarpC32.TabIndex = 19
        Me.tbWarpC32.Text = ""
        '
        'tbWarpC31
        '
        Me.tbWarpC31.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWarpC31.Location = New System.Drawing.Point(8, 64)
        Me.tbWarpC31.Name = "tbWarpC31"
        Me.tbWarpC31.Size = New System.Drawing.Size(32, 17)
        Me.tbWarpC31.TabIndex = 18
        Me.tbWarpC31.Text = ""
        '
        'tbWarpC23
        '
        Me.tbWarpC23.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWarpC23.Location = New System.Drawing.Point(72, 48)
        Me.tbWarpC23.Name = "tbWarpC23"
        Me.tbWarpC23.Size = New System.Drawing.Size(32, 17)
        Me.tbWarpC23.TabIndex = 17
        Me.tbWarpC23.Text = ""
        '
        'tbWarpC22
        '
        Me.tbWarpC22.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWarpC22.Location = New System.Drawing.Point(40, 48)
        Me.tbWarpC22.Name = "tbWarpC22"
        Me.tbWarpC22.Size = New System.Drawing.Size(32, 17)
        Me.tbWarpC22.TabIndex = 16
        Me.tbWarpC22.Text = ""
        '
        'tbWarpC21
        '
        Me.tbWarpC21.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWarpC21.Location = New System.Drawing.Point(8, 48)
        Me.tbWarpC21.Name = "tbWarpC21"
        Me.tbWarpC21.Size = New System.Drawing.Size(32, 17)
        Me.tbWarpC21.TabIndex = 15
        Me.tbWarpC21.Text = ""
        '
        'tbWarpC13
        '
        Me.tbWarpC13.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWarpC13.Location = New System.Drawing.Point(72, 32)
        Me.tbWarpC13.Name = "tbWarpC13"
        Me.tbWarpC13.Size = New System.Drawing.Size(32, 17)
        Me.tbWarpC13.TabIndex = 14
        Me.tbWarpC13.Text = ""
        '
        'tbWarpC12
        '
        Me.tbWarpC12.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWarpC12.Location = New System.Drawing.Point(40, 32)
        Me.tbWarpC12.Name = "tbWarpC12"
        Me.tbWarpC12.Size = New System.Drawing.Size(32, 17)
        Me.tbWarpC12.TabIndex = 13
        Me.tbWarpC12.Text = ""
        '
        'tbWarpC11
        '
        Me.tbWarpC11.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWarpC11.Location = New System.Drawing.Point(8, 32)
        Me.tbWarpC11.Name = "tbWarpC11"
        Me.tbWarpC11.Size = New System.Drawing.Size(32, 17)
        Me.tbWarpC11.TabIndex = 12
        Me.tbWarpC11.Text = ""
        '
        'butWarp
        '
        Me.butWarp.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butWarp.Dock = System.Windows.Forms.DockStyle.Top
        Me.butWarp.ForeColor = System.Drawing.Color.White
        Me.butWarp.Location = New System.Drawing.Point(0, 0)
        Me.butWarp.Name = "butWarp"
        Me.butWarp.Size = New System.Drawing.Size(118, 23)
        Me.butWarp.TabIndex = 9
        Me.butWarp.Text = "Warp"
        '
        'panel8
        '
        Me.panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel8.Controls.Add(Me.tbShearY)
        Me.panel8.Controls.Add(Me.tbShearX)
        Me.panel8.Controls.Add(Me.butShear)
        Me.panel8.Location = New System.Drawing.Point(256, 128)
        Me.panel8.Name = "panel8"
        Me.panel8.Size = New System.Drawing.Size(120, 56)
        Me.panel8.TabIndex = 50
        '
        'tbShearY
        '
        Me.tbShearY.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbShearY.Location = New System.Drawing.Point(40, 32)
        Me.tbShearY.Name = "tbShearY"
        Me.tbShearY.Size = New System.Drawing.Size(32, 17)
        Me.tbShearY.TabIndex = 13
        Me.tbShearY.Text = ""
        '
        'tbShearX
        '
        Me.tbShearX.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbShearX.Location = New System.Drawing.Point(8, 32)
        Me.tbShearX.Name = "tbShearX"
        Me.tbShearX.Size = New System.Drawing.Size(32, 17)
        Me.tbShearX.TabIndex = 12
        Me.tbShearX.Text = ""
        '
        'butShear
        '
        Me.butShear.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butShear.Dock = System.Windows.Forms.DockStyle.Top
        Me.butShear.ForeColor = System.Drawing.Color.White
        Me.butShear.Location = New System.Drawing.Point(0, 0)
        Me.butShear.Name = "butShear"
        Me.butShear.Size = New System.Drawing.Size(118, 23)
        Me.butShear.TabIndex = 9
        Me.butShear.Text = "Shear"
        '
        'panel6
        '
        Me.panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel6.Controls.Add(Me.tbThresholdGT)
        Me.panel6.Controls.Add(Me.tbThresholdLT)
        Me.panel6.Controls.Add(Me.butThreshold)
        Me.panel6.Location = New System.Drawing.Point(256, 272)
        Me.panel6.Name = "panel6"
        Me.panel6.Size = New System.Drawing.Size(120, 56)
        Me.panel6.TabIndex = 49
        '
        'tbThresholdGT
        '
        Me.tbThresholdGT.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbThresholdGT.Location = New System.Drawing.Point(64, 32)
        Me.tbThresholdGT.Name = "tbThresholdGT"
        Me.tbThresholdGT.Size = New System.Drawing.Size(48, 17)
        Me.tbThresholdGT.TabIndex = 11
        Me.tbThresholdGT.Text = ""
        '
        'tbThresholdLT
        '
        Me.tbThresholdLT.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbThresholdLT.Location = New System.Drawing.Point(8, 32)
        Me.tbThresholdLT.Name = "tbThresholdLT"
        Me.tbThresholdLT.Size = New System.Drawing.Size(48, 17)
        Me.tbThresholdLT.TabIndex = 10
        Me.tbThresholdLT.Text = ""
        '
        'butThreshold
        '
        Me.butThreshold.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butThreshold.Dock = System.Windows.Forms.DockStyle.Top
        Me.butThreshold.ForeColor = System.Drawing.Color.White
        Me.butThreshold.Location = New System.Drawing.Point(0, 0)
        Me.butThreshold.Name = "butThreshold"
        Me.butThreshold.Size = New System.Drawing.Size(118, 23)
        Me.butThreshold.TabIndex = 9
        Me.butThreshold.Text = "Threshold"
        '
        'panel1
        '
        Me.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel1.Controls.Add(Me.cbFilter)
        Me.panel1.Controls.Add(Me.butFilter)
        Me.panel1.Location = New System.Drawing.Point(8, 408)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(240, 64)
        Me.panel1.TabIndex = 48
        '
        'cbFilter
        '
        Me.cbFilter.Items.AddRange(New Object() {"thbFltMinimum3x3", "thbFltMinimum5x5", "thbFltMaximum3x3", "thbFltMaximum5x5", "thbFltBlur3x3", "thbFltBlur5x5", "thbFltSharpen", "thbFltMedian3x3", "thbFltMedian5x5", "thbFltMedianHoriz3x1", "thbFltMedianHoriz5x1", "thbFltMedianVert1x3", "thbFltMedianVert1x5", "thbFltPrewittHorz", "thbFltPrewittVert", "thbFltSobelHorz", "thbFltSobelVert", "thbFltRobertsHorz", "thbFltRobertsVert", "thbFltLaplace3x3", "thbFltLaplace5x5", "thbFltGauss3x3", "thbFltGauss5x5", "thbFltLowpass3x3", "thbFltLowpass5x5", "thbFltHipass3x3", "thbFltHipass5x5"})
        Me.cbFilter.Location = New System.Drawing.Point(8, 32)
        Me.cbFilter.Name = "cbFilter"
        Me.cbFilter.Size = New System.Drawing.Size(224, 22)
        Me.cbFilter.TabIndex = 10
        '
        'butFilter
        '
        Me.butFilter.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butFilter.Dock = System.Windows.Forms.DockStyle.Top
        Me.butFilter.ForeColor = System.Drawing.Color.White
        Me.butFilter.Location = New System.Drawing.Point(0, 0)
        Me.butFilter.Name = "butFilter"
        Me.butFilter.Size = New System.Drawing.Size(238, 23)
        Me.butFilter.TabIndex = 9
        Me.butFilter.Text = "Filter"
        '
        'butGrayscale8bit
        '
        Me.butGrayscale8bit.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butGrayscale8bit.ForeColor = System.Drawing.Color.White
        Me.butGrayscale8bit.Location = New System.Drawing.Point(128, 236)
        Me.butGrayscale8bit.Name = "butGrayscale8bit"
        Me.butGrayscale8bit.Size = New System.Drawing.Size(120, 16)
        Me.butGrayscale8bit.TabIndex = 47
        Me.butGrayscale8bit.Text = "Grayscale8bit"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(8, 42)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(80, 23)
        Me.label4.TabIndex = 46
        Me.label4.Text = "Interpolation:"
        Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbInterpolation
        '
        Me.cbInterpolation.Items.AddRange(New Object() {"thbIntNormal", "thbIntLinear", "thbIntCubic", "thbIntNearestNeighbour", "thbIntSuperSampling"})
        Me.cbInterpolation.Location = New System.Drawing.Point(88, 43)
        Me.cbInterpolation.Name = "cbInterpolation"
        Me.cbInterpolation.Size = New System.Drawing.Size(176, 22)
        Me.cbInterpolation.TabIndex = 45
        '
        'butDifference
        '
        Me.butDifference.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butDifference.ForeColor = System.Drawing.Color.White
        Me.butDifference.Location = New System.Drawing.Point(8, 168)
        Me.butDifference.Name = "butDifference"
        Me.butDifference.Size = New System.Drawing.Size(120, 23)
        Me.butDifference.TabIndex = 44
        Me.butDifference.Text = "Difference"
        '
        'butXor
        '
        Me.butXor.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butXor.ForeColor = System.Drawing.Color.White
        Me.butXor.Location = New System.Drawing.Point(128, 120)
        Me.butXor.Name = "butXor"
        Me.butXor.Size = New System.Drawing.Size(120, 23)
        Me.butXor.TabIndex = 43
        Me.butXor.Text = "Xor"
        '
        'butScale
        '
        Me.butScale.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butScale.ForeColor = System.Drawing.Color.White
        Me.butScale.Location = New System.Drawing.Point(128, 168)
        Me.butScale.Name = "butScale"
        Me.butScale.Size = New System.Drawing.Size(120, 23)
        Me.butScale.TabIndex = 42
        Me.butScale.Text = "Scale"
        '
        'butOr
        '
        Me.butOr.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butOr.ForeColor = System.Drawing.Color.White
        Me.butOr.Location = New System.Drawing.Point(128, 96)
        Me.butOr.Name = "butOr"
        Me.butOr.Size = New System.Drawing.Size(120, 23)
        Me.butOr.TabIndex = 41
        Me.butOr.Text = "Or"
        '
        'butAnd
        '
        Me.butAnd.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butAnd.ForeColor = System.Drawing.Color.White
        Me.butAnd.Location = New System.Drawing.Point(128, 72)
        Me.butAnd.Name = "butAnd"
        Me.butAnd.Size = New System.Drawing.Size(120, 23)
        Me.butAnd.TabIndex = 40
        Me.butAnd.Text = "And"
        '
        'butMultiply
        '
        Me.butMultiply.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butMultiply.ForeColor = System.Drawing.Color.White
        Me.butMultiply.Location = New System.Drawing.Point(8, 120)
        Me.butMultiply.Name = "butMultiply"
        Me.butMultiply.Size = New System.Drawing.Size(120, 23)
        Me.butMultiply.TabIndex = 39
        Me.butMultiply.Text = "Multiply"
        '
        'butDivide
        '
        Me.butDivide.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butDivide.ForeColor = System.Drawing.Color.White
        Me.butDivide.Location = New System.Drawing.Point(8, 144)
        Me.butDivide.Name = "butDivide"
        Me.butDivide.Size = New System.Drawing.Size(120, 23)
        Me.butDivide.TabIndex = 38
        Me.butDivide.Text = "Divide"
        '
        'butSubtract
        '
        Me.butSubtract.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butSubtract.ForeColor = System.Drawing.Color.White
        Me.butSubtract.Location = New System.Drawing.Point(8, 96)
        Me.butSubtract.Name = "butSubtract"
        Me.butSubtract.Size = New System.Drawing.Size(120, 23)
        Me.butSubtract.TabIndex = 37
        Me.butSubtract.Text = "Subtract"
        '
        'butAdd
        '
        Me.butAdd.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butAdd.ForeColor = System.Drawing.Color.White
        Me.butAdd.Location = New System.Drawing.Point(8, 72)
        Me.butAdd.Name = "butAdd"
        Me.butAdd.Size = New System.Drawing.Size(120, 23)
        Me.butAdd.TabIndex = 31
        Me.butAdd.Text = "Add"
        '
        'butInvert
        '
        Me.butInvert.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butInvert.ForeColor = System.Drawing.Color.White
        Me.butInvert.Location = New System.Drawing.Point(128, 144)
        Me.butInvert.Name = "butInvert"
        Me.butInvert.Size = New System.Drawing.Size(120, 23)
        Me.butInvert.TabIndex = 28
        Me.butInvert.Text = "Invert"
        '
        'panel5
        '
        Me.panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel5.Controls.Add(Me.tbRotate)
        Me.panel5.Controls.Add(Me.butRotate)
        Me.panel5.Location = New System.Drawing.Point(128, 352)
        Me.panel5.Name = "panel5"
        Me.panel5.Size = New System.Drawing.Size(120, 56)
        Me.panel5.TabIndex = 25
        '
        'tbRotate
        '
        Me.tbRotate.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbRotate.Location = New System.Drawing.Point(8, 32)
        Me.tbRotate.Name = "tbRotate"
        Me.tbRotate.Size = New System.Drawing.Size(40, 17)
        Me.tbRotate.TabIndex = 10
        Me.tbRotate.Text = ""
        '
        'butRotate
        '
        Me.butRotate.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butRotate.Dock = System.Windows.Forms.DockStyle.Top
        Me.butRotate.ForeColor = System.Drawing.Color.White
        Me.butRotate.Location = New System.Drawing.Point(0, 0)
        Me.butRotate.Name = "butRotate"
        Me.butRotate.Size = New System.Drawing.Size(118, 23)
        Me.butRotate.TabIndex = 9
        Me.butRotate.Text = "Rotate"
        '
        'butMirrorHorizontal
        '
        Me.butMirrorHorizontal.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butMirrorHorizontal.ForeColor = System.Drawing.Color.White
        Me.butMirrorHorizontal.Location = New System.Drawing.Point(8, 200)
        Me.butMirrorHorizontal.Name = "butMirrorHorizontal"
        Me.butMirrorHorizontal.Size = New System.Drawing.Size(120, 16)
        Me.butMirrorHorizontal.TabIndex = 24
        Me.butMirrorHorizontal.Text = "MirrorHorizontal"
        '
        'butMirrorVertical
        '
        Me.butMirrorVertical.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butMirrorVertical.ForeColor = System.Drawing.Color.White
        Me.butMirrorVertical.Location = New System.Drawing.Point(8, 218)
        Me.butMirrorVertical.Name = "butMirrorVertical"
        Me.butMirrorVertical.Size = New System.Drawing.Size(120, 16)
        Me.butMirrorVertical.TabIndex = 23
        Me.butMirrorVertical.Text = "MirrorVertical"
        '
        'panel4
        '
        Me.panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel4.Controls.Add(Me.label3)
        Me.panel4.Controls.Add(Me.label2)
        Me.panel4.Controls.Add(Me.tbCropBottom)
        Me.panel4.Controls.Add(Me.tbCropTop)
        Me.panel4.Controls.Add(Me.tbCropRight)
        Me.panel4.Controls.Add(Me.tbCropLeft)
        Me.panel4.Controls.Add(Me.butCrop)
        Me.panel4.Location = New System.Drawing.Point(8, 280)
        Me.panel4.Name = "panel4"
        Me.panel4.Size = New System.Drawing.Size(240, 72)
        Me.panel4.TabIndex = 22
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(8, 52)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(64, 23)
        Me.label3.TabIndex = 26
        Me.label3.Text = "Top,Bottom"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(8, 27)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(64, 16)
        Me.label2.TabIndex = 25
        Me.label2.Text = "Left,Right"
        '
        'tbCropBottom
        '
        Me.tbCropBottom.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCropBottom.Location = New System.Drawing.Point(112, 48)
        Me.tbCropBottom.Name = "tbCropBottom"
        Me.tbCropBottom.Size = New System.Drawing.Size(32, 17)
        Me.tbCropBottom.TabIndex = 24
        Me.tbCropBottom.Text = ""
        '
        'tbCropTop
        '
        Me.tbCropTop.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCropTop.Location = New System.Drawing.Point(72, 48)
        Me.tbCropTop.Name = "tbCropTop"
        Me.tbCropTop.Size = New System.Drawing.Size(32, 17)
        Me.tbCropTop.TabIndex = 23
        Me.tbCropTop.Text = ""
        '
        'tbCropRight
        '
        Me.tbCropRight.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCropRight.Location = New System.Drawing.Point(112, 24)
        Me.tbCropRight.Name = "tbCropRight"
        Me.tbCropRight.Size = New System.Drawing.Size(32, 17)
        Me.tbCropRight.TabIndex = 22
        Me.tbCropRight.Text = ""
        '
        'tbCropLeft
        '
        Me.tbCropLeft.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCropLeft.Location = New System.Drawing.Point(72, 24)
        Me.tbCropLeft.Name = "tbCropLeft"
        Me.tbCropLeft.Size = New System.Drawing.Size(32, 17)
        Me.tbCropLeft.TabIndex = 21
        Me.tbCropLeft.Text = ""
        '
        'butCrop
        '
        Me.butCrop.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butCrop.Dock = System.Windows.Forms.DockStyle.Top
        Me.butCrop.ForeColor = System.Drawing.Color.White
        Me.butCrop.Location = New System.Drawing.Point(0, 0)
        Me.butCrop.Name = "butCrop"
        Me.butCrop.Size = New System.Drawing.Size(238, 23)
        Me.butCrop.TabIndex = 20
        Me.butCrop.Text = "Crop"
        '
        'panel2
        '
        Me.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel2.Controls.Add(Me.tbResizeHeight)
        Me.panel2.Controls.Add(Me.tbResizeWidth)
        Me.panel2.Controls.Add(Me.butResize)
        Me.panel2.Location = New System.Drawing.Point(8, 352)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(120, 56)
        Me.panel2.TabIndex = 20
        '
        'tbResizeHeight
        '
        Me.tbResizeHeight.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbResizeHeight.Location = New System.Drawing.Point(56, 32)
        Me.tbResizeHeight.Name = "tbResizeHeight"
        Me.tbResizeHeight.Size = New System.Drawing.Size(40, 17)
        Me.tbResizeHeight.TabIndex = 6
        Me.tbResizeHeight.Text = ""
        '
        'tbResizeWidth
        '
        Me.tbResizeWidth.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbResizeWidth.Location = New System.Drawing.Point(8, 32)
        Me.tbResizeWidth.Name = "tbResizeWidth"
        Me.tbResizeWidth.Size = New System.Drawing.Size(40, 17)
        Me.tbResizeWidth.TabIndex = 5
        Me.tbResizeWidth.Text = ""
        '
        'butResize
        '
        Me.butResize.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butResize.Dock = System.Windows.Forms.DockStyle.Top
        Me.butResize.ForeColor = System.Drawing.Color.White
        Me.butResize.Location = New System.Drawing.Point(0, 0)
        Me.butResize.Name = "butResize"
        Me.butResize.Size = New System.Drawing.Size(118, 23)
        Me.butResize.TabIndex = 4
        Me.butResize.Text = "Resize"
        '
        'butCopyWithConstBorder
        '
        Me.butCopyWithConstBorder.BackColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(64, Byte), CType(64, Byte))
        Me.butCopyWithConstBorder.ForeColor = System.Drawing.Color.White
        Me.butCopyWithConstBorder.Location = New System.Drawing.Point(8, 496)
        Me.butCopyWithConstBorder.Name = "butCopyWithConstBorder"
        Me.butCopyWithConstBorder.Size = New System.Drawing.Size(128, 23)
        Me.butCopyWithConstBorder.TabIndex = 59
        Me.butCopyWithConstBorder.Text = "CopyWithConstBorder"
        '
        'sbStatus
        '
        Me.sbStatus.Location = New System.Drawing.Point(0, 551)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Size = New System.Drawing.Size(464, 22)
        Me.sbStatus.TabIndex = 20
        Me.sbStatus.Text = "sbStatus"
        '
        'FormAdvancedImgProc
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(856, 573)
        Me.Controls.Add(Me.panMenu)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.panRight)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormAdvancedImgProc"
        Me.Text = "FormAdvancedImgProc"
        Me.panRight.ResumeLayout(False)
        Me.panMenu.ResumeLayout(False)
        Me.panel11.ResumeLayout(False)
        Me.panel10.ResumeLayout(False)
        Me.panel9.ResumeLayout(False)
        Me.panel8.ResumeLayout(False)
        Me.panel6.ResumeLayout(False)
        Me.panel1.ResumeLayout(False)
        Me.panel5.ResumeLayout(False)
        Me.panel4.ResumeLayout(False)
        Me.panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
