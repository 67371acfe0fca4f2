Partial Class FormProfessional
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        If Not ie Is Nothing Then
            ie.Dispose()
            ie = Nothing
        End If
        If Not uf_ Is Nothing Then
            uf_.Dispose()
            uf_ = Nothing
        End If
        If Not thbView1 Is Nothing Then
            thbView1.Dispose()
            thbView1 = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents thbFileListBox1 As THB.THBFileListBox
    Friend WithEvents thbFolderListBox1 As THB.THBFolderListBox
    Friend WithEvents thbDriveCombo1 As THB.THBDriveCombo
    Friend WithEvents panMenu As System.Windows.Forms.Panel
    Friend WithEvents panel10 As System.Windows.Forms.Panel
    Friend WithEvents tbPages As System.Windows.Forms.TextBox
    Friend WithEvents tbPageCurrent As System.Windows.Forms.TextBox
    Friend WithEvents butLoadPage As System.Windows.Forms.Button
    Friend WithEvents panel8 As System.Windows.Forms.Panel
    Friend WithEvents cbDrawQualityHigh As System.Windows.Forms.CheckBox
    Friend WithEvents panel7 As System.Windows.Forms.Panel
    Friend WithEvents tbContrast As System.Windows.Forms.TextBox
    Friend WithEvents tbBrightness As System.Windows.Forms.TextBox
    Friend WithEvents butBrightnessContrast As System.Windows.Forms.Button
    Friend WithEvents butClipboardCopyTo As System.Windows.Forms.Button
    Friend WithEvents butClipboardPasteFrom As System.Windows.Forms.Button
    Friend WithEvents butGrayscale As System.Windows.Forms.Button
    Friend WithEvents butInvert As System.Windows.Forms.Button
    Friend WithEvents panel6 As System.Windows.Forms.Panel
    Friend WithEvents cbSaveToFile As System.Windows.Forms.ComboBox
    Friend WithEvents tbSaveToFile As System.Windows.Forms.TextBox
    Friend WithEvents butSaveToFile As System.Windows.Forms.Button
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
    Friend WithEvents panel3 As System.Windows.Forms.Panel
    Friend WithEvents cbOptimizePalette As System.Windows.Forms.CheckBox
    Friend WithEvents cbDither As System.Windows.Forms.ComboBox
    Friend WithEvents cbBpp As System.Windows.Forms.ComboBox
    Friend WithEvents butConvertTo As System.Windows.Forms.Button
    Friend WithEvents panel2 As System.Windows.Forms.Panel
    Friend WithEvents cbSlow As System.Windows.Forms.CheckBox
    Friend WithEvents tbResizeHeight As System.Windows.Forms.TextBox
    Friend WithEvents tbResizeWidth As System.Windows.Forms.TextBox
    Friend WithEvents butResize As System.Windows.Forms.Button
    Friend WithEvents splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents sbStatus As System.Windows.Forms.StatusBar
    Friend WithEvents splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents panRight As System.Windows.Forms.Panel
    Friend WithEvents cbSmoothDrawing As System.Windows.Forms.ComboBox
    Friend WithEvents thbView1 As THB.THBView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents butAutoLevels As System.Windows.Forms.Button
    Friend WithEvents butAutoContrast As System.Windows.Forms.Button
    Private WithEvents label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormProfessional))
        Me.panel1 = New System.Windows.Forms.Panel
        Me.thbFileListBox1 = New THB.THBFileListBox
        Me.thbFolderListBox1 = New THB.THBFolderListBox
        Me.thbDriveCombo1 = New THB.THBDriveCombo
        Me.panMenu = New System.Windows.Forms.Panel
        Me.butAutoLevels = New System.Windows.Forms.Button
        Me.butAutoContrast = New System.Windows.Forms.Button
        Me.panel10 = New System.Windows.Forms.Panel
        Me.tbPages = New System.Windows.Forms.TextBox
        Me.tbPageCurrent = New System.Windows.Forms.TextBox
        Me.butLoadPage = New System.Windows.Forms.Button
        Me.panel8 = New System.Windows.Forms.Panel
        Me.cbSmoothDrawing = New System.Windows.Forms.ComboBox
        Me.cbDrawQualityHigh = New System.Windows.Forms.CheckBox
        Me.panel7 = New System.Windows.Forms.Panel
        Me.tbContrast = New System.Windows.Forms.TextBox
        Me.tbBrightness = New System.Windows.Forms.TextBox
        Me.butBrightnessContrast = New System.Windows.Forms.Button
        Me.butClipboardCopyTo = New System.Windows.Forms.Button
        Me.butClipboardPasteFrom = New System.Windows.Forms.Button
        Me.butGrayscale = New System.Windows.Forms.Button
        Me.butInvert = New System.Windows.Forms.Button
        Me.panel6 = New System.Windows.Forms.Panel
        Me.cbSaveToFile = New System.Windows.Forms.ComboBox
        Me.tbSaveToFile = New System.Windows.Forms.TextBox
        Me.butSaveToFile = New System.Windows.Forms.Button
        Me.panel5 = New System.Windows.Forms.Panel
        Me.tbRotate = New System.Windows.Forms.TextBox
        Me.butRotate = New System.Windows.Forms.Button
        Me.butMirrorHorizontal = New System.Windows.Forms.Button
        Me.butMirrorVertical = New System.Windows.Forms.Button
        Me.panel4 = New System.Windows.Forms.Panel
        Me.label3 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.tbCropBottom = New System.Windows.Forms.TextBox
        Me.tbCropTop = New System.Windows.Forms.TextBox
        Me.tbCropRight = New System.Windows.Forms.TextBox
        Me.tbCropLeft = New System.Windows.Forms.TextBox
        Me.butCrop = New System.Windows.Forms.Button
        Me.panel3 = New System.Windows.Forms.Panel
        Me.cbOptimizePalette = New System.Windows.Forms.CheckBox
        Me.cbDither = New System.Windows.Forms.ComboBox
        Me.cbBpp = New System.Windows.Forms.ComboBox
        Me.butConvertTo = New System.Windows.Forms.Button
        Me.panel2 = New System.Windows.Forms.Panel
        Me.cbSlow = New System.Windows.Forms.CheckBox
        Me.tbResizeHeight = New System.Windows.Forms.TextBox
        Me.tbResizeWidth = New System.Windows.Forms.TextBox
        Me.butResize = New System.Windows.Forms.Button
        Me.splitter2 = New System.Windows.Forms.Splitter
        Me.sbStatus = New System.Windows.Forms.StatusBar
        Me.splitter1 = New System.Windows.Forms.Splitter
        Me.panRight = New System.Windows.Forms.Panel
        Me.thbView1 = New THB.THBView
        Me.Label4 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.panel1.SuspendLayout()
        Me.panMenu.SuspendLayout()
        Me.panel10.SuspendLayout()
        Me.panel8.SuspendLayout()
        Me.panel7.SuspendLayout()
        Me.panel6.SuspendLayout()
        Me.panel5.SuspendLayout()
        Me.panel4.SuspendLayout()
        Me.panel3.SuspendLayout()
        Me.panel2.SuspendLayout()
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
        Me.panel1.Size = New System.Drawing.Size(136, 535)
        Me.panel1.TabIndex = 7
        '
        'thbFileListBox1
        '
        Me.thbFileListBox1.AddUpDirEntry = False
        Me.thbFileListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.thbFileListBox1.Location = New System.Drawing.Point(8, 144)
        Me.thbFileListBox1.Name = "thbFileListBox1"
        Me.thbFileListBox1.Size = New System.Drawing.Size(120, 342)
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
        'panMenu
        '
        Me.panMenu.Controls.Add(Me.butAutoLevels)
        Me.panMenu.Controls.Add(Me.butAutoContrast)
        Me.panMenu.Controls.Add(Me.panel10)
        Me.panMenu.Controls.Add(Me.panel8)
        Me.panMenu.Controls.Add(Me.panel7)
        Me.panMenu.Controls.Add(Me.butClipboardCopyTo)
        Me.panMenu.Controls.Add(Me.butClipboardPasteFrom)
        Me.panMenu.Controls.Add(Me.butGrayscale)
        Me.panMenu.Controls.Add(Me.butInvert)
        Me.panMenu.Controls.Add(Me.panel6)
        Me.panMenu.Controls.Add(Me.panel5)
        Me.panMenu.Controls.Add(Me.butMirrorHorizontal)
        Me.panMenu.Controls.Add(Me.butMirrorVertical)
        Me.panMenu.Controls.Add(Me.panel4)
        Me.panMenu.Controls.Add(Me.panel3)
        Me.panMenu.Controls.Add(Me.panel2)
        Me.panMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panMenu.Location = New System.Drawing.Point(507, 0)
        Me.panMenu.Name = "panMenu"
        Me.panMenu.Size = New System.Drawing.Size(261, 535)
        Me.panMenu.TabIndex = 11
        '
        'butAutoLevels
        '
        Me.butAutoLevels.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butAutoLevels.ForeColor = System.Drawing.Color.White
        Me.butAutoLevels.Location = New System.Drawing.Point(128, 176)
        Me.butAutoLevels.Name = "butAutoLevels"
        Me.butAutoLevels.Size = New System.Drawing.Size(120, 16)
        Me.butAutoLevels.TabIndex = 40
        Me.butAutoLevels.Text = "AutoLevels"
        '
        'butAutoContrast
        '
        Me.butAutoContrast.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butAutoContrast.ForeColor = System.Drawing.Color.White
        Me.butAutoContrast.Location = New System.Drawing.Point(128, 160)
        Me.butAutoContrast.Name = "butAutoContrast"
        Me.butAutoContrast.Size = New System.Drawing.Size(120, 16)
        Me.butAutoContrast.TabIndex = 39
        Me.butAutoContrast.Text = "AutoContrast"
        '
        'panel10
        '
        Me.panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel10.Controls.Add(Me.tbPages)
        Me.panel10.Controls.Add(Me.tbPageCurrent)
        Me.panel10.Controls.Add(Me.butLoadPage)
        Me.panel10.Location = New System.Drawing.Point(128, 272)
        Me.panel10.Name = "panel10"
        Me.panel10.Size = New System.Drawing.Size(120, 56)
        Me.panel10.TabIndex = 36
        '
        'tbPages
        '
        Me.tbPages.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPages.Location = New System.Drawing.Point(56, 32)
        Me.tbPages.Name = "tbPages"
        Me.tbPages.ReadOnly = True
        Me.tbPages.Size = New System.Drawing.Size(40, 17)
        Me.tbPages.TabIndex = 9
        Me.tbPages.Text = ""
        '
        'tbPageCurrent
        '
        Me.tbPageCurrent.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPageCurrent.Location = New System.Drawing.Point(8, 32)
        Me.tbPageCurrent.Name = "tbPageCurrent"
        Me.tbPageCurrent.Size = New System.Drawing.Size(40, 17)
        Me.tbPageCurrent.TabIndex = 8
        Me.tbPageCurrent.Text = ""
        '
        'butLoadPage
        '
        Me.butLoadPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butLoadPage.Dock = System.Windows.Forms.DockStyle.Top
        Me.butLoadPage.ForeColor = System.Drawing.Color.White
        Me.butLoadPage.Location = New System.Drawing.Point(0, 0)
        Me.butLoadPage.Name = "butLoadPage"
        Me.butLoadPage.Size = New System.Drawing.Size(118, 23)
        Me.butLoadPage.TabIndex = 7
        Me.butLoadPage.Text = "LoadPage"
        '
        'panel8
        '
        Me.panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel8.Controls.Add(Me.cbSmoothDrawing)
        Me.panel8.Controls.Add(Me.cbDrawQualityHigh)
        Me.panel8.Location = New System.Drawing.Point(128, 328)
        Me.panel8.Name = "panel8"
        Me.panel8.Size = New System.Drawing.Size(120, 64)
        Me.panel8.TabIndex = 34
        '
        'cbSmoothDrawing
        '
        Me.cbSmoothDrawing.Location = New System.Drawing.Point(8, 32)
        Me.cbSmoothDrawing.Name = "cbSmoothDrawing"
        Me.cbSmoothDrawing.Size = New System.Drawing.Size(104, 21)
        Me.cbSmoothDrawing.TabIndex = 36
        '
        'cbDrawQualityHigh
        '
        Me.cbDrawQualityHigh.Location = New System.Drawing.Point(8, 8)
        Me.cbDrawQualityHigh.Name = "cbDrawQualityHigh"
        Me.cbDrawQualityHigh.Size = New System.Drawing.Size(112, 24)
        Me.cbDrawQualityHigh.TabIndex = 34
        Me.cbDrawQualityHigh.Text = "DrawQualityHigh"
        '
        'panel7
        '
        Me.panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel7.Controls.Add(Me.tbContrast)
        Me.panel7.Controls.Add(Me.tbBrightness)
        Me.panel7.Controls.Add(Me.butBrightnessContrast)
        Me.panel7.Location = New System.Drawing.Point(128, 104)
        Me.panel7.Name = "panel7"
        Me.panel7.Size = New System.Drawing.Size(120, 56)
        Me.panel7.TabIndex = 32
        '
        'tbContrast
        '
        Me.tbContrast.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbContrast.Location = New System.Drawing.Point(56, 32)
        Me.tbContrast.Name = "tbContrast"
        Me.tbContrast.Size = New System.Drawing.Size(40, 17)
        Me.tbContrast.TabIndex = 9
        Me.tbContrast.Text = ""
        '
        'tbBrightness
        '
        Me.tbBrightness.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbBrightness.Location = New System.Drawing.Point(8, 32)
        Me.tbBrightness.Name = "tbBrightness"
        Me.tbBrightness.Size = New System.Drawing.Size(40, 17)
        Me.tbBrightness.TabIndex = 8
        Me.tbBrightness.Text = ""
        '
        'butBrightnessContrast
        '
        Me.butBrightnessContrast.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butBrightnessContrast.Dock = System.Windows.Forms.DockStyle.Top
        Me.butBrightnessContrast.ForeColor = System.Drawing.Color.White
        Me.butBrightnessContrast.Location = New System.Drawing.Point(0, 0)
        Me.butBrightnessContrast.Name = "butBrightnessContrast"
        Me.butBrightnessContrast.Size = New System.Drawing.Size(118, 23)
        Me.butBrightnessContrast.TabIndex = 7
        Me.butBrightnessContrast.Text = "Brightness/Contrast"
        '
        'butClipboardCopyTo
        '
        Me.butClipboardCopyTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butClipboardCopyTo.ForeColor = System.Drawing.Color.White
        Me.butClipboardCopyTo.Location = New System.Drawing.Point(128, 8)
        Me.butClipboardCopyTo.Name = "butClipboardCopyTo"
        Me.butClipboardCopyTo.Size = New System.Drawing.Size(120, 23)
        Me.butClipboardCopyTo.TabIndex = 31
        Me.butClipboardCopyTo.Text = "ClipboardCopyTo"
        '
        'butClipboardPasteFrom
        '
        Me.butClipboardPasteFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butClipboardPasteFrom.ForeColor = System.Drawing.Color.White
        Me.butClipboardPasteFrom.Location = New System.Drawing.Point(128, 32)
        Me.butClipboardPasteFrom.Name = "butClipboardPasteFrom"
        Me.butClipboardPasteFrom.Size = New System.Drawing.Size(120, 23)
        Me.butClipboardPasteFrom.TabIndex = 30
        Me.butClipboardPasteFrom.Text = "ClipboardPasteFrom"
        '
        'butGrayscale
        '
        Me.butGrayscale.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butGrayscale.ForeColor = System.Drawing.Color.White
        Me.butGrayscale.Location = New System.Drawing.Point(128, 56)
        Me.butGrayscale.Name = "butGrayscale"
        Me.butGrayscale.Size = New System.Drawing.Size(120, 23)
        Me.butGrayscale.TabIndex = 29
        Me.butGrayscale.Text = "Grayscale"
        '
        'butInvert
        '
        Me.butInvert.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butInvert.ForeColor = System.Drawing.Color.White
        Me.butInvert.Location = New System.Drawing.Point(128, 80)
        Me.butInvert.Name = "butInvert"
        Me.butInvert.Size = New System.Drawing.Size(120, 23)
        Me.butInvert.TabIndex = 28
        Me.butInvert.Text = "Invert"
        '
        'panel6
        '
        Me.panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel6.Controls.Add(Me.cbSaveToFile)
        Me.panel6.Controls.Add(Me.tbSaveToFile)
        Me.panel6.Controls.Add(Me.butSaveToFile)
        Me.panel6.Location = New System.Drawing.Point(8, 392)
        Me.panel6.Name = "panel6"
        Me.panel6.Size = New System.Drawing.Size(240, 80)
        Me.panel6.TabIndex = 26
        '
        'cbSaveToFile
        '
        Me.cbSaveToFile.Location = New System.Drawing.Point(8, 32)
        Me.cbSaveToFile.Name = "cbSaveToFile"
        Me.cbSaveToFile.Size = New System.Drawing.Size(224, 21)
        Me.cbSaveToFile.TabIndex = 11
        Me.cbSaveToFile.Text = "comboBox1"
        '
        'tbSaveToFile
        '
        Me.tbSaveToFile.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSaveToFile.Location = New System.Drawing.Point(8, 56)
        Me.tbSaveToFile.Name = "tbSaveToFile"
        Me.tbSaveToFile.Size = New System.Drawing.Size(224, 17)
        Me.tbSaveToFile.TabIndex = 10
        Me.tbSaveToFile.Text = ""
        '
        'butSaveToFile
        '
        Me.butSaveToFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butSaveToFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.butSaveToFile.ForeColor = System.Drawing.Color.White
        Me.butSaveToFile.Location = New System.Drawing.Point(0, 0)
        Me.butSaveToFile.Name = "butSaveToFile"
        Me.butSaveToFile.Size = New System.Drawing.Size(238, 23)
        Me.butSaveToFile.TabIndex = 9
        Me.butSaveToFile.Text = "SaveToFile"
        '
        'panel5
        '
        Me.panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel5.Controls.Add(Me.tbRotate)
        Me.panel5.Controls.Add(Me.butRotate)
        Me.panel5.Location = New System.Drawing.Point(8, 320)
        Me.panel5.Name = "panel5"
        Me.panel5.Size = New System.Drawing.Size(120, 72)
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
        Me.butRotate.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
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
        Me.butMirrorHorizontal.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butMirrorHorizontal.ForeColor = System.Drawing.Color.White
        Me.butMirrorHorizontal.Location = New System.Drawing.Point(8, 272)
        Me.butMirrorHorizontal.Name = "butMirrorHorizontal"
        Me.butMirrorHorizontal.Size = New System.Drawing.Size(120, 23)
        Me.butMirrorHorizontal.TabIndex = 24
        Me.butMirrorHorizontal.Text = "MirrorHorizontal"
        '
        'butMirrorVertical
        '
        Me.butMirrorVertical.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butMirrorVertical.ForeColor = System.Drawing.Color.White
        Me.butMirrorVertical.Location = New System.Drawing.Point(8, 296)
        Me.butMirrorVertical.Name = "butMirrorVertical"
        Me.butMirrorVertical.Size = New System.Drawing.Size(120, 23)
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
        Me.panel4.Location = New System.Drawing.Point(8, 200)
        Me.panel4.Name = "panel4"
        Me.panel4.Size = New System.Drawing.Size(240, 72)
        Me.panel4.TabIndex = 22
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(8, 48)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(64, 23)
        Me.label3.TabIndex = 26
        Me.label3.Text = "Top,Bottom"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(8, 24)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(64, 23)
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
        Me.butCrop.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butCrop.Dock = System.Windows.Forms.DockStyle.Top
        Me.butCrop.ForeColor = System.Drawing.Color.White
        Me.butCrop.Location = New System.Drawing.Point(0, 0)
        Me.butCrop.Name = "butCrop"
        Me.butCrop.Size = New System.Drawing.Size(238, 23)
        Me.butCrop.TabIndex = 20
        Me.butCrop.Text = "Crop"
        '
        'panel3
        '
        Me.panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel3.Controls.Add(Me.cbOptimizePalette)
        Me.panel3.Controls.Add(Me.cbDither)
        Me.panel3.Controls.Add(Me.cbBpp)
        Me.panel3.Controls.Add(Me.butConvertTo)
        Me.panel3.Location = New System.Drawing.Point(8, 88)
        Me.panel3.Name = "panel3"
        Me.panel3.Size = New System.Drawing.Size(120, 112)
        Me.panel3.TabIndex = 21
        '
        'cbOptimizePalette
        '
        Me.cbOptimizePalette.Location = New System.Drawing.Point(8, 80)
        Me.cbOptimizePalette.Name = "cbOptimizePalette"
        Me.cbOptimizePalette.TabIndex = 16
        Me.cbOptimizePalette.Text = "OptimizePalette"
        '
        'cbDither
        '
        Me.cbDither.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDither.Location = New System.Drawing.Point(8, 56)
        Me.cbDither.Name = "cbDither"
        Me.cbDither.Size = New System.Drawing.Size(88, 18)
        Me.cbDither.TabIndex = 15
        Me.cbDither.Text = "comboBox1"
        '
        'cbBpp
        '
        Me.cbBpp.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBpp.Location = New System.Drawing.Point(8, 32)
        Me.cbBpp.Name = "cbBpp"
        Me.cbBpp.Size = New System.Drawing.Size(88, 18)
        Me.cbBpp.TabIndex = 14
        Me.cbBpp.Text = "comboBox1"
        '
        'butConvertTo
        '
        Me.butConvertTo.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butConvertTo.Dock = System.Windows.Forms.DockStyle.Top
        Me.butConvertTo.ForeColor = System.Drawing.Color.White
        Me.butConvertTo.Location = New System.Drawing.Point(0, 0)
        Me.butConvertTo.Name = "butConvertTo"
        Me.butConvertTo.Size = New System.Drawing.Size(118, 23)
        Me.butConvertTo.TabIndex = 13
        Me.butConvertTo.Text = "Convert to"
        '
        'panel2
        '
        Me.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel2.Controls.Add(Me.cbSlow)
        Me.panel2.Controls.Add(Me.tbResizeHeight)
        Me.panel2.Controls.Add(Me.tbResizeWidth)
        Me.panel2.Controls.Add(Me.butResize)
        Me.panel2.Location = New System.Drawing.Point(8, 8)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(120, 80)
        Me.panel2.TabIndex = 20
        '
        'cbSlow
        '
        Me.cbSlow.Location = New System.Drawing.Point(8, 56)
        Me.cbSlow.Name = "cbSlow"
        Me.cbSlow.Size = New System.Drawing.Size(88, 24)
        Me.cbSlow.TabIndex = 7
        Me.cbSlow.Text = "Slow"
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
        Me.butResize.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.butResize.Dock = System.Windows.Forms.DockStyle.Top
        Me.butResize.ForeColor = System.Drawing.Color.White
        Me.butResize.Location = New System.Drawing.Point(0, 0)
        Me.butResize.Name = "butResize"
        Me.butResize.Size = New System.Drawing.Size(118, 23)
        Me.butResize.TabIndex = 4
        Me.butResize.Text = "Resize"
        '
        'splitter2
        '
        Me.splitter2.Location = New System.Drawing.Point(504, 0)
        Me.splitter2.Name = "splitter2"
        Me.splitter2.Size = New System.Drawing.Size(3, 535)
        Me.splitter2.TabIndex = 10
        Me.splitter2.TabStop = False
        '
        'sbStatus
        '
        Me.sbStatus.Location = New System.Drawing.Point(0, 535)
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Size = New System.Drawing.Size(768, 22)
        Me.sbStatus.TabIndex = 6
        '
        'splitter1
        '
        Me.splitter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splitter1.Location = New System.Drawing.Point(136, 0)
        Me.splitter1.Name = "splitter1"
        Me.splitter1.Size = New System.Drawing.Size(3, 535)
        Me.splitter1.TabIndex = 8
        Me.splitter1.TabStop = False
        '
        'panRight
        '
        Me.panRight.Controls.Add(Me.thbView1)
        Me.panRight.Controls.Add(Me.Label4)
        Me.panRight.Dock = System.Windows.Forms.DockStyle.Left
        Me.panRight.Location = New System.Drawing.Point(139, 0)
        Me.panRight.Name = "panRight"
        Me.panRight.Size = New System.Drawing.Size(365, 535)
        Me.panRight.TabIndex = 9
        '
        'thbView1
        '
        Me.thbView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.thbView1.Location = New System.Drawing.Point(8, 32)
        Me.thbView1.Name = "thbView1"
        Me.thbView1.Size = New System.Drawing.Size(344, 496)
        Me.thbView1.TabIndex = 3
        Me.thbView1.Text = "thbView1"
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(336, 23)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Right click on the picture..."
        '
        'label1
        '
        Me.label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label1.Location = New System.Drawing.Point(8, 8)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(336, 23)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Right click on the picture..."
        '
        'FormProfessional
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(768, 557)
        Me.Controls.Add(Me.panMenu)
        Me.Controls.Add(Me.splitter2)
        Me.Controls.Add(Me.panRight)
        Me.Controls.Add(Me.splitter1)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.sbStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormProfessional"
        Me.Text = "FormBrowserPro"
        Me.panel1.ResumeLayout(False)
        Me.panMenu.ResumeLayout(False)
        Me.panel10.ResumeLayout(False)
        Me.panel8.ResumeLayout(False)
        Me.panel7.ResumeLayout(False)
        Me.panel6.ResumeLayout(False)
        Me.panel5.ResumeLayout(False)
        Me.panel4.ResumeLayout(False)
        Me.panel3.ResumeLayout(False)
        Me.panel2.ResumeLayout(False)
        Me.panRight.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
