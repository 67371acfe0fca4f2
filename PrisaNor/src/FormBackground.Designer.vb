Partial Class FormBackground
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        If Not (thbView2 Is Nothing) Then
            thbView2.Dispose()
            thbView2 = Nothing
        End If
        If Not (thbView3 Is Nothing) Then
            thbView3.Dispose()
            thbView3 = Nothing
        End If
        If Not (thbView4 Is Nothing) Then
            thbView4.Dispose()
            thbView4 = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents thbView4 As THB.THBView
    Friend WithEvents thbView3 As THB.THBView
    Friend WithEvents thbView2 As THB.THBView
    Friend WithEvents thbView1 As THB.THBView
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.thbView4 = New THB.THBView()
        Me.thbView3 = New THB.THBView()
        Me.thbView2 = New THB.THBView()
        Me.thbView1 = New THB.THBView()
        Me.SuspendLayout()
        '
        'thbView4
        '
        Me.thbView4.Location = New System.Drawing.Point(200, 198)
        Me.thbView4.Name = "thbView4"
        Me.thbView4.Size = New System.Drawing.Size(184, 184)
        Me.thbView4.TabIndex = 7
        Me.thbView4.Text = "thbView4"
        '
        'thbView3
        '
        Me.thbView3.Location = New System.Drawing.Point(200, 6)
        Me.thbView3.Name = "thbView3"
        Me.thbView3.Size = New System.Drawing.Size(184, 184)
        Me.thbView3.TabIndex = 6
        Me.thbView3.Text = "thbView3"
        '
        'thbView2
        '
        Me.thbView2.Location = New System.Drawing.Point(8, 198)
        Me.thbView2.Name = "thbView2"
        Me.thbView2.Size = New System.Drawing.Size(184, 184)
        Me.thbView2.TabIndex = 5
        Me.thbView2.Text = "thbView2"
        '
        'thbView1
        '
        Me.thbView1.Location = New System.Drawing.Point(8, 6)
        Me.thbView1.Name = "thbView1"
        Me.thbView1.Size = New System.Drawing.Size(184, 184)
        Me.thbView1.TabIndex = 4
        Me.thbView1.Text = "thbView1"
        '
        'FormBackground
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 389)
        Me.Controls.Add(Me.thbView4)
        Me.Controls.Add(Me.thbView3)
        Me.Controls.Add(Me.thbView2)
        Me.Controls.Add(Me.thbView1)
        Me.Name = "FormBackground"
        Me.Text = "FormBackground"
        Me.ResumeLayout(False)

    End Sub

End Class
