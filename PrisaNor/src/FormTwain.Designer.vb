Partial Public Class FormTwain
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        If Not uf Is Nothing Then
            uf.Dispose()
            uf = Nothing
        End If

        If Not imgtwain Is Nothing Then
            imgtwain.Dispose()
            imgtwain = Nothing
        End If

        Dim i As Integer
        For i = 0 To disposeme_.Count - 1
            CType(disposeme_(i), System.IDisposable).Dispose()
            disposeme_(i) = Nothing
        Next

        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents butAcquireNoUI As System.Windows.Forms.Button
    Friend WithEvents butAcquireFile As System.Windows.Forms.Button
    Friend WithEvents butAcquireBuffered As System.Windows.Forms.Button
    Friend WithEvents butAcquire As System.Windows.Forms.Button
    Friend WithEvents butShowUIOnly As System.Windows.Forms.Button
    Friend WithEvents butSelectSource As System.Windows.Forms.Button
    Friend WithEvents butShowSources As System.Windows.Forms.Button
    Friend WithEvents butCapabilitiesForm As System.Windows.Forms.Button

#Region " Windows Form Designer generated code "

    'Erforderlich für den Windows Form-Designer
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormTwain))
        Me.butAcquireNoUI = New System.Windows.Forms.Button()
        Me.butAcquireFile = New System.Windows.Forms.Button()
        Me.butAcquireBuffered = New System.Windows.Forms.Button()
        Me.butAcquire = New System.Windows.Forms.Button()
        Me.butShowUIOnly = New System.Windows.Forms.Button()
        Me.butSelectSource = New System.Windows.Forms.Button()
        Me.butShowSources = New System.Windows.Forms.Button()
        Me.butCapabilitiesForm = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'butAcquireNoUI
        '
        Me.butAcquireNoUI.Location = New System.Drawing.Point(8, 136)
        Me.butAcquireNoUI.Name = "butAcquireNoUI"
        Me.butAcquireNoUI.Size = New System.Drawing.Size(128, 23)
        Me.butAcquireNoUI.TabIndex = 13
        Me.butAcquireNoUI.Text = "Acquire without UI"
        '
        'butAcquireFile
        '
        Me.butAcquireFile.Location = New System.Drawing.Point(8, 168)
        Me.butAcquireFile.Name = "butAcquireFile"
        Me.butAcquireFile.Size = New System.Drawing.Size(128, 23)
        Me.butAcquireFile.TabIndex = 12
        Me.butAcquireFile.Text = "Acquire File"
        '
        'butAcquireBuffered
        '
        Me.butAcquireBuffered.Location = New System.Drawing.Point(8, 104)
        Me.butAcquireBuffered.Name = "butAcquireBuffered"
        Me.butAcquireBuffered.Size = New System.Drawing.Size(128, 23)
        Me.butAcquireBuffered.TabIndex = 11
        Me.butAcquireBuffered.Text = "Acquire Buffered"
        '
        'butAcquire
        '
        Me.butAcquire.Location = New System.Drawing.Point(8, 72)
        Me.butAcquire.Name = "butAcquire"
        Me.butAcquire.Size = New System.Drawing.Size(128, 23)
        Me.butAcquire.TabIndex = 10
        Me.butAcquire.Text = "Acquire"
        '
        'butShowUIOnly
        '
        Me.butShowUIOnly.Location = New System.Drawing.Point(8, 200)
        Me.butShowUIOnly.Name = "butShowUIOnly"
        Me.butShowUIOnly.Size = New System.Drawing.Size(128, 23)
        Me.butShowUIOnly.TabIndex = 9
        Me.butShowUIOnly.Text = "Show UI only"
        '
        'butSelectSource
        '
        Me.butSelectSource.Location = New System.Drawing.Point(8, 40)
        Me.butSelectSource.Name = "butSelectSource"
        Me.butSelectSource.Size = New System.Drawing.Size(128, 24)
        Me.butSelectSource.TabIndex = 8
        Me.butSelectSource.Text = "Select Source"
        '
        'butShowSources
        '
        Me.butShowSources.Location = New System.Drawing.Point(8, 8)
        Me.butShowSources.Name = "butShowSources"
        Me.butShowSources.Size = New System.Drawing.Size(128, 23)
        Me.butShowSources.TabIndex = 7
        Me.butShowSources.Text = "Show Sources"
        '
        'butCapabilitiesForm
        '
        Me.butCapabilitiesForm.Location = New System.Drawing.Point(8, 232)
        Me.butCapabilitiesForm.Name = "butCapabilitiesForm"
        Me.butCapabilitiesForm.Size = New System.Drawing.Size(128, 23)
        Me.butCapabilitiesForm.TabIndex = 14
        Me.butCapabilitiesForm.Text = "Capabilities Form"
        '
        'FormTwain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(144, 261)
        Me.Controls.Add(Me.butCapabilitiesForm)
        Me.Controls.Add(Me.butAcquireNoUI)
        Me.Controls.Add(Me.butAcquireFile)
        Me.Controls.Add(Me.butAcquireBuffered)
        Me.Controls.Add(Me.butAcquire)
        Me.Controls.Add(Me.butShowUIOnly)
        Me.Controls.Add(Me.butSelectSource)
        Me.Controls.Add(Me.butShowSources)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormTwain"
        Me.Text = "Twain"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
