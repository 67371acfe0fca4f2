Partial Class FormScroll
	Inherits System.Windows.Forms.Form

	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Die verwendeten Ressourcen bereinigen.
	''' </summary>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		If Not (Me.thbView1 Is Nothing) Then
			Me.thbView1.Dispose()
			Me.thbView1 = Nothing
		End If
		MyBase.Dispose(disposing)
	End Sub

	Friend WithEvents thbView1 As THB.THBView
	Friend WithEvents panel1 As System.Windows.Forms.Panel
	Friend WithEvents gbZoomManual As System.Windows.Forms.GroupBox
	Friend WithEvents scrollZoom As System.Windows.Forms.HScrollBar
	Friend WithEvents butZoom100 As System.Windows.Forms.Button
	Friend WithEvents butZoomMinus As System.Windows.Forms.Button
	Friend WithEvents butZoomPlus As System.Windows.Forms.Button
	Friend WithEvents butZoomFit As System.Windows.Forms.Button
	Friend WithEvents butZoomSet As System.Windows.Forms.Button
	Friend WithEvents tbZoomFactor As System.Windows.Forms.TextBox
	Friend WithEvents gbPan As System.Windows.Forms.GroupBox
	Friend WithEvents butZoomPan As System.Windows.Forms.Button
	Friend WithEvents gbZoomVisual As System.Windows.Forms.GroupBox
	Friend WithEvents butStartZoom100 As System.Windows.Forms.Button
	Friend WithEvents butZoomWindow As System.Windows.Forms.Button
	Friend WithEvents butStartZoomMinus As System.Windows.Forms.Button
	Friend WithEvents butStartZoomPlus As System.Windows.Forms.Button
	Friend WithEvents gbScrolling As System.Windows.Forms.GroupBox
	Friend WithEvents butScrollTo As System.Windows.Forms.Button
	Friend WithEvents tbScrollToY As System.Windows.Forms.TextBox
	Friend WithEvents tbScrollToX As System.Windows.Forms.TextBox
	Friend WithEvents butScrollTopLeft As System.Windows.Forms.Button
	Friend WithEvents butScrollCenter As System.Windows.Forms.Button
	Friend WithEvents butScrollLeft As System.Windows.Forms.Button
	Friend WithEvents butScrollRight As System.Windows.Forms.Button
	Friend WithEvents butScrollDown As System.Windows.Forms.Button
	Friend WithEvents butScrollUp As System.Windows.Forms.Button

	#Region "Vom Windows Form-Designer generierter Code"
	''' <summary>
	''' Erforderliche Methode für die Designerunterstützung. 
	''' Der Inhalt der Methode darf nicht mit dem Code-Editor 
	''' geändert werden.
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()>  _
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormScroll))
		Me.thbView1 = New THB.THBView
		Me.panel1 = New System.Windows.Forms.Panel
		Me.gbZoomManual = New System.Windows.Forms.GroupBox
		Me.scrollZoom = New System.Windows.Forms.HScrollBar
		Me.butZoom100 = New System.Windows.Forms.Button
		Me.butZoomMinus = New System.Windows.Forms.Button
		Me.butZoomPlus = New System.Windows.Forms.Button
		Me.butZoomFit = New System.Windows.Forms.Button
		Me.butZoomSet = New System.Windows.Forms.Button
		Me.tbZoomFactor = New System.Windows.Forms.TextBox
		Me.gbPan = New System.Windows.Forms.GroupBox
		Me.butZoomPan = New System.Windows.Forms.Button
		Me.gbZoomVisual = New System.Windows.Forms.GroupBox
		Me.butStartZoom100 = New System.Windows.Forms.Button
		Me.butZoomWindow = New System.Windows.Forms.Button
		Me.butStartZoomMinus = New System.Windows.Forms.Button
		Me.butStartZoomPlus = New System.Windows.Forms.Button
		Me.gbScrolling = New System.Windows.Forms.GroupBox
		Me.butScrollTo = New System.Windows.Forms.Button
		Me.tbScrollToY = New System.Windows.Forms.TextBox
		Me.tbScrollToX = New System.Windows.Forms.TextBox
		Me.butScrollTopLeft = New System.Windows.Forms.Button
		Me.butScrollCenter = New System.Windows.Forms.Button
		Me.butScrollLeft = New System.Windows.Forms.Button
		Me.butScrollRight = New System.Windows.Forms.Button
		Me.butScrollDown = New System.Windows.Forms.Button
		Me.butScrollUp = New System.Windows.Forms.Button
		Me.panel1.SuspendLayout()
		Me.gbZoomManual.SuspendLayout()
		Me.gbPan.SuspendLayout()
		Me.gbZoomVisual.SuspendLayout()
		Me.gbScrolling.SuspendLayout()
		Me.SuspendLayout()
		' 
		' thbView1
		' 
		Me.thbView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			 Or System.Windows.Forms.AnchorStyles.Left) _
			 Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.thbView1.Location = New System.Drawing.Point(8, 8)
		Me.thbView1.Name = "thbView1"
		Me.thbView1.Size = New System.Drawing.Size(360, 504)
		Me.thbView1.TabIndex = 8
		Me.thbView1.Text = "thbView2"
		' 
		' panel1
		' 
		Me.panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.panel1.Controls.Add(Me.gbZoomManual)
		Me.panel1.Controls.Add(Me.gbPan)
		Me.panel1.Controls.Add(Me.gbZoomVisual)
		Me.panel1.Controls.Add(Me.gbScrolling)
		Me.panel1.Location = New System.Drawing.Point(376, 8)
		Me.panel1.Name = "panel1"
		Me.panel1.Size = New System.Drawing.Size(184, 504)
		Me.panel1.TabIndex = 9
		' 
		' gbZoomManual
		' 
		Me.gbZoomManual.Controls.Add(Me.scrollZoom)
		Me.gbZoomManual.Controls.Add(Me.butZoom100)
		Me.gbZoomManual.Controls.Add(Me.butZoomMinus)
		Me.gbZoomManual.Controls.Add(Me.butZoomPlus)
		Me.gbZoomManual.Controls.Add(Me.butZoomFit)
		Me.gbZoomManual.Controls.Add(Me.butZoomSet)
		Me.gbZoomManual.Controls.Add(Me.tbZoomFactor)
		Me.gbZoomManual.Location = New System.Drawing.Point(8, 208)
		Me.gbZoomManual.Name = "gbZoomManual"
		Me.gbZoomManual.Size = New System.Drawing.Size(168, 112)
		Me.gbZoomManual.TabIndex = 1
		Me.gbZoomManual.TabStop = False
		Me.gbZoomManual.Text = "Zoom manual"
		' 
		' scrollZoom
		' 
		Me.scrollZoom.LargeChange = 100
		Me.scrollZoom.Location = New System.Drawing.Point(8, 88)
		Me.scrollZoom.Maximum = 2000
		Me.scrollZoom.Minimum = 10
		Me.scrollZoom.Name = "scrollZoom"
		Me.scrollZoom.Size = New System.Drawing.Size(152, 17)
		Me.scrollZoom.SmallChange = 10
		Me.scrollZoom.TabIndex = 6
		Me.scrollZoom.Value = 100
		' 
		' butZoom100
		' 
		Me.butZoom100.Location = New System.Drawing.Point(88, 56)
		Me.butZoom100.Name = "butZoom100"
		Me.butZoom100.TabIndex = 5
		Me.butZoom100.Text = "100%"
		' 
		' butZoomMinus
		' 
		Me.butZoomMinus.Location = New System.Drawing.Point(48, 56)
		Me.butZoomMinus.Name = "butZoomMinus"
		Me.butZoomMinus.Size = New System.Drawing.Size(32, 23)
		Me.butZoomMinus.TabIndex = 4
		Me.butZoomMinus.Text = "-"
		' 
		' butZoomPlus
		' 
		Me.butZoomPlus.Location = New System.Drawing.Point(8, 56)
		Me.butZoomPlus.Name = "butZoomPlus"
		Me.butZoomPlus.Size = New System.Drawing.Size(32, 23)
		Me.butZoomPlus.TabIndex = 3
		Me.butZoomPlus.Text = "+"
		' 
		' butZoomFit
		' 
		Me.butZoomFit.Location = New System.Drawing.Point(88, 24)
		Me.butZoomFit.Name = "butZoomFit"
		Me.butZoomFit.Size = New System.Drawing.Size(32, 23)
		Me.butZoomFit.TabIndex = 2
		Me.butZoomFit.Text = "Fit"
		' 
		' butZoomSet
		' 
		Me.butZoomSet.Location = New System.Drawing.Point(48, 24)
		Me.butZoomSet.Name = "butZoomSet"
		Me.butZoomSet.Size = New System.Drawing.Size(32, 23)
		Me.butZoomSet.TabIndex = 1
		Me.butZoomSet.Text = "Set"
		' 
		' tbZoomFactor
		' 
		Me.tbZoomFactor.Location = New System.Drawing.Point(8, 24)
		Me.tbZoomFactor.Name = "tbZoomFactor"
		Me.tbZoomFactor.Size = New System.Drawing.Size(40, 20)
		Me.tbZoomFactor.TabIndex = 0
		Me.tbZoomFactor.Text = "100"
		' 
		' gbPan
		' 
		Me.gbPan.Controls.Add(Me.butZoomPan)
		Me.gbPan.Location = New System.Drawing.Point(8, 400)
		Me.gbPan.Name = "gbPan"
		Me.gbPan.Size = New System.Drawing.Size(48, 64)
		Me.gbPan.TabIndex = 3
		Me.gbPan.TabStop = False
		Me.gbPan.Text = "Pan"
		' 
		' butZoomPan
		' 
		Me.butZoomPan.Image = CType(resources.GetObject("butZoomPan.Image"), System.Drawing.Image)
		Me.butZoomPan.Location = New System.Drawing.Point(8, 24)
		Me.butZoomPan.Name = "butZoomPan"
		Me.butZoomPan.Size = New System.Drawing.Size(32, 32)
		Me.butZoomPan.TabIndex = 8
		' 
		' gbZoomVisual
		' 
		Me.gbZoomVisual.Controls.Add(Me.butStartZoom100)
		Me.gbZoomVisual.Controls.Add(Me.butZoomWindow)
		Me.gbZoomVisual.Controls.Add(Me.butStartZoomMinus)
		Me.gbZoomVisual.Controls.Add(Me.butStartZoomPlus)
		Me.gbZoomVisual.Location = New System.Drawing.Point(8, 328)
		Me.gbZoomVisual.Name = "gbZoomVisual"
		Me.gbZoomVisual.Size = New System.Drawing.Size(168, 64)
		Me.gbZoomVisual.TabIndex = 2
		Me.gbZoomVisual.TabStop = False
		Me.gbZoomVisual.Text = "Zoom Visual"
		' 
		' butStartZoom100
		' 
		Me.butStartZoom100.Image = CType(resources.GetObject("butStartZoom100.Image"), System.Drawing.Image)
		Me.butStartZoom100.Location = New System.Drawing.Point(128, 24)
		Me.butStartZoom100.Name = "butStartZoom100"
		Me.butStartZoom100.Size = New System.Drawing.Size(32, 32)
		Me.butStartZoom100.TabIndex = 7
		' 
		' butZoomWindow
		' 
		Me.butZoomWindow.Image = CType(resources.GetObject("butZoomWindow.Image"), System.Drawing.Image)
		Me.butZoomWindow.Location = New System.Drawing.Point(88, 24)
		Me.butZoomWindow.Name = "butZoomWindow"
		Me.butZoomWindow.Size = New System.Drawing.Size(32, 32)
		Me.butZoomWindow.TabIndex = 6
		' 
		' butStartZoomMinus
		' 
		Me.butStartZoomMinus.Image = CType(resources.GetObject("butStartZoomMinus.Image"), System.Drawing.Image)
		Me.butStartZoomMinus.Location = New System.Drawing.Point(48, 24)
		Me.butStartZoomMinus.Name = "butStartZoomMinus"
		Me.butStartZoomMinus.Size = New System.Drawing.Size(32, 32)
		Me.butStartZoomMinus.TabIndex = 5
		' 
		' butStartZoomPlus
		' 
		Me.butStartZoomPlus.Image = CType(resources.GetObject("butStartZoomPlus.Image"), System.Drawing.Image)
		Me.butStartZoomPlus.Location = New System.Drawing.Point(8, 24)
		Me.butStartZoomPlus.Name = "butStartZoomPlus"
		Me.butStartZoomPlus.Size = New System.Drawing.Size(32, 32)
		Me.butStartZoomPlus.TabIndex = 4
		' 
		' gbScrolling
		' 
		Me.gbScrolling.Controls.Add(Me.butScrollTo)
		Me.gbScrolling.Controls.Add(Me.tbScrollToY)
		Me.gbScrolling.Controls.Add(Me.tbScrollToX)
		Me.gbScrolling.Controls.Add(Me.butScrollTopLeft)
		Me.gbScrolling.Controls.Add(Me.butScrollCenter)
		Me.gbScrolling.Controls.Add(Me.butScrollLeft)
		Me.gbScrolling.Controls.Add(Me.butScrollRight)
		Me.gbScrolling.Controls.Add(Me.butScrollDown)
		Me.gbScrolling.Controls.Add(Me.butScrollUp)
		Me.gbScrolling.Location = New System.Drawing.Point(8, 8)
		Me.gbScrolling.Name = "gbScrolling"
		Me.gbScrolling.Size = New System.Drawing.Size(152, 192)
		Me.gbScrolling.TabIndex = 0
		Me.gbScrolling.TabStop = False
		Me.gbScrolling.Text = "Scrolling"
		' 
		' butScrollTo
		' 
		Me.butScrollTo.Location = New System.Drawing.Point(72, 160)
		Me.butScrollTo.Name = "butScrollTo"
		Me.butScrollTo.Size = New System.Drawing.Size(64, 24)
		Me.butScrollTo.TabIndex = 8
		Me.butScrollTo.Text = "ScrollTo"
		' 
		' tbScrollToY
		' 
		Me.tbScrollToY.Location = New System.Drawing.Point(40, 160)
		Me.tbScrollToY.Name = "tbScrollToY"
		Me.tbScrollToY.Size = New System.Drawing.Size(32, 20)
		Me.tbScrollToY.TabIndex = 7
		Me.tbScrollToY.Text = "0"
		' 
		' tbScrollToX
		' 
		Me.tbScrollToX.Location = New System.Drawing.Point(8, 160)
		Me.tbScrollToX.Name = "tbScrollToX"
		Me.tbScrollToX.Size = New System.Drawing.Size(32, 20)
		Me.tbScrollToX.TabIndex = 6
		Me.tbScrollToX.Text = "0"
		' 
		' butScrollTopLeft
		' 
		Me.butScrollTopLeft.Location = New System.Drawing.Point(8, 24)
		Me.butScrollTopLeft.Name = "butScrollTopLeft"
		Me.butScrollTopLeft.Size = New System.Drawing.Size(24, 28)
		Me.butScrollTopLeft.TabIndex = 5
		Me.butScrollTopLeft.Text = "-"
		' 
		' butScrollCenter
		' 
		Me.butScrollCenter.Location = New System.Drawing.Point(64, 72)
		Me.butScrollCenter.Name = "butScrollCenter"
		Me.butScrollCenter.Size = New System.Drawing.Size(24, 28)
		Me.butScrollCenter.TabIndex = 4
		Me.butScrollCenter.Text = "-"
		' 
		' butScrollLeft
		' 
		Me.butScrollLeft.Image = CType(resources.GetObject("butScrollLeft.Image"), System.Drawing.Image)
		Me.butScrollLeft.Location = New System.Drawing.Point(8, 64)
		Me.butScrollLeft.Name = "butScrollLeft"
		Me.butScrollLeft.Size = New System.Drawing.Size(40, 40)
		Me.butScrollLeft.TabIndex = 3
		' 
		' butScrollRight
		' 
		Me.butScrollRight.Image = CType(resources.GetObject("butScrollRight.Image"), System.Drawing.Image)
		Me.butScrollRight.Location = New System.Drawing.Point(104, 64)
		Me.butScrollRight.Name = "butScrollRight"
		Me.butScrollRight.Size = New System.Drawing.Size(40, 40)
		Me.butScrollRight.TabIndex = 2
		' 
		' butScrollDown
		' 
		Me.butScrollDown.Image = CType(resources.GetObject("butScrollDown.Image"), System.Drawing.Image)
		Me.butScrollDown.Location = New System.Drawing.Point(56, 112)
		Me.butScrollDown.Name = "butScrollDown"
		Me.butScrollDown.Size = New System.Drawing.Size(40, 40)
		Me.butScrollDown.TabIndex = 1
		' 
		' butScrollUp
		' 
		Me.butScrollUp.Image = CType(resources.GetObject("butScrollUp.Image"), System.Drawing.Image)
		Me.butScrollUp.Location = New System.Drawing.Point(56, 24)
		Me.butScrollUp.Name = "butScrollUp"
		Me.butScrollUp.Size = New System.Drawing.Size(40, 40)
		Me.butScrollUp.TabIndex = 0
		' 
		' FormScroll
		' 
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(568, 525)
		Me.Controls.Add(Me.panel1)
		Me.Controls.Add(Me.thbView1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "FormScroll"
		Me.Text = "Scrolling/Zooming"
		Me.panel1.ResumeLayout(False)
		Me.gbZoomManual.ResumeLayout(False)
		Me.gbPan.ResumeLayout(False)
		Me.gbZoomVisual.ResumeLayout(False)
		Me.gbScrolling.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
	#End Region

End Class
