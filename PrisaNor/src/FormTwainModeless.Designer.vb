Partial Public Class FormTwainModeless
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        If Not (uf Is Nothing) Then
            uf.Dispose()
            uf = Nothing
        End If

        If Not (imgtwain Is Nothing) Then
            imgtwain.Dispose()
            imgtwain = Nothing
        End If

        Dim i As Integer
        For i = 0 To disposeme_.Count - 1
            CType(disposeme_.Item(i), IDisposable).Dispose()
            disposeme_.Item(i) = Nothing
        Next
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents butAcquire As System.Windows.Forms.Button
    Friend WithEvents butSelectSource As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.butAcquire = New System.Windows.Forms.Button()
        Me.butSelectSource = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'butAcquire
        '
        Me.butAcquire.Location = New System.Drawing.Point(16, 56)
        Me.butAcquire.Name = "butAcquire"
        Me.butAcquire.Size = New System.Drawing.Size(104, 24)
        Me.butAcquire.TabIndex = 3
        Me.butAcquire.Text = "Acquire"
        '
        'butSelectSource
        '
        Me.butSelectSource.Location = New System.Drawing.Point(16, 16)
        Me.butSelectSource.Name = "butSelectSource"
        Me.butSelectSource.Size = New System.Drawing.Size(104, 24)
        Me.butSelectSource.TabIndex = 2
        Me.butSelectSource.Text = "Select Source"
        '
        'FormTwainModeless
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(136, 94)
        Me.Controls.Add(Me.butAcquire)
        Me.Controls.Add(Me.butSelectSource)
        Me.Name = "FormTwainModeless"
        Me.Text = "Modeless Twain"
        Me.ResumeLayout(False)

    End Sub

End Class
