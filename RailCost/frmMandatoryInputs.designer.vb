<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMandatoryInputs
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblRailroad As System.Windows.Forms.Label
    Friend WithEvents lblDistance As System.Windows.Forms.Label
    Friend WithEvents lblShipment As System.Windows.Forms.Label
    Friend WithEvents lblURCS As System.Windows.Forms.Label
    Friend WithEvents lblSTB As System.Windows.Forms.Label
    Friend WithEvents GetInputDataFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents lblSegment As System.Windows.Forms.Label
    Friend WithEvents grpFreightCar As System.Windows.Forms.GroupBox
    Friend WithEvents grpShipment As System.Windows.Forms.GroupBox
    Friend WithEvents lblftNumber As System.Windows.Forms.Label
    Friend WithEvents lblftType As System.Windows.Forms.Label
    Friend WithEvents txtftNumber As System.Windows.Forms.TextBox
    Friend WithEvents cboftType As System.Windows.Forms.ComboBox
    Friend WithEvents rdoftRail As System.Windows.Forms.RadioButton
    Friend WithEvents rdoftPrivate As System.Windows.Forms.RadioButton
    Friend WithEvents lblshpTons As System.Windows.Forms.Label
    Friend WithEvents lblshpComm As System.Windows.Forms.Label
    Friend WithEvents lblshpTrain As System.Windows.Forms.Label
    Friend WithEvents lblshpRate As System.Windows.Forms.Label
    Friend WithEvents txtshpTons As System.Windows.Forms.TextBox
    Friend WithEvents cboshpComm As System.Windows.Forms.ComboBox
    Friend WithEvents txtshpRate As System.Windows.Forms.TextBox
    Friend WithEvents btnCosts As System.Windows.Forms.Button
    Friend WithEvents btnDetailed As System.Windows.Forms.Button
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mExit As System.Windows.Forms.MenuItem
    Friend WithEvents txtMiles As System.Windows.Forms.TextBox
    Friend WithEvents rdoshpUnit As System.Windows.Forms.RadioButton
    Friend WithEvents rdoshpMult As System.Windows.Forms.RadioButton
    Friend WithEvents rdoshpSingle As System.Windows.Forms.RadioButton
    Friend WithEvents lblFtCarOwner As System.Windows.Forms.Label
    Friend WithEvents lblRailSeg As System.Windows.Forms.Label
    Friend WithEvents txtMoveSegment As System.Windows.Forms.TextBox
    Friend WithEvents cboRailRoad As System.Windows.Forms.ComboBox
    Friend WithEvents cboShipType As System.Windows.Forms.ComboBox
    Friend WithEvents ErrProd As System.Windows.Forms.ErrorProvider
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents btnResults As System.Windows.Forms.Button
    Friend WithEvents mnuDataDef As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOutputDef As System.Windows.Forms.MenuItem
    Friend WithEvents lblMiles As System.Windows.Forms.Label
    Friend WithEvents btnRestart As System.Windows.Forms.Button
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMandatoryInputs))
        Me.txtMiles = New System.Windows.Forms.TextBox
        Me.lblRailroad = New System.Windows.Forms.Label
        Me.lblDistance = New System.Windows.Forms.Label
        Me.lblShipment = New System.Windows.Forms.Label
        Me.lblURCS = New System.Windows.Forms.Label
        Me.lblSTB = New System.Windows.Forms.Label
        Me.GetInputDataFile = New System.Windows.Forms.OpenFileDialog
        Me.btnQuit = New System.Windows.Forms.Button
        Me.lblSegment = New System.Windows.Forms.Label
        Me.grpFreightCar = New System.Windows.Forms.GroupBox
        Me.lblFtCarOwner = New System.Windows.Forms.Label
        Me.rdoftPrivate = New System.Windows.Forms.RadioButton
        Me.rdoftRail = New System.Windows.Forms.RadioButton
        Me.cboftType = New System.Windows.Forms.ComboBox
        Me.txtftNumber = New System.Windows.Forms.TextBox
        Me.lblftType = New System.Windows.Forms.Label
        Me.lblftNumber = New System.Windows.Forms.Label
        Me.grpShipment = New System.Windows.Forms.GroupBox
        Me.rdoshpUnit = New System.Windows.Forms.RadioButton
        Me.rdoshpMult = New System.Windows.Forms.RadioButton
        Me.rdoshpSingle = New System.Windows.Forms.RadioButton
        Me.txtshpRate = New System.Windows.Forms.TextBox
        Me.cboshpComm = New System.Windows.Forms.ComboBox
        Me.txtshpTons = New System.Windows.Forms.TextBox
        Me.lblshpRate = New System.Windows.Forms.Label
        Me.lblshpTrain = New System.Windows.Forms.Label
        Me.lblshpComm = New System.Windows.Forms.Label
        Me.lblshpTons = New System.Windows.Forms.Label
        Me.btnCosts = New System.Windows.Forms.Button
        Me.btnDetailed = New System.Windows.Forms.Button
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mOpen = New System.Windows.Forms.MenuItem
        Me.mExit = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuDataDef = New System.Windows.Forms.MenuItem
        Me.mnuOutputDef = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.lblRailSeg = New System.Windows.Forms.Label
        Me.txtMoveSegment = New System.Windows.Forms.TextBox
        Me.cboRailRoad = New System.Windows.Forms.ComboBox
        Me.cboShipType = New System.Windows.Forms.ComboBox
        Me.ErrProd = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btnResults = New System.Windows.Forms.Button
        Me.lblMiles = New System.Windows.Forms.Label
        Me.btnRestart = New System.Windows.Forms.Button
        Me.grpFreightCar.SuspendLayout()
        Me.grpShipment.SuspendLayout()
        CType(Me.ErrProd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtMiles
        '
        Me.txtMiles.Enabled = False
        Me.txtMiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMiles.Location = New System.Drawing.Point(224, 184)
        Me.txtMiles.Name = "txtMiles"
        Me.txtMiles.Size = New System.Drawing.Size(80, 20)
        Me.txtMiles.TabIndex = 1
        '
        'lblRailroad
        '
        Me.lblRailroad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRailroad.Location = New System.Drawing.Point(64, 152)
        Me.lblRailroad.Name = "lblRailroad"
        Me.lblRailroad.Size = New System.Drawing.Size(136, 24)
        Me.lblRailroad.TabIndex = 26
        Me.lblRailroad.Text = "Railroad"
        Me.lblRailroad.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDistance
        '
        Me.lblDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDistance.Location = New System.Drawing.Point(232, 144)
        Me.lblDistance.Name = "lblDistance"
        Me.lblDistance.Size = New System.Drawing.Size(72, 16)
        Me.lblDistance.TabIndex = 25
        Me.lblDistance.Text = "Distance"
        Me.lblDistance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblShipment
        '
        Me.lblShipment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShipment.Location = New System.Drawing.Point(336, 152)
        Me.lblShipment.Name = "lblShipment"
        Me.lblShipment.Size = New System.Drawing.Size(128, 24)
        Me.lblShipment.TabIndex = 24
        Me.lblShipment.Text = "Segment Type"
        Me.lblShipment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblURCS
        '
        Me.lblURCS.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblURCS.Location = New System.Drawing.Point(-120, 32)
        Me.lblURCS.Name = "lblURCS"
        Me.lblURCS.Size = New System.Drawing.Size(1016, 40)
        Me.lblURCS.TabIndex = 22
        Me.lblURCS.Text = "Railroad Cost Program"
        Me.lblURCS.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSTB
        '
        Me.lblSTB.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSTB.Location = New System.Drawing.Point(-128, 0)
        Me.lblSTB.Name = "lblSTB"
        Me.lblSTB.Size = New System.Drawing.Size(1032, 32)
        Me.lblSTB.TabIndex = 23
        Me.lblSTB.Text = "Surface Transportation Board"
        Me.lblSTB.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(736, 576)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(104, 32)
        Me.btnQuit.TabIndex = 9
        Me.btnQuit.Text = "Start Screen"
        '
        'lblSegment
        '
        Me.lblSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSegment.Location = New System.Drawing.Point(64, 112)
        Me.lblSegment.Name = "lblSegment"
        Me.lblSegment.Size = New System.Drawing.Size(432, 24)
        Me.lblSegment.TabIndex = 21
        Me.lblSegment.Text = "Define Movement Segments"
        Me.lblSegment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpFreightCar
        '
        Me.grpFreightCar.Controls.Add(Me.lblFtCarOwner)
        Me.grpFreightCar.Controls.Add(Me.rdoftPrivate)
        Me.grpFreightCar.Controls.Add(Me.rdoftRail)
        Me.grpFreightCar.Controls.Add(Me.cboftType)
        Me.grpFreightCar.Controls.Add(Me.txtftNumber)
        Me.grpFreightCar.Controls.Add(Me.lblftType)
        Me.grpFreightCar.Controls.Add(Me.lblftNumber)
        Me.grpFreightCar.Enabled = False
        Me.grpFreightCar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFreightCar.Location = New System.Drawing.Point(16, 376)
        Me.grpFreightCar.Name = "grpFreightCar"
        Me.grpFreightCar.Size = New System.Drawing.Size(320, 216)
        Me.grpFreightCar.TabIndex = 3
        Me.grpFreightCar.TabStop = False
        Me.grpFreightCar.Text = "Freight Car"
        '
        'lblFtCarOwner
        '
        Me.lblFtCarOwner.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFtCarOwner.Location = New System.Drawing.Point(40, 128)
        Me.lblFtCarOwner.Name = "lblFtCarOwner"
        Me.lblFtCarOwner.Size = New System.Drawing.Size(168, 16)
        Me.lblFtCarOwner.TabIndex = 0
        Me.lblFtCarOwner.Text = "Freight Car Ownership"
        '
        'rdoftPrivate
        '
        Me.rdoftPrivate.Enabled = False
        Me.rdoftPrivate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoftPrivate.Location = New System.Drawing.Point(32, 184)
        Me.rdoftPrivate.Name = "rdoftPrivate"
        Me.rdoftPrivate.Size = New System.Drawing.Size(144, 24)
        Me.rdoftPrivate.TabIndex = 3
        Me.rdoftPrivate.Text = "Private"
        '
        'rdoftRail
        '
        Me.rdoftRail.Checked = True
        Me.rdoftRail.Enabled = False
        Me.rdoftRail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoftRail.Location = New System.Drawing.Point(32, 152)
        Me.rdoftRail.Name = "rdoftRail"
        Me.rdoftRail.Size = New System.Drawing.Size(136, 24)
        Me.rdoftRail.TabIndex = 2
        Me.rdoftRail.TabStop = True
        Me.rdoftRail.Text = "Railroad"
        '
        'cboftType
        '
        Me.cboftType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboftType.Enabled = False
        Me.cboftType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboftType.Location = New System.Drawing.Point(88, 72)
        Me.cboftType.Name = "cboftType"
        Me.cboftType.Size = New System.Drawing.Size(192, 21)
        Me.cboftType.TabIndex = 1
        '
        'txtftNumber
        '
        Me.txtftNumber.Enabled = False
        Me.txtftNumber.Location = New System.Drawing.Point(88, 32)
        Me.txtftNumber.Name = "txtftNumber"
        Me.txtftNumber.Size = New System.Drawing.Size(72, 22)
        Me.txtftNumber.TabIndex = 0
        '
        'lblftType
        '
        Me.lblftType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblftType.Location = New System.Drawing.Point(24, 72)
        Me.lblftType.Name = "lblftType"
        Me.lblftType.Size = New System.Drawing.Size(48, 24)
        Me.lblftType.TabIndex = 4
        Me.lblftType.Text = "Type"
        '
        'lblftNumber
        '
        Me.lblftNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblftNumber.Location = New System.Drawing.Point(16, 32)
        Me.lblftNumber.Name = "lblftNumber"
        Me.lblftNumber.Size = New System.Drawing.Size(56, 24)
        Me.lblftNumber.TabIndex = 5
        Me.lblftNumber.Text = "Number"
        '
        'grpShipment
        '
        Me.grpShipment.Controls.Add(Me.rdoshpUnit)
        Me.grpShipment.Controls.Add(Me.rdoshpMult)
        Me.grpShipment.Controls.Add(Me.rdoshpSingle)
        Me.grpShipment.Controls.Add(Me.txtshpRate)
        Me.grpShipment.Controls.Add(Me.cboshpComm)
        Me.grpShipment.Controls.Add(Me.txtshpTons)
        Me.grpShipment.Controls.Add(Me.lblshpRate)
        Me.grpShipment.Controls.Add(Me.lblshpTrain)
        Me.grpShipment.Controls.Add(Me.lblshpComm)
        Me.grpShipment.Controls.Add(Me.lblshpTons)
        Me.grpShipment.Enabled = False
        Me.grpShipment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpShipment.Location = New System.Drawing.Point(352, 376)
        Me.grpShipment.Name = "grpShipment"
        Me.grpShipment.Size = New System.Drawing.Size(360, 232)
        Me.grpShipment.TabIndex = 4
        Me.grpShipment.TabStop = False
        Me.grpShipment.Text = "Shipment"
        '
        'rdoshpUnit
        '
        Me.rdoshpUnit.Enabled = False
        Me.rdoshpUnit.Location = New System.Drawing.Point(200, 200)
        Me.rdoshpUnit.Name = "rdoshpUnit"
        Me.rdoshpUnit.Size = New System.Drawing.Size(56, 24)
        Me.rdoshpUnit.TabIndex = 9
        Me.rdoshpUnit.Text = "Unit"
        '
        'rdoshpMult
        '
        Me.rdoshpMult.Enabled = False
        Me.rdoshpMult.Location = New System.Drawing.Point(104, 200)
        Me.rdoshpMult.Name = "rdoshpMult"
        Me.rdoshpMult.Size = New System.Drawing.Size(80, 24)
        Me.rdoshpMult.TabIndex = 8
        Me.rdoshpMult.Text = "Multiple"
        '
        'rdoshpSingle
        '
        Me.rdoshpSingle.Checked = True
        Me.rdoshpSingle.Enabled = False
        Me.rdoshpSingle.Location = New System.Drawing.Point(24, 200)
        Me.rdoshpSingle.Name = "rdoshpSingle"
        Me.rdoshpSingle.Size = New System.Drawing.Size(64, 24)
        Me.rdoshpSingle.TabIndex = 3
        Me.rdoshpSingle.TabStop = True
        Me.rdoshpSingle.Text = "Single"
        '
        'txtshpRate
        '
        Me.txtshpRate.Enabled = False
        Me.txtshpRate.Location = New System.Drawing.Point(152, 120)
        Me.txtshpRate.Name = "txtshpRate"
        Me.txtshpRate.Size = New System.Drawing.Size(80, 22)
        Me.txtshpRate.TabIndex = 2
        '
        'cboshpComm
        '
        Me.cboshpComm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboshpComm.Enabled = False
        Me.cboshpComm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboshpComm.Location = New System.Drawing.Point(136, 80)
        Me.cboshpComm.Name = "cboshpComm"
        Me.cboshpComm.Size = New System.Drawing.Size(208, 21)
        Me.cboshpComm.TabIndex = 1
        '
        'txtshpTons
        '
        Me.txtshpTons.Enabled = False
        Me.txtshpTons.Location = New System.Drawing.Point(136, 40)
        Me.txtshpTons.Name = "txtshpTons"
        Me.txtshpTons.Size = New System.Drawing.Size(88, 22)
        Me.txtshpTons.TabIndex = 0
        '
        'lblshpRate
        '
        Me.lblshpRate.Location = New System.Drawing.Point(16, 120)
        Me.lblshpRate.Name = "lblshpRate"
        Me.lblshpRate.Size = New System.Drawing.Size(120, 16)
        Me.lblshpRate.TabIndex = 11
        Me.lblshpRate.Text = "Shipment Charge"
        '
        'lblshpTrain
        '
        Me.lblshpTrain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblshpTrain.Location = New System.Drawing.Point(24, 176)
        Me.lblshpTrain.Name = "lblshpTrain"
        Me.lblshpTrain.Size = New System.Drawing.Size(224, 16)
        Me.lblshpTrain.TabIndex = 12
        Me.lblshpTrain.Text = "Shipment Size"
        Me.lblshpTrain.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblshpComm
        '
        Me.lblshpComm.Location = New System.Drawing.Point(24, 80)
        Me.lblshpComm.Name = "lblshpComm"
        Me.lblshpComm.Size = New System.Drawing.Size(104, 24)
        Me.lblshpComm.TabIndex = 13
        Me.lblshpComm.Text = "Commodity"
        '
        'lblshpTons
        '
        Me.lblshpTons.Location = New System.Drawing.Point(24, 40)
        Me.lblshpTons.Name = "lblshpTons"
        Me.lblshpTons.Size = New System.Drawing.Size(104, 16)
        Me.lblshpTons.TabIndex = 14
        Me.lblshpTons.Text = "Tons per Car"
        '
        'btnCosts
        '
        Me.btnCosts.Enabled = False
        Me.btnCosts.Location = New System.Drawing.Point(736, 432)
        Me.btnCosts.Name = "btnCosts"
        Me.btnCosts.Size = New System.Drawing.Size(104, 32)
        Me.btnCosts.TabIndex = 5
        Me.btnCosts.Text = "Calculate Costs"
        '
        'btnDetailed
        '
        Me.btnDetailed.Enabled = False
        Me.btnDetailed.Location = New System.Drawing.Point(736, 384)
        Me.btnDetailed.Name = "btnDetailed"
        Me.btnDetailed.Size = New System.Drawing.Size(104, 32)
        Me.btnDetailed.TabIndex = 6
        Me.btnDetailed.Text = "Update Detailed Parameters"
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3})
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
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDataDef, Me.mnuOutputDef})
        Me.MenuItem2.Text = "Options"
        '
        'mnuDataDef
        '
        Me.mnuDataDef.Index = 0
        Me.mnuDataDef.Text = "Data Defaults"
        '
        'mnuOutputDef
        '
        Me.mnuOutputDef.Index = 1
        Me.mnuOutputDef.Text = "Output Defaults"
        Me.mnuOutputDef.Visible = True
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
        'lblRailSeg
        '
        Me.lblRailSeg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRailSeg.Location = New System.Drawing.Point(72, 216)
        Me.lblRailSeg.Name = "lblRailSeg"
        Me.lblRailSeg.Size = New System.Drawing.Size(392, 23)
        Me.lblRailSeg.TabIndex = 20
        Me.lblRailSeg.Text = "Railroad Movement Segments"
        Me.lblRailSeg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMoveSegment
        '
        Me.txtMoveSegment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMoveSegment.HideSelection = False
        Me.txtMoveSegment.Location = New System.Drawing.Point(16, 248)
        Me.txtMoveSegment.Multiline = True
        Me.txtMoveSegment.Name = "txtMoveSegment"
        Me.txtMoveSegment.ReadOnly = True
        Me.txtMoveSegment.Size = New System.Drawing.Size(824, 120)
        Me.txtMoveSegment.TabIndex = 19
        Me.txtMoveSegment.TabStop = False
        '
        'cboRailRoad
        '
        Me.cboRailRoad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRailRoad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRailRoad.Location = New System.Drawing.Point(56, 184)
        Me.cboRailRoad.Name = "cboRailRoad"
        Me.cboRailRoad.Size = New System.Drawing.Size(144, 21)
        Me.cboRailRoad.TabIndex = 0
        '
        'cboShipType
        '
        Me.cboShipType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShipType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboShipType.Location = New System.Drawing.Point(328, 184)
        Me.cboShipType.Name = "cboShipType"
        Me.cboShipType.Size = New System.Drawing.Size(176, 21)
        Me.cboShipType.TabIndex = 2
        '
        'ErrProd
        '
        Me.ErrProd.ContainerControl = Me
        '
        'btnResults
        '
        Me.btnResults.Enabled = False
        Me.btnResults.Location = New System.Drawing.Point(736, 480)
        Me.btnResults.Name = "btnResults"
        Me.btnResults.Size = New System.Drawing.Size(104, 32)
        Me.btnResults.TabIndex = 7
        Me.btnResults.Text = "Process Results"
        '
        'lblMiles
        '
        Me.lblMiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMiles.Location = New System.Drawing.Point(232, 160)
        Me.lblMiles.Name = "lblMiles"
        Me.lblMiles.Size = New System.Drawing.Size(72, 16)
        Me.lblMiles.TabIndex = 27
        Me.lblMiles.Text = "in Miles"
        Me.lblMiles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnRestart
        '
        Me.btnRestart.Enabled = False
        Me.btnRestart.Location = New System.Drawing.Point(736, 528)
        Me.btnRestart.Name = "btnRestart"
        Me.btnRestart.Size = New System.Drawing.Size(104, 32)
        Me.btnRestart.TabIndex = 8
        Me.btnRestart.Text = "New Move"
        '
        'frmMandatoryInputs
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(827, 461)
        Me.Controls.Add(Me.btnRestart)
        Me.Controls.Add(Me.lblMiles)
        Me.Controls.Add(Me.btnResults)
        Me.Controls.Add(Me.cboShipType)
        Me.Controls.Add(Me.cboRailRoad)
        Me.Controls.Add(Me.txtMoveSegment)
        Me.Controls.Add(Me.txtMiles)
        Me.Controls.Add(Me.lblRailSeg)
        Me.Controls.Add(Me.btnDetailed)
        Me.Controls.Add(Me.btnCosts)
        Me.Controls.Add(Me.grpShipment)
        Me.Controls.Add(Me.grpFreightCar)
        Me.Controls.Add(Me.lblSegment)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.lblURCS)
        Me.Controls.Add(Me.lblSTB)
        Me.Controls.Add(Me.lblShipment)
        Me.Controls.Add(Me.lblDistance)
        Me.Controls.Add(Me.lblRailroad)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mnuMain
        Me.Name = "frmMandatoryInputs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Define Rail Movement"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.grpFreightCar.ResumeLayout(False)
        Me.grpFreightCar.PerformLayout()
        Me.grpShipment.ResumeLayout(False)
        Me.grpShipment.PerformLayout()
        CType(Me.ErrProd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
