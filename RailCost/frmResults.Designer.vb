Partial Class frmResults
	Inherits System.Windows.Forms.Form

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	Friend WithEvents btnPreview As System.Windows.Forms.Button
	Friend WithEvents prtPreviewDialog As System.Windows.Forms.PrintPreviewDialog
	Friend WithEvents btnQuit As System.Windows.Forms.Button
	Friend WithEvents btnStandard As System.Windows.Forms.Button
	Friend WithEvents btnFile As System.Windows.Forms.Button

	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResults))
		Me.btnQuit = New System.Windows.Forms.Button
		Me.btnStandard = New System.Windows.Forms.Button
		Me.btnFile = New System.Windows.Forms.Button
		Me.btnPreview = New System.Windows.Forms.Button
		Me.prtPreviewDialog = New System.Windows.Forms.PrintPreviewDialog
		Me.SuspendLayout()
		'
		'btnQuit
		'
		Me.btnQuit.Location = New System.Drawing.Point(136, 288)
		Me.btnQuit.Name = "btnQuit"
		Me.btnQuit.Size = New System.Drawing.Size(88, 32)
		Me.btnQuit.TabIndex = 0
		Me.btnQuit.Text = "Cancel"
		'
		'btnStandard
		'
		Me.btnStandard.Location = New System.Drawing.Point(32, 201)
		Me.btnStandard.Name = "btnStandard"
		Me.btnStandard.Size = New System.Drawing.Size(152, 43)
		Me.btnStandard.TabIndex = 2
		Me.btnStandard.Text = "Print Standard Report Old Button"
		Me.btnStandard.Visible = False
		'
		'btnFile
		'
		Me.btnFile.Enabled = False
		Me.btnFile.Location = New System.Drawing.Point(32, 110)
		Me.btnFile.Name = "btnFile"
		Me.btnFile.Size = New System.Drawing.Size(152, 32)
		Me.btnFile.TabIndex = 4
		Me.btnFile.Text = "Output File"
		'
		'btnPreview
		'
		Me.btnPreview.Location = New System.Drawing.Point(32, 39)
		Me.btnPreview.Name = "btnPreview"
		Me.btnPreview.Size = New System.Drawing.Size(152, 32)
		Me.btnPreview.TabIndex = 5
		Me.btnPreview.Text = "Print Standard Report"
		'
		'prtPreviewDialog
		'
		Me.prtPreviewDialog.AutoScrollMargin = New System.Drawing.Size(0, 0)
		Me.prtPreviewDialog.AutoScrollMinSize = New System.Drawing.Size(0, 0)
		Me.prtPreviewDialog.ClientSize = New System.Drawing.Size(400, 300)
		Me.prtPreviewDialog.Enabled = True
		Me.prtPreviewDialog.Icon = CType(resources.GetObject("prtPreviewDialog.Icon"), System.Drawing.Icon)
		Me.prtPreviewDialog.Name = "prtPreviewDialog"
		Me.prtPreviewDialog.Visible = False
		'
		'frmResults
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.AutoScroll = True
		Me.ClientSize = New System.Drawing.Size(240, 349)
		Me.ControlBox = False
		Me.Controls.Add(Me.btnPreview)
		Me.Controls.Add(Me.btnFile)
		Me.Controls.Add(Me.btnQuit)
		Me.Controls.Add(Me.btnStandard)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmResults"
		Me.ShowInTaskbar = False
		Me.Text = "Output Options"
		Me.ResumeLayout(False)

	End Sub
	
End Class
