Partial Class FormPosition
    Inherits System.Windows.Forms.Form

    'we'll release the resources used...
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If Not imgstd Is Nothing Then
            imgstd.Dispose()
            imgstd = Nothing
        End If
        If Not thbView1 Is Nothing Then
            thbView1.Dispose()
            thbView1 = Nothing
        End If

        'call the basic form dispose routine as usual to make sure that everything is cleaned up
        MyBase.Dispose(disposing)
    End Sub

#Region "VB designer code"

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormPosition))
        Me.thbView1 = New THB.THBView
        Me.cbKeepAspect = New System.Windows.Forms.CheckBox
        Me.cbScrolling = New System.Windows.Forms.CheckBox
        Me.panel1 = New System.Windows.Forms.Panel
        Me.gbStretch = New System.Windows.Forms.GroupBox
        Me.rbStretchBoth = New System.Windows.Forms.RadioButton
        Me.rbStretchVertical = New System.Windows.Forms.RadioButton
        Me.rbStretchHorizontal = New System.Windows.Forms.RadioButton
        Me.rbStretchNone = New System.Windows.Forms.RadioButton
        Me.gbPosition = New System.Windows.Forms.GroupBox
        Me.rbRD = New System.Windows.Forms.RadioButton
        Me.rbRC = New System.Windows.Forms.RadioButton
        Me.rbRU = New System.Windows.Forms.RadioButton
        Me.rbCD = New System.Windows.Forms.RadioButton
        Me.rbCC = New System.Windows.Forms.RadioButton
        Me.rbCU = New System.Windows.Forms.RadioButton
        Me.rbLD = New System.Windows.Forms.RadioButton
        Me.rbLC = New System.Windows.Forms.RadioButton
        Me.rbLU = New System.Windows.Forms.RadioButton
        Me.gbStretch.SuspendLayout()
        Me.gbPosition.SuspendLayout()
        Me.SuspendLayout()
        '
        'thbView1
        '
        Me.thbView1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.thbView1.Location = New System.Drawing.Point(8, 14)
        Me.thbView1.Name = "thbView1"
        Me.thbView1.Size = New System.Drawing.Size(272, 280)
        Me.thbView1.TabIndex = 9
        Me.thbView1.Text = "thbView1"
        '
        'cbKeepAspect
        '
        Me.cbKeepAspect.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cbKeepAspect.Location = New System.Drawing.Point(288, 254)
        Me.cbKeepAspect.Name = "cbKeepAspect"
        Me.cbKeepAspect.TabIndex = 8
        Me.cbKeepAspect.Text = "KeepAspect"
        '
        'cbScrolling
        '
        Me.cbScrolling.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cbScrolling.Location = New System.Drawing.Point(288, 278)
        Me.cbScrolling.Name = "cbScrolling"
        Me.cbScrolling.TabIndex = 10
        Me.cbScrolling.Text = "Scrolling"
        '
        'panel1
        '
        Me.panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panel1.Location = New System.Drawing.Point(8, 302)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(488, 152)
        Me.panel1.TabIndex = 11
        '
        'gbStretch
        '
        Me.gbStretch.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.gbStretch.Controls.Add(Me.rbStretchBoth)
        Me.gbStretch.Controls.Add(Me.rbStretchVertical)
        Me.gbStretch.Controls.Add(Me.rbStretchHorizontal)
        Me.gbStretch.Controls.Add(Me.rbStretchNone)
        Me.gbStretch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbStretch.Location = New System.Drawing.Point(288, 126)
        Me.gbStretch.Name = "gbStretch"
        Me.gbStretch.Size = New System.Drawing.Size(200, 120)
        Me.gbStretch.TabIndex = 7
        Me.gbStretch.TabStop = False
        Me.gbStretch.Text = "Stretching"
        '
        'rbStretchBoth
        '
        Me.rbStretchBoth.Location = New System.Drawing.Point(40, 88)
        Me.rbStretchBoth.Name = "rbStretchBoth"
        Me.rbStretchBoth.TabIndex = 3
        Me.rbStretchBoth.Text = "Both"
        '
        'rbStretchVertical
        '
        Me.rbStretchVertical.Location = New System.Drawing.Point(40, 64)
        Me.rbStretchVertical.Name = "rbStretchVertical"
        Me.rbStretchVertical.TabIndex = 2
        Me.rbStretchVertical.Text = "Vertical"
        '
        'rbStretchHorizontal
        '
        Me.rbStretchHorizontal.Location = New System.Drawing.Point(40, 40)
        Me.rbStretchHorizontal.Name = "rbStretchHorizontal"
        Me.rbStretchHorizontal.TabIndex = 1
        Me.rbStretchHorizontal.Text = "Horizontal"
        '
        'rbStretchNone
        '
        Me.rbStretchNone.Location = New System.Drawing.Point(40, 16)
        Me.rbStretchNone.Name = "rbStretchNone"
        Me.rbStretchNone.TabIndex = 0
        Me.rbStretchNone.Text = "None"
        '
        'gbPosition
        '
        Me.gbPosition.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.gbPosition.Controls.Add(Me.rbRD)
        Me.gbPosition.Controls.Add(Me.rbRC)
        Me.gbPosition.Controls.Add(Me.rbRU)
        Me.gbPosition.Controls.Add(Me.rbCD)
        Me.gbPosition.Controls.Add(Me.rbCC)
        Me.gbPosition.Controls.Add(Me.rbCU)
        Me.gbPosition.Controls.Add(Me.rbLD)
        Me.gbPosition.Controls.Add(Me.rbLC)
        Me.gbPosition.Controls.Add(Me.rbLU)
        Me.gbPosition.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbPosition.Location = New System.Drawing.Point(288, 14)
        Me.gbPosition.Name = "gbPosition"
        Me.gbPosition.TabIndex = 6
        Me.gbPosition.TabStop = False
        Me.gbPosition.Text = "Position"
        '
        'rbRD
        '
        Me.rbRD.Location = New System.Drawing.Point(144, 64)
        Me.rbRD.Name = "rbRD"
        Me.rbRD.Size = New System.Drawing.Size(48, 24)
        Me.rbRD.TabIndex = 8
        Me.rbRD.Text = "RD"
        '
        'rbRC
        '
        Me.rbRC.Location = New System.Drawing.Point(144, 40)
        Me.rbRC.Name = "rbRC"
        Me.rbRC.Size = New System.Drawing.Size(48, 24)
        Me.rbRC.TabIndex = 7
        Me.rbRC.Text = "RC"
        '
        'rbRU
        '
        Me.rbRU.Location = New System.Drawing.Point(144, 16)
        Me.rbRU.Name = "rbRU"
        Me.rbRU.Size = New System.Drawing.Size(48, 24)
        Me.rbRU.TabIndex = 6
        Me.rbRU.Text = "RU"
        '
        'rbCD
        '
        Me.rbCD.Location = New System.Drawing.Point(76, 62)
        Me.rbCD.Name = "rbCD"
        Me.rbCD.Size = New System.Drawing.Size(48, 24)
        Me.rbCD.TabIndex = 5
        Me.rbCD.Text = "CD"
        '
        'rbCC
        '
        Me.rbCC.Location = New System.Drawing.Point(76, 38)
        Me.rbCC.Name = "rbCC"
        Me.rbCC.Size = New System.Drawing.Size(48, 24)
        Me.rbCC.TabIndex = 4
        Me.rbCC.Text = "CC"
        '
        'rbCU
        '
        Me.rbCU.Location = New System.Drawing.Point(76, 14)
        Me.rbCU.Name = "rbCU"
        Me.rbCU.Size = New System.Drawing.Size(48, 24)
        Me.rbCU.TabIndex = 3
        Me.rbCU.Text = "CU"
        '
        'rbLD
        '
        Me.rbLD.Location = New System.Drawing.Point(8, 64)
        Me.rbLD.Name = "rbLD"
        Me.rbLD.Size = New System.Drawing.Size(48, 24)
        Me.rbLD.TabIndex = 2
        Me.rbLD.Text = "LD"
        '
        'rbLC
        '
        Me.rbLC.Location = New System.Drawing.Point(8, 40)
        Me.rbLC.Name = "rbLC"
        Me.rbLC.Size = New System.Drawing.Size(48, 24)
        Me.rbLC.TabIndex = 1
        Me.rbLC.Text = "LC"
        '
        'rbLU
        '
        Me.rbLU.Location = New System.Drawing.Point(8, 16)
        Me.rbLU.Name = "rbLU"
        Me.rbLU.Size = New System.Drawing.Size(48, 24)
        Me.rbLU.TabIndex = 0
        Me.rbLU.Text = "LU"
        '
        'FormPosition
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(504, 469)
        Me.Controls.Add(Me.thbView1)
        Me.Controls.Add(Me.cbKeepAspect)
        Me.Controls.Add(Me.cbScrolling)
        Me.Controls.Add(Me.panel1)
        Me.Controls.Add(Me.gbStretch)
        Me.Controls.Add(Me.gbPosition)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormPosition"
        Me.Text = "Position"
        Me.gbStretch.ResumeLayout(False)
        Me.gbPosition.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents thbView1 As THB.THBView
    Friend WithEvents cbKeepAspect As System.Windows.Forms.CheckBox
    Friend WithEvents cbScrolling As System.Windows.Forms.CheckBox
    Friend WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents gbStretch As System.Windows.Forms.GroupBox
    Friend WithEvents rbStretchBoth As System.Windows.Forms.RadioButton
    Friend WithEvents rbStretchVertical As System.Windows.Forms.RadioButton
    Friend WithEvents rbStretchHorizontal As System.Windows.Forms.RadioButton
    Friend WithEvents rbStretchNone As System.Windows.Forms.RadioButton
    Friend WithEvents gbPosition As System.Windows.Forms.GroupBox
    Friend WithEvents rbRD As System.Windows.Forms.RadioButton
    Friend WithEvents rbRC As System.Windows.Forms.RadioButton
    Friend WithEvents rbRU As System.Windows.Forms.RadioButton
    Friend WithEvents rbCD As System.Windows.Forms.RadioButton
    Friend WithEvents rbCC As System.Windows.Forms.RadioButton
    Friend WithEvents rbCU As System.Windows.Forms.RadioButton
    Friend WithEvents rbLD As System.Windows.Forms.RadioButton
    Friend WithEvents rbLC As System.Windows.Forms.RadioButton
    Friend WithEvents rbLU As System.Windows.Forms.RadioButton

#End Region

End Class
