Partial Class FormCapabilities
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Overriden to dispose of all native resources
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If (disposing) Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        If Not twain Is Nothing Then
            twain.Dispose()
            twain = Nothing
        End If
        If Not currentRangeLng_ Is Nothing Then
            currentRangeLng_.Dispose()
            currentRangeLng_ = Nothing
        End If
        If Not currentRangeDbl_ Is Nothing Then
            currentRangeDbl_.Dispose()
            currentRangeDbl_ = Nothing
        End If

        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lbCapabilities As System.Windows.Forms.ListBox
    Friend WithEvents tbValue As System.Windows.Forms.TextBox
    Friend WithEvents butSetCapability As System.Windows.Forms.Button
    Friend WithEvents tabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tp2Values As System.Windows.Forms.TabPage
    Friend WithEvents gb2Values As System.Windows.Forms.GroupBox
    Friend WithEvents rb2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb1 As System.Windows.Forms.RadioButton
    Friend WithEvents tpValues As System.Windows.Forms.TabPage
    Friend WithEvents lbValues As System.Windows.Forms.ListBox
    Friend WithEvents tp3Values As System.Windows.Forms.TabPage
    Friend WithEvents gb3Values As System.Windows.Forms.GroupBox
    Friend WithEvents rb3_3 As System.Windows.Forms.RadioButton
    Friend WithEvents rb3_2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb3_1 As System.Windows.Forms.RadioButton
    Friend WithEvents tpTrackbar As System.Windows.Forms.TabPage
    Friend WithEvents tbValues As System.Windows.Forms.TrackBar
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents lblDatatype As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents lblCapability As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormCapabilities))
        Me.lbCapabilities = New System.Windows.Forms.ListBox
        Me.tbValue = New System.Windows.Forms.TextBox
        Me.butSetCapability = New System.Windows.Forms.Button
        Me.tabControl1 = New System.Windows.Forms.TabControl
        Me.tp2Values = New System.Windows.Forms.TabPage
        Me.gb2Values = New System.Windows.Forms.GroupBox
        Me.rb2 = New System.Windows.Forms.RadioButton
        Me.rb1 = New System.Windows.Forms.RadioButton
        Me.tpValues = New System.Windows.Forms.TabPage
        Me.lbValues = New System.Windows.Forms.ListBox
        Me.tp3Values = New System.Windows.Forms.TabPage
        Me.gb3Values = New System.Windows.Forms.GroupBox
        Me.rb3_3 = New System.Windows.Forms.RadioButton
        Me.rb3_2 = New System.Windows.Forms.RadioButton
        Me.rb3_1 = New System.Windows.Forms.RadioButton
        Me.tpTrackbar = New System.Windows.Forms.TabPage
        Me.tbValues = New System.Windows.Forms.TrackBar
        Me.label4 = New System.Windows.Forms.Label
        Me.lblDatatype = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.lblCapability = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.tabControl1.SuspendLayout()
        Me.tp2Values.SuspendLayout()
        Me.gb2Values.SuspendLayout()
        Me.tpValues.SuspendLayout()
        Me.tp3Values.SuspendLayout()
        Me.gb3Values.SuspendLayout()
        Me.tpTrackbar.SuspendLayout()
        CType(Me.tbValues, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbCapabilities
        '
        Me.lbCapabilities.Location = New System.Drawing.Point(8, 24)
        Me.lbCapabilities.Name = "lbCapabilities"
        Me.lbCapabilities.Size = New System.Drawing.Size(272, 381)
        Me.lbCapabilities.TabIndex = 31
        '
        'tbValue
        '
        Me.tbValue.Location = New System.Drawing.Point(400, 56)
        Me.tbValue.Name = "tbValue"
        Me.tbValue.Size = New System.Drawing.Size(168, 20)
        Me.tbValue.TabIndex = 38
        Me.tbValue.Text = ""
        '
        'butSetCapability
        '
        Me.butSetCapability.Location = New System.Drawing.Point(288, 288)
        Me.butSetCapability.Name = "butSetCapability"
        Me.butSetCapability.Size = New System.Drawing.Size(280, 23)
        Me.butSetCapability.TabIndex = 39
        Me.butSetCapability.Text = "Set capability"
        '
        'tabControl1
        '
        Me.tabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.tp2Values, Me.tpValues, Me.tp3Values, Me.tpTrackbar})
        Me.tabControl1.Location = New System.Drawing.Point(288, 88)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(280, 192)
        Me.tabControl1.TabIndex = 32
        '
        'tp2Values
        '
        Me.tp2Values.Controls.AddRange(New System.Windows.Forms.Control() {Me.gb2Values})
        Me.tp2Values.Location = New System.Drawing.Point(4, 22)
        Me.tp2Values.Name = "tp2Values"
        Me.tp2Values.Size = New System.Drawing.Size(272, 166)
        Me.tp2Values.TabIndex = 0
        Me.tp2Values.Text = "2Values"
        '
        'gb2Values
        '
        Me.gb2Values.Controls.AddRange(New System.Windows.Forms.Control() {Me.rb2, Me.rb1})
        Me.gb2Values.Location = New System.Drawing.Point(8, 9)
        Me.gb2Values.Name = "gb2Values"
        Me.gb2Values.Size = New System.Drawing.Size(256, 151)
        Me.gb2Values.TabIndex = 2
        Me.gb2Values.TabStop = False
        '
        'rb2
        '
        Me.rb2.Location = New System.Drawing.Point(16, 40)
        Me.rb2.Name = "rb2"
        Me.rb2.Size = New System.Drawing.Size(208, 24)
        Me.rb2.TabIndex = 1
        Me.rb2.Text = "radioButton1"
        '
        'rb1
        '
        Me.rb1.Location = New System.Drawing.Point(16, 16)
        Me.rb1.Name = "rb1"
        Me.rb1.Size = New System.Drawing.Size(216, 24)
        Me.rb1.TabIndex = 0
        Me.rb1.Text = "radioButton1"
        '
        'tpValues
        '
        Me.tpValues.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbValues})
        Me.tpValues.Location = New System.Drawing.Point(4, 22)
        Me.tpValues.Name = "tpValues"
        Me.tpValues.Size = New System.Drawing.Size(272, 166)
        Me.tpValues.TabIndex = 2
        Me.tpValues.Text = "List"
        Me.tpValues.Visible = False
        '
        'lbValues
        '
        Me.lbValues.Location = New System.Drawing.Point(8, 8)
        Me.lbValues.Name = "lbValues"
        Me.lbValues.Size = New System.Drawing.Size(256, 147)
        Me.lbValues.TabIndex = 1
        '
        'tp3Values
        '
        Me.tp3Values.Controls.AddRange(New System.Windows.Forms.Control() {Me.gb3Values})
        Me.tp3Values.Location = New System.Drawing.Point(4, 22)
        Me.tp3Values.Name = "tp3Values"
        Me.tp3Values.Size = New System.Drawing.Size(272, 166)
        Me.tp3Values.TabIndex = 1
        Me.tp3Values.Text = "3Values"
        Me.tp3Values.Visible = False
        '
        'gb3Values
        '
        Me.gb3Values.Controls.AddRange(New System.Windows.Forms.Control() {Me.rb3_3, Me.rb3_2, Me.rb3_1})
        Me.gb3Values.Location = New System.Drawing.Point(8, 8)
        Me.gb3Values.Name = "gb3Values"
        Me.gb3Values.Size = New System.Drawing.Size(256, 152)
        Me.gb3Values.TabIndex = 0
        Me.gb3Values.TabStop = False
        '
        'rb3_3
        '
        Me.rb3_3.Location = New System.Drawing.Point(8, 56)
        Me.rb3_3.Name = "rb3_3"
        Me.rb3_3.Size = New System.Drawing.Size(176, 24)
        Me.rb3_3.TabIndex = 2
        Me.rb3_3.Text = "radioButton3"
        '
        'rb3_2
        '
        Me.rb3_2.Location = New System.Drawing.Point(8, 40)
        Me.rb3_2.Name = "rb3_2"
        Me.rb3_2.Size = New System.Drawing.Size(176, 16)
        Me.rb3_2.TabIndex = 1
        Me.rb3_2.Text = "radioButton2"
        '
        'rb3_1
        '
        Me.rb3_1.Location = New System.Drawing.Point(8, 16)
        Me.rb3_1.Name = "rb3_1"
        Me.rb3_1.Size = New System.Drawing.Size(176, 24)
        Me.rb3_1.TabIndex = 0
        Me.rb3_1.Text = "radioButton1"
        '
        'tpTrackbar
        '
        Me.tpTrackbar.Controls.AddRange(New System.Windows.Forms.Control() {Me.tbValues})
        Me.tpTrackbar.Location = New System.Drawing.Point(4, 22)
        Me.tpTrackbar.Name = "tpTrackbar"
        Me.tpTrackbar.Size = New System.Drawing.Size(272, 166)
        Me.tpTrackbar.TabIndex = 3
        Me.tpTrackbar.Text = "Trackbar"
        Me.tpTrackbar.Visible = False
        '
        'tbValues
        '
        Me.tbValues.Location = New System.Drawing.Point(8, 16)
        Me.tbValues.Name = "tbValues"
        Me.tbValues.Size = New System.Drawing.Size(248, 42)
        Me.tbValues.TabIndex = 1
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(8, 8)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(272, 16)
        Me.label4.TabIndex = 40
        Me.label4.Text = "Supported Twain Capabilities"
        '
        'lblDatatype
        '
        Me.lblDatatype.Location = New System.Drawing.Point(400, 32)
        Me.lblDatatype.Name = "lblDatatype"
        Me.lblDatatype.Size = New System.Drawing.Size(168, 23)
        Me.lblDatatype.TabIndex = 37
        Me.lblDatatype.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(288, 32)
        Me.label1.Name = "label1"
        Me.label1.TabIndex = 33
        Me.label1.Text = "Datatype:"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCapability
        '
        Me.lblCapability.Location = New System.Drawing.Point(400, 8)
        Me.lblCapability.Name = "lblCapability"
        Me.lblCapability.Size = New System.Drawing.Size(168, 23)
        Me.lblCapability.TabIndex = 36
        Me.lblCapability.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(288, 56)
        Me.label3.Name = "label3"
        Me.label3.TabIndex = 35
        Me.label3.Text = "Value:"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(288, 8)
        Me.label2.Name = "label2"
        Me.label2.TabIndex = 34
        Me.label2.Text = "Capability:"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FormCapabilities
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(578, 415)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbCapabilities, Me.tbValue, Me.butSetCapability, Me.tabControl1, Me.label4, Me.lblDatatype, Me.label1, Me.lblCapability, Me.label3, Me.label2})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCapabilities"
        Me.Text = "Twain Capabilities"
        Me.tabControl1.ResumeLayout(False)
        Me.tp2Values.ResumeLayout(False)
        Me.gb2Values.ResumeLayout(False)
        Me.tpValues.ResumeLayout(False)
        Me.tp3Values.ResumeLayout(False)
        Me.gb3Values.ResumeLayout(False)
        Me.tpTrackbar.ResumeLayout(False)
        CType(Me.tbValues, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
