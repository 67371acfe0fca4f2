Partial Public Class FormVectorNorthAmerica
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If (Not (uf) Is Nothing) Then
            uf.Dispose()
            uf = Nothing
        End If
        If (Not (vf) Is Nothing) Then
            vf.Dispose()
            vf = Nothing
        End If
        If (Not (thbView1) Is Nothing) Then
            thbView1.Dispose()
            thbView1 = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbLayers As System.Windows.Forms.CheckedListBox
    Friend WithEvents lbPos As System.Windows.Forms.Label
    Friend WithEvents thbView1 As THB.THBView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbLayers = New System.Windows.Forms.CheckedListBox()
        Me.lbPos = New System.Windows.Forms.Label()
        Me.thbView1 = New THB.THBView()
        Me.SuspendLayout()
        '
        'lbLayers
        '
        Me.lbLayers.Location = New System.Drawing.Point(10, 5)
        Me.lbLayers.Name = "lbLayers"
        Me.lbLayers.Size = New System.Drawing.Size(112, 214)
        Me.lbLayers.TabIndex = 5
        '
        'lbPos
        '
        Me.lbPos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.lbPos.Location = New System.Drawing.Point(10, 245)
        Me.lbPos.Name = "lbPos"
        Me.lbPos.Size = New System.Drawing.Size(428, 16)
        Me.lbPos.TabIndex = 4
        Me.lbPos.Text = "label1"
        '
        'thbView1
        '
        Me.thbView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.thbView1.Location = New System.Drawing.Point(130, 5)
        Me.thbView1.Name = "thbView1"
        Me.thbView1.Size = New System.Drawing.Size(308, 232)
        Me.thbView1.TabIndex = 3
        Me.thbView1.Text = "thbView1"
        '
        'FormVectorNorthAmerica
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 266)
        Me.Controls.Add(Me.lbLayers)
        Me.Controls.Add(Me.lbPos)
        Me.Controls.Add(Me.thbView1)
        Me.Name = "FormVectorNorthAmerica"
        Me.Text = "Vector Data - NorthAmerica"
        Me.ResumeLayout(False)

    End Sub

End Class
