<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblFtCars As System.Windows.Forms.Label
    Friend WithEvents txtFtCars As System.Windows.Forms.TextBox
    Friend WithEvents Errprod As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblMaxDist As System.Windows.Forms.Label
    Friend WithEvents txtMaxDist As System.Windows.Forms.TextBox
    Friend WithEvents txtTperC As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxTonperCar As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents chkResidual As System.Windows.Forms.CheckBox
    Friend WithEvents txtErrcnt As System.Windows.Forms.TextBox
    Friend WithEvents lblAcceptErrors As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnAccept = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblFtCars = New System.Windows.Forms.Label
        Me.txtFtCars = New System.Windows.Forms.TextBox
        Me.Errprod = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblMaxDist = New System.Windows.Forms.Label
        Me.txtMaxDist = New System.Windows.Forms.TextBox
        Me.txtTperC = New System.Windows.Forms.TextBox
        Me.lblMaxTonperCar = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.chkResidual = New System.Windows.Forms.CheckBox
        Me.txtErrcnt = New System.Windows.Forms.TextBox
        Me.lblAcceptErrors = New System.Windows.Forms.Label
        CType(Me.Errprod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnAccept
        '
        Me.btnAccept.Location = New System.Drawing.Point(112, 264)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(80, 24)
        Me.btnAccept.TabIndex = 4
        Me.btnAccept.Text = "Accept"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(224, 264)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'lblFtCars
        '
        Me.lblFtCars.Location = New System.Drawing.Point(8, 72)
        Me.lblFtCars.Name = "lblFtCars"
        Me.lblFtCars.Size = New System.Drawing.Size(272, 24)
        Me.lblFtCars.TabIndex = 2
        Me.lblFtCars.Text = "Minimum Number of Freight Cars for Unit Train Move"
        '
        'txtFtCars
        '
        Me.txtFtCars.Location = New System.Drawing.Point(280, 72)
        Me.txtFtCars.Name = "txtFtCars"
        Me.txtFtCars.Size = New System.Drawing.Size(56, 20)
        Me.txtFtCars.TabIndex = 0
        '
        'Errprod
        '
        Me.Errprod.ContainerControl = Me
        '
        'lblMaxDist
        '
        Me.lblMaxDist.Location = New System.Drawing.Point(16, 104)
        Me.lblMaxDist.Name = "lblMaxDist"
        Me.lblMaxDist.Size = New System.Drawing.Size(256, 16)
        Me.lblMaxDist.TabIndex = 8
        Me.lblMaxDist.Text = "Maximum Distance for Costing Movement"
        Me.lblMaxDist.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMaxDist
        '
        Me.txtMaxDist.Location = New System.Drawing.Point(280, 104)
        Me.txtMaxDist.Name = "txtMaxDist"
        Me.txtMaxDist.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxDist.TabIndex = 1
        '
        'txtTperC
        '
        Me.txtTperC.Location = New System.Drawing.Point(280, 136)
        Me.txtTperC.Name = "txtTperC"
        Me.txtTperC.Size = New System.Drawing.Size(56, 20)
        Me.txtTperC.TabIndex = 2
        '
        'lblMaxTonperCar
        '
        Me.lblMaxTonperCar.Location = New System.Drawing.Point(8, 136)
        Me.lblMaxTonperCar.Name = "lblMaxTonperCar"
        Me.lblMaxTonperCar.Size = New System.Drawing.Size(256, 16)
        Me.lblMaxTonperCar.TabIndex = 10
        Me.lblMaxTonperCar.Text = "Maximum Tons per Freight Car"
        Me.lblMaxTonperCar.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(24, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(288, 16)
        Me.lblTitle.TabIndex = 12
        Me.lblTitle.Text = "Batch Program Defaults"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkResidual
        '
        Me.chkResidual.Checked = True
        Me.chkResidual.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkResidual.Location = New System.Drawing.Point(88, 216)
        Me.chkResidual.Name = "chkResidual"
        Me.chkResidual.Size = New System.Drawing.Size(224, 16)
        Me.chkResidual.TabIndex = 3
        Me.chkResidual.Text = "Include Jurisdictional Add On Charges"
        '
        'txtErrcnt
        '
        Me.txtErrcnt.Location = New System.Drawing.Point(280, 168)
        Me.txtErrcnt.Name = "txtErrcnt"
        Me.txtErrcnt.Size = New System.Drawing.Size(56, 20)
        Me.txtErrcnt.TabIndex = 13
        '
        'lblAcceptErrors
        '
        Me.lblAcceptErrors.Location = New System.Drawing.Point(8, 168)
        Me.lblAcceptErrors.Name = "lblAcceptErrors"
        Me.lblAcceptErrors.Size = New System.Drawing.Size(256, 16)
        Me.lblAcceptErrors.TabIndex = 14
        Me.lblAcceptErrors.Text = "Number of Acceptable Errors in Control File"
        Me.lblAcceptErrors.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'frmBatchOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 301)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtErrcnt)
        Me.Controls.Add(Me.lblAcceptErrors)
        Me.Controls.Add(Me.chkResidual)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.txtTperC)
        Me.Controls.Add(Me.txtMaxDist)
        Me.Controls.Add(Me.txtFtCars)
        Me.Controls.Add(Me.lblMaxTonperCar)
        Me.Controls.Add(Me.lblMaxDist)
        Me.Controls.Add(Me.lblFtCars)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAccept)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBatchOptions"
        Me.ShowInTaskbar = False
        Me.Text = "Set Program Default Options"
        CType(Me.Errprod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
