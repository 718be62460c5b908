Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblFtCars As System.Windows.Forms.Label
    Friend WithEvents txtFtCars As System.Windows.Forms.TextBox
    Friend WithEvents lblFtCar As System.Windows.Forms.Label
    Friend WithEvents cboComm As System.Windows.Forms.ComboBox
    Friend WithEvents lblCommodity As System.Windows.Forms.Label
    Friend WithEvents cboFtCar As System.Windows.Forms.ComboBox
    Friend WithEvents Errprod As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblMaxDist As System.Windows.Forms.Label
    Friend WithEvents txtMaxDist As System.Windows.Forms.TextBox
    Friend WithEvents txtTperC As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxTonperCar As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents chkResidual As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnAccept = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblFtCars = New System.Windows.Forms.Label
        Me.txtFtCars = New System.Windows.Forms.TextBox
        Me.lblFtCar = New System.Windows.Forms.Label
        Me.cboFtCar = New System.Windows.Forms.ComboBox
        Me.cboComm = New System.Windows.Forms.ComboBox
        Me.lblCommodity = New System.Windows.Forms.Label
        Me.Errprod = New System.Windows.Forms.ErrorProvider
        Me.lblMaxDist = New System.Windows.Forms.Label
        Me.txtMaxDist = New System.Windows.Forms.TextBox
        Me.txtTperC = New System.Windows.Forms.TextBox
        Me.lblMaxTonperCar = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.chkResidual = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'btnAccept
        '
        Me.btnAccept.Location = New System.Drawing.Point(104, 296)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(80, 24)
        Me.btnAccept.TabIndex = 5
        Me.btnAccept.Text = "Accept"
        '
        'btnCancel
        '
        Me.btnCancel.CausesValidation = False
        Me.btnCancel.Location = New System.Drawing.Point(216, 296)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'lblFtCars
        '
        Me.lblFtCars.Location = New System.Drawing.Point(8, 64)
        Me.lblFtCars.Name = "lblFtCars"
        Me.lblFtCars.Size = New System.Drawing.Size(272, 24)
        Me.lblFtCars.TabIndex = 2
        Me.lblFtCars.Text = "Minimum Number of Freight Cars for Unit Train Move"
        '
        'txtFtCars
        '
        Me.txtFtCars.Location = New System.Drawing.Point(280, 64)
        Me.txtFtCars.Name = "txtFtCars"
        Me.txtFtCars.Size = New System.Drawing.Size(56, 20)
        Me.txtFtCars.TabIndex = 0
        Me.txtFtCars.Text = ""
        '
        'lblFtCar
        '
        Me.lblFtCar.Location = New System.Drawing.Point(8, 168)
        Me.lblFtCar.Name = "lblFtCar"
        Me.lblFtCar.Size = New System.Drawing.Size(144, 16)
        Me.lblFtCar.TabIndex = 4
        Me.lblFtCar.Text = "Default Freight Car Choice"
        '
        'cboFtCar
        '
        Me.cboFtCar.Location = New System.Drawing.Point(152, 168)
        Me.cboFtCar.Name = "cboFtCar"
        Me.cboFtCar.Size = New System.Drawing.Size(184, 21)
        Me.cboFtCar.TabIndex = 3
        '
        'cboComm
        '
        Me.cboComm.Location = New System.Drawing.Point(152, 200)
        Me.cboComm.Name = "cboComm"
        Me.cboComm.Size = New System.Drawing.Size(184, 21)
        Me.cboComm.TabIndex = 4
        '
        'lblCommodity
        '
        Me.lblCommodity.Location = New System.Drawing.Point(8, 200)
        Me.lblCommodity.Name = "lblCommodity"
        Me.lblCommodity.Size = New System.Drawing.Size(144, 16)
        Me.lblCommodity.TabIndex = 6
        Me.lblCommodity.Text = "Default Commodity Choice"
        '
        'Errprod
        '
        Me.Errprod.ContainerControl = Me
        '
        'lblMaxDist
        '
        Me.lblMaxDist.Location = New System.Drawing.Point(16, 96)
        Me.lblMaxDist.Name = "lblMaxDist"
        Me.lblMaxDist.Size = New System.Drawing.Size(256, 16)
        Me.lblMaxDist.TabIndex = 8
        Me.lblMaxDist.Text = "Maximum Distance for Costing Movement"
        Me.lblMaxDist.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMaxDist
        '
        Me.txtMaxDist.Location = New System.Drawing.Point(280, 96)
        Me.txtMaxDist.Name = "txtMaxDist"
        Me.txtMaxDist.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxDist.TabIndex = 1
        Me.txtMaxDist.Text = ""
        '
        'txtTperC
        '
        Me.txtTperC.Location = New System.Drawing.Point(280, 128)
        Me.txtTperC.Name = "txtTperC"
        Me.txtTperC.Size = New System.Drawing.Size(56, 20)
        Me.txtTperC.TabIndex = 2
        Me.txtTperC.Text = ""
        '
        'lblMaxTonperCar
        '
        Me.lblMaxTonperCar.Location = New System.Drawing.Point(16, 128)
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
        Me.lblTitle.Text = "Movement Cost Program Defaults"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkResidual
        '
        Me.chkResidual.Checked = True
        Me.chkResidual.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkResidual.Location = New System.Drawing.Point(16, 240)
        Me.chkResidual.Name = "chkResidual"
        Me.chkResidual.Size = New System.Drawing.Size(224, 16)
        Me.chkResidual.TabIndex = 14
        Me.chkResidual.Text = "Include Jurisdictional Add On Charges"
        '
        'frmOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 349)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkResidual)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.txtTperC)
        Me.Controls.Add(Me.txtMaxDist)
        Me.Controls.Add(Me.txtFtCars)
        Me.Controls.Add(Me.lblMaxTonperCar)
        Me.Controls.Add(Me.lblMaxDist)
        Me.Controls.Add(Me.cboComm)
        Me.Controls.Add(Me.lblCommodity)
        Me.Controls.Add(Me.cboFtCar)
        Me.Controls.Add(Me.lblFtCar)
        Me.Controls.Add(Me.lblFtCars)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAccept)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.Text = "Set Program Default Options"
        Me.ResumeLayout(False)

    End Sub

End Class
