Partial Class FormVectorViewing
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        If Not (styState Is Nothing) Then
            styState.Dispose()
            styState = Nothing
        End If
        If Not (styLabel Is Nothing) Then
            styLabel.Dispose()
            styLabel = Nothing
        End If
        If Not (styHighlightLabel Is Nothing) Then
            styHighlightLabel.Dispose()
            styHighlightLabel = Nothing
        End If
        If Not (styHighlightState Is Nothing) Then
            styHighlightState.Dispose()
            styHighlightState = Nothing
        End If
        If Not (vec Is Nothing) Then
            vec.Dispose()
            vec = Nothing
        End If
        If Not (vf Is Nothing) Then
            vf.Dispose()
            vf = Nothing
        End If
        If Not (uf Is Nothing) Then
            uf.Dispose()
            uf = Nothing
        End If
        If Not (Me.thbView1 Is Nothing) Then
            Me.thbView1.Dispose()
            Me.thbView1 = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Windows Form Designer generated code"

    Friend WithEvents lbPos As System.Windows.Forms.Label
    Friend WithEvents lbLayers As System.Windows.Forms.CheckedListBox
    Friend WithEvents thbView1 As THB.THBView

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormVectorViewing))
        Me.lbPos = New System.Windows.Forms.Label
        Me.lbLayers = New System.Windows.Forms.CheckedListBox
        Me.thbView1 = New THB.THBView
        Me.SuspendLayout()
        '
        'lbPos
        '
        Me.lbPos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbPos.Location = New System.Drawing.Point(8, 263)
        Me.lbPos.Name = "lbPos"
        Me.lbPos.Size = New System.Drawing.Size(448, 16)
        Me.lbPos.TabIndex = 7
        Me.lbPos.Text = "label1"
        '
        'lbLayers
        '
        Me.lbLayers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbLayers.Location = New System.Drawing.Point(8, 7)
        Me.lbLayers.Name = "lbLayers"
        Me.lbLayers.Size = New System.Drawing.Size(152, 244)
        Me.lbLayers.TabIndex = 6
        '
        'thbView1
        '
        Me.thbView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.thbView1.Location = New System.Drawing.Point(168, 7)
        Me.thbView1.Name = "thbView1"
        Me.thbView1.Size = New System.Drawing.Size(288, 248)
        Me.thbView1.TabIndex = 5
        Me.thbView1.Text = "thbView1"
        '
        'FormVectorViewing
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(464, 286)
        Me.Controls.Add(Me.lbPos)
        Me.Controls.Add(Me.lbLayers)
        Me.Controls.Add(Me.thbView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormVectorViewing"
        Me.Text = "FormRegionUSA"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
