Partial Class frmBatchControl
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
	Friend WithEvents btnInputFile As System.Windows.Forms.Button
	Friend WithEvents lblInputFile As System.Windows.Forms.Label
	Friend WithEvents lblOutputFile As System.Windows.Forms.Label
	Friend WithEvents btnOutputFile As System.Windows.Forms.Button
	Friend WithEvents lblMain As System.Windows.Forms.Label
	Friend WithEvents BtnQuit As System.Windows.Forms.Button
	Friend WithEvents btnProcess As System.Windows.Forms.Button
	Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents mOpen As System.Windows.Forms.MenuItem
	Friend WithEvents mExit As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuDataDef As System.Windows.Forms.MenuItem
	Friend WithEvents pbContProg As System.Windows.Forms.ProgressBar
	Friend WithEvents lblInput As System.Windows.Forms.Label
	Friend WithEvents lblOutput As System.Windows.Forms.Label
	Friend WithEvents lblURCS As System.Windows.Forms.Label
	Friend WithEvents lblRALNEVAN As System.Windows.Forms.Label

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBatchControl))
		Me.btnInputFile = New System.Windows.Forms.Button()
		Me.lblInputFile = New System.Windows.Forms.Label()
		Me.lblOutputFile = New System.Windows.Forms.Label()
		Me.btnOutputFile = New System.Windows.Forms.Button()
		Me.lblMain = New System.Windows.Forms.Label()
		Me.BtnQuit = New System.Windows.Forms.Button()
		Me.btnProcess = New System.Windows.Forms.Button()
		Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
		Me.MenuItem1 = New System.Windows.Forms.MenuItem()
		Me.mOpen = New System.Windows.Forms.MenuItem()
		Me.mExit = New System.Windows.Forms.MenuItem()
		Me.MenuItem2 = New System.Windows.Forms.MenuItem()
		Me.mnuDataDef = New System.Windows.Forms.MenuItem()
		Me.MenuItem3 = New System.Windows.Forms.MenuItem()
		Me.MenuItem4 = New System.Windows.Forms.MenuItem()
		Me.pbContProg = New System.Windows.Forms.ProgressBar()
		Me.lblInput = New System.Windows.Forms.Label()
		Me.lblOutput = New System.Windows.Forms.Label()
		Me.lblURCS = New System.Windows.Forms.Label()
		Me.lblRALNEVAN = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'btnInputFile
		'
		Me.btnInputFile.Location = New System.Drawing.Point(40, 224)
		Me.btnInputFile.Name = "btnInputFile"
		Me.btnInputFile.Size = New System.Drawing.Size(168, 40)
		Me.btnInputFile.TabIndex = 1
		Me.btnInputFile.Text = "Define Batch Control File"
		'
		'lblInputFile
		'
		Me.lblInputFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInputFile.Location = New System.Drawing.Point(184, 184)
		Me.lblInputFile.Name = "lblInputFile"
		Me.lblInputFile.Size = New System.Drawing.Size(200, 24)
		Me.lblInputFile.TabIndex = 2
		Me.lblInputFile.Text = "Input Control File"
		'
		'lblOutputFile
		'
		Me.lblOutputFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOutputFile.Location = New System.Drawing.Point(176, 312)
		Me.lblOutputFile.Name = "lblOutputFile"
		Me.lblOutputFile.Size = New System.Drawing.Size(336, 24)
		Me.lblOutputFile.TabIndex = 5
		Me.lblOutputFile.Text = "Output Results File"
		'
		'btnOutputFile
		'
		Me.btnOutputFile.Location = New System.Drawing.Point(40, 352)
		Me.btnOutputFile.Name = "btnOutputFile"
		Me.btnOutputFile.Size = New System.Drawing.Size(168, 40)
		Me.btnOutputFile.TabIndex = 4
		Me.btnOutputFile.Text = "Define Output Results  File"
		'
		'lblMain
		'
		Me.lblMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMain.Location = New System.Drawing.Point(40, 136)
		Me.lblMain.Name = "lblMain"
		Me.lblMain.Size = New System.Drawing.Size(336, 24)
		Me.lblMain.TabIndex = 6
		Me.lblMain.Text = "Batch Processing Files"
		Me.lblMain.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'BtnQuit
		'
		Me.BtnQuit.Location = New System.Drawing.Point(624, 488)
		Me.BtnQuit.Name = "BtnQuit"
		Me.BtnQuit.Size = New System.Drawing.Size(88, 32)
		Me.BtnQuit.TabIndex = 7
		Me.BtnQuit.Text = "Start Screen"
		'
		'btnProcess
		'
		Me.btnProcess.Enabled = False
		Me.btnProcess.Location = New System.Drawing.Point(192, 488)
		Me.btnProcess.Name = "btnProcess"
		Me.btnProcess.Size = New System.Drawing.Size(88, 32)
		Me.btnProcess.TabIndex = 8
		Me.btnProcess.Text = "Start"
		'
		'MainMenu1
		'
		Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3})
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 0
		Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mOpen, Me.mExit})
		Me.MenuItem1.Text = "File"
		'
		'mOpen
		'
		Me.mOpen.Index = 0
		Me.mOpen.Text = "Open"
		'
		'mExit
		'
		Me.mExit.Index = 1
		Me.mExit.Text = "Exit"
		'
		'MenuItem2
		'
		Me.MenuItem2.Index = 1
		Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDataDef})
		Me.MenuItem2.Text = "Options"
		'
		'mnuDataDef
		'
		Me.mnuDataDef.Index = 0
		Me.mnuDataDef.Text = "Data Defaults"
		'
		'MenuItem3
		'
		Me.MenuItem3.Index = 2
		Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem4})
		Me.MenuItem3.Text = "Help"
		'
		'MenuItem4
		'
		Me.MenuItem4.Index = 0
		Me.MenuItem4.Text = "About"
		'
		'pbContProg
		'
		Me.pbContProg.Location = New System.Drawing.Point(336, 488)
		Me.pbContProg.Name = "pbContProg"
		Me.pbContProg.Size = New System.Drawing.Size(208, 24)
		Me.pbContProg.TabIndex = 9
		'
		'lblInput
		'
		Me.lblInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInput.Location = New System.Drawing.Point(224, 232)
		Me.lblInput.Name = "lblInput"
		Me.lblInput.Size = New System.Drawing.Size(560, 24)
		Me.lblInput.TabIndex = 10
		'
		'lblOutput
		'
		Me.lblOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOutput.Location = New System.Drawing.Point(224, 360)
		Me.lblOutput.Name = "lblOutput"
		Me.lblOutput.Size = New System.Drawing.Size(560, 24)
		Me.lblOutput.TabIndex = 11
		'
		'lblURCS
		'
		Me.lblURCS.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblURCS.Location = New System.Drawing.Point(-32, 32)
		Me.lblURCS.Name = "lblURCS"
		Me.lblURCS.Size = New System.Drawing.Size(992, 40)
		Me.lblURCS.TabIndex = 24
		Me.lblURCS.Text = "Railroad Cost Program"
		Me.lblURCS.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblRALNEVAN
		'
		Me.lblRALNEVAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRALNEVAN.Location = New System.Drawing.Point(-40, 0)
		Me.lblRALNEVAN.Name = "lblRALNEVAN"
		Me.lblRALNEVAN.Size = New System.Drawing.Size(992, 32)
		Me.lblRALNEVAN.TabIndex = 25
		Me.lblRALNEVAN.Text = "Regional Freight Agency"
		Me.lblRALNEVAN.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'frmBatchControl
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(976, 577)
		Me.Controls.Add(Me.lblURCS)
		Me.Controls.Add(Me.lblRALNEVAN)
		Me.Controls.Add(Me.lblOutput)
		Me.Controls.Add(Me.lblInput)
		Me.Controls.Add(Me.pbContProg)
		Me.Controls.Add(Me.btnProcess)
		Me.Controls.Add(Me.BtnQuit)
		Me.Controls.Add(Me.lblMain)
		Me.Controls.Add(Me.lblOutputFile)
		Me.Controls.Add(Me.btnOutputFile)
		Me.Controls.Add(Me.lblInputFile)
		Me.Controls.Add(Me.btnInputFile)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Menu = Me.MainMenu1
		Me.Name = "frmBatchControl"
		Me.Text = "Railroad Costing Batch Program"
		Me.ResumeLayout(False)

	End Sub
End Class
