Partial Class FormOverlay
    Inherits System.Windows.Forms.Form

    'Overrides dispose so it cleans the component list
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If Not (ie Is Nothing) Then
            ie.Dispose()
            ie = Nothing
        End If
        If Not (ieMask Is Nothing) Then
            ieMask.Dispose()
            ieMask = Nothing
        End If
        If Not (ieOverlay Is Nothing) Then
            ieOverlay.Dispose()
            ieOverlay = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents panMask As System.Windows.Forms.Panel
    Friend WithEvents panResult As System.Windows.Forms.Panel
    Friend WithEvents butInvert As System.Windows.Forms.Button
    Friend WithEvents panOverlay As System.Windows.Forms.Panel
    Friend WithEvents label10 As System.Windows.Forms.Label
    Friend WithEvents butOverlayWithMask As System.Windows.Forms.Button
    Friend WithEvents label9 As System.Windows.Forms.Label
    Friend WithEvents butOverlay As System.Windows.Forms.Button
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents label8 As System.Windows.Forms.Label
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormOverlay))
        Me.panMask = New System.Windows.Forms.Panel
        Me.panResult = New System.Windows.Forms.Panel
        Me.butInvert = New System.Windows.Forms.Button
        Me.panOverlay = New System.Windows.Forms.Panel
        Me.label10 = New System.Windows.Forms.Label
        Me.butOverlayWithMask = New System.Windows.Forms.Button
        Me.label9 = New System.Windows.Forms.Label
        Me.butOverlay = New System.Windows.Forms.Button
        Me.label7 = New System.Windows.Forms.Label
        Me.label8 = New System.Windows.Forms.Label
        Me.label5 = New System.Windows.Forms.Label
        Me.label6 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'panMask
        '
        Me.panMask.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panMask.Location = New System.Drawing.Point(12, 222)
        Me.panMask.Name = "panMask"
        Me.panMask.Size = New System.Drawing.Size(232, 128)
        Me.panMask.TabIndex = 31
        '
        'panResult
        '
        Me.panResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panResult.Location = New System.Drawing.Point(260, 46)
        Me.panResult.Name = "panResult"
        Me.panResult.Size = New System.Drawing.Size(232, 128)
        Me.panResult.TabIndex = 30
        '
        'butInvert
        '
        Me.butInvert.Location = New System.Drawing.Point(12, 358)
        Me.butInvert.Name = "butInvert"
        Me.butInvert.TabIndex = 29
        Me.butInvert.Text = "Invert"
        '
        'panOverlay
        '
        Me.panOverlay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panOverlay.Location = New System.Drawing.Point(12, 46)
        Me.panOverlay.Name = "panOverlay"
        Me.panOverlay.Size = New System.Drawing.Size(232, 128)
        Me.panOverlay.TabIndex = 28
        '
        'label10
        '
        Me.label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label10.Location = New System.Drawing.Point(260, 334)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(240, 56)
        Me.label10.TabIndex = 27
        Me.label10.Text = "Overlay THBImageResult(2) with PictureBoxOverlay(1) using the 8bit grayscale mask" & _
        "(3). Displays the result in THBImageResult(2)"
        '
        'butOverlayWithMask
        '
        Me.butOverlayWithMask.Location = New System.Drawing.Point(260, 310)
        Me.butOverlayWithMask.Name = "butOverlayWithMask"
        Me.butOverlayWithMask.Size = New System.Drawing.Size(144, 23)
        Me.butOverlayWithMask.TabIndex = 26
        Me.butOverlayWithMask.Text = "Overlay with Mask"
        '
        'label9
        '
        Me.label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label9.Location = New System.Drawing.Point(260, 254)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(240, 56)
        Me.label9.TabIndex = 25
        Me.label9.Text = "Overlay THBImageResult(2) with PictureBoxOverlay(1) using opacity from 0 to 100. " & _
        "Displays the result in THBImageResult(2)"
        '
        'butOverlay
        '
        Me.butOverlay.Location = New System.Drawing.Point(260, 222)
        Me.butOverlay.Name = "butOverlay"
        Me.butOverlay.TabIndex = 24
        Me.butOverlay.Text = "Overlay"
        '
        'label7
        '
        Me.label7.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label7.ForeColor = System.Drawing.Color.Red
        Me.label7.Location = New System.Drawing.Point(12, 192)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(32, 23)
        Me.label7.TabIndex = 23
        Me.label7.Text = "3"
        '
        'label8
        '
        Me.label8.Location = New System.Drawing.Point(44, 200)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(100, 16)
        Me.label8.TabIndex = 22
        Me.label8.Text = "Mask"
        '
        'label5
        '
        Me.label5.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label5.ForeColor = System.Drawing.Color.Red
        Me.label5.Location = New System.Drawing.Point(260, 14)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(32, 23)
        Me.label5.TabIndex = 21
        Me.label5.Text = "2"
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(292, 22)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(100, 16)
        Me.label6.TabIndex = 20
        Me.label6.Text = "Result"
        '
        'label3
        '
        Me.label3.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.ForeColor = System.Drawing.Color.Red
        Me.label3.Location = New System.Drawing.Point(260, 190)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(32, 23)
        Me.label3.TabIndex = 19
        Me.label3.Text = "4"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(292, 198)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(100, 16)
        Me.label4.TabIndex = 18
        Me.label4.Text = "Overlay"
        '
        'label2
        '
        Me.label2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.ForeColor = System.Drawing.Color.Red
        Me.label2.Location = New System.Drawing.Point(12, 14)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(32, 23)
        Me.label2.TabIndex = 17
        Me.label2.Text = "1"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(44, 22)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(100, 16)
        Me.label1.TabIndex = 16
        Me.label1.Text = "Overlay"
        '
        'FormOverlay
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(512, 397)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.panMask, Me.panResult, Me.butInvert, Me.panOverlay, Me.label10, Me.butOverlayWithMask, Me.label9, Me.butOverlay, Me.label7, Me.label8, Me.label5, Me.label6, Me.label3, Me.label4, Me.label2, Me.label1})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormOverlay"
        Me.Text = "FormOverlay"
        Me.ResumeLayout(False)

    End Sub

End Class
