Partial Class FormPSD
    Inherits System.Windows.Forms.Form

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        If Not (thbView1 Is Nothing) Then
            thbView1.Dispose()
            thbView1 = Nothing
        End If

        MyBase.Dispose(disposing)

    End Sub
    Friend WithEvents thbView1 As THB.THBView
    Friend WithEvents panPSD As System.Windows.Forms.Panel
    Friend WithEvents lbPSDLayers As System.Windows.Forms.CheckedListBox
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgenden Prozeduren sind für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.thbView1 = New THB.THBView()
        Me.panPSD = New System.Windows.Forms.Panel()
        Me.lbPSDLayers = New System.Windows.Forms.CheckedListBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'thbView1
        '
        Me.thbView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.thbView1.Location = New System.Drawing.Point(160, 35)
        Me.thbView1.Name = "thbView1"
        Me.thbView1.Size = New System.Drawing.Size(232, 304)
        Me.thbView1.TabIndex = 11
        Me.thbView1.Text = "thbView1"
        '
        'panPSD
        '
        Me.panPSD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panPSD.Location = New System.Drawing.Point(400, 35)
        Me.panPSD.Name = "panPSD"
        Me.panPSD.Size = New System.Drawing.Size(224, 304)
        Me.panPSD.TabIndex = 10
        '
        'lbPSDLayers
        '
        Me.lbPSDLayers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbPSDLayers.Location = New System.Drawing.Point(16, 35)
        Me.lbPSDLayers.Name = "lbPSDLayers"
        Me.lbPSDLayers.Size = New System.Drawing.Size(136, 304)
        Me.lbPSDLayers.TabIndex = 9
        '
        'label3
        '
        Me.label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label3.Location = New System.Drawing.Point(392, 11)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(168, 16)
        Me.label3.TabIndex = 8
        Me.label3.Text = "Original PSD"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(160, 11)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(128, 16)
        Me.label2.TabIndex = 7
        Me.label2.Text = "PSD Layer drawing"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(16, 11)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(80, 16)
        Me.label1.TabIndex = 6
        Me.label1.Text = "PSD Layers"
        '
        'FormPSD
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(640, 350)
        Me.Controls.Add(Me.thbView1)
        Me.Controls.Add(Me.panPSD)
        Me.Controls.Add(Me.lbPSDLayers)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Name = "FormPSD"
        Me.Text = "PSD Layer Viewing"
        Me.ResumeLayout(False)

    End Sub

End Class
