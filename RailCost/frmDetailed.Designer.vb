<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDetailed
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailed))
        Me.btnReturn = New System.Windows.Forms.Button
        Me.tabDetailed = New System.Windows.Forms.TabControl
        Me.tpIntermodal = New System.Windows.Forms.TabPage
        Me.ckRef = New System.Windows.Forms.CheckBox
        Me.tpGeneral = New System.Windows.Forms.TabPage
        Me.tpSwitching = New System.Windows.Forms.TabPage
        Me.tpStats = New System.Windows.Forms.TabPage
        Me.tpAccessorial = New System.Windows.Forms.TabPage
        Me.ckRRAccessorial = New System.Windows.Forms.CheckBox
        Me.tpFTCarMi = New System.Windows.Forms.TabPage
        Me.tpFtCarDays = New System.Windows.Forms.TabPage
        Me.tpFtCrRental = New System.Windows.Forms.TabPage
        Me.tpIntermodal.SuspendLayout()
        Me.tpAccessorial.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnReturn
        '
        Me.btnReturn.Location = New System.Drawing.Point(688, 536)
        Me.btnReturn.Name = "btnReturn"
        Me.btnReturn.Size = New System.Drawing.Size(96, 32)
        Me.btnReturn.TabIndex = 0
        Me.btnReturn.Text = "Return"
        '
        'tabDetailed
        '
        Me.tabDetailed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabDetailed.Location = New System.Drawing.Point(16, 8)
        Me.tabDetailed.Name = "tabDetailed"
        Me.tabDetailed.SelectedIndex = 0
        Me.tabDetailed.Size = New System.Drawing.Size(912, 520)
        Me.tabDetailed.TabIndex = 1
        '
        'tpIntermodal
        '
        Me.tpIntermodal.Controls.Add(Me.ckRef)
        Me.tpIntermodal.Location = New System.Drawing.Point(0, 0)
        Me.tpIntermodal.Name = "tpIntermodal"
        Me.tpIntermodal.Size = New System.Drawing.Size(200, 100)
        Me.tpIntermodal.TabIndex = 0
        Me.tpIntermodal.Text = "Intermodal"
        '
        'ckRef
        '
        Me.ckRef.Location = New System.Drawing.Point(56, 360)
        Me.ckRef.Name = "ckRef"
        Me.ckRef.Size = New System.Drawing.Size(168, 16)
        Me.ckRef.TabIndex = 0
        Me.ckRef.Text = "Refrigerated Trailer"
        Me.ckRef.Visible = False
        '
        'tpGeneral
        '
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Size = New System.Drawing.Size(776, 494)
        Me.tpGeneral.TabIndex = 1
        Me.tpGeneral.Text = "General"
        '
        'tpSwitching
        '
        Me.tpSwitching.Location = New System.Drawing.Point(4, 22)
        Me.tpSwitching.Name = "tpSwitching"
        Me.tpSwitching.Size = New System.Drawing.Size(776, 494)
        Me.tpSwitching.TabIndex = 2
        Me.tpSwitching.Text = "Switching"
        '
        'tpStats
        '
        Me.tpStats.Location = New System.Drawing.Point(4, 22)
        Me.tpStats.Name = "tpStats"
        Me.tpStats.Size = New System.Drawing.Size(776, 494)
        Me.tpStats.TabIndex = 3
        Me.tpStats.Text = "Train Statistics"
        '
        'tpAccessorial
        '
        Me.tpAccessorial.Controls.Add(Me.ckRRAccessorial)
        Me.tpAccessorial.Location = New System.Drawing.Point(4, 22)
        Me.tpAccessorial.Name = "tpAccessorial"
        Me.tpAccessorial.Size = New System.Drawing.Size(776, 494)
        Me.tpAccessorial.TabIndex = 7
        Me.tpAccessorial.Text = "Accessorial Services"
        '
        'ckRRAccessorial
        '
        Me.ckRRAccessorial.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckRRAccessorial.Location = New System.Drawing.Point(104, 264)
        Me.ckRRAccessorial.Name = "ckRRAccessorial"
        Me.ckRRAccessorial.Size = New System.Drawing.Size(304, 24)
        Me.ckRRAccessorial.TabIndex = 0
        Me.ckRRAccessorial.Text = "Railroad Will Provide Accessorial Services"
        Me.ckRRAccessorial.Visible = False
        '
        'tpFTCarMi
        '
        Me.tpFTCarMi.Location = New System.Drawing.Point(4, 22)
        Me.tpFTCarMi.Name = "tpFTCarMi"
        Me.tpFTCarMi.Size = New System.Drawing.Size(776, 494)
        Me.tpFTCarMi.TabIndex = 4
        Me.tpFTCarMi.Text = "Freight Car Miles"
        '
        'tpFtCarDays
        '
        Me.tpFtCarDays.Location = New System.Drawing.Point(4, 22)
        Me.tpFtCarDays.Name = "tpFtCarDays"
        Me.tpFtCarDays.Size = New System.Drawing.Size(776, 494)
        Me.tpFtCarDays.TabIndex = 5
        Me.tpFtCarDays.Text = "Freight Car Days"
        '
        'tpFtCrRental
        '
        Me.tpFtCrRental.Location = New System.Drawing.Point(4, 22)
        Me.tpFtCrRental.Name = "tpFtCrRental"
        Me.tpFtCrRental.Size = New System.Drawing.Size(776, 494)
        Me.tpFtCrRental.TabIndex = 6
        Me.tpFtCrRental.Text = "Freight Car Rental"
        '
        'frmDetailed
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(936, 585)
        Me.ControlBox = False
        Me.Controls.Add(Me.tabDetailed)
        Me.Controls.Add(Me.btnReturn)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDetailed"
        Me.ShowInTaskbar = False
        Me.Text = "Update Detailed Parameters"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tpIntermodal.ResumeLayout(False)
        Me.tpAccessorial.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnReturn As System.Windows.Forms.Button
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents tpStats As System.Windows.Forms.TabPage
    Friend WithEvents tpSwitching As System.Windows.Forms.TabPage
    Friend WithEvents tpAccessorial As System.Windows.Forms.TabPage
    Friend WithEvents ckRRAccessorial As System.Windows.Forms.CheckBox
    Friend WithEvents tpFTCarMi As System.Windows.Forms.TabPage
    Friend WithEvents tpFtCarDays As System.Windows.Forms.TabPage
    Friend WithEvents tabDetailed As System.Windows.Forms.TabControl
    Friend WithEvents tpFtCrRental As System.Windows.Forms.TabPage
    Friend WithEvents tpIntermodal As System.Windows.Forms.TabPage
    Friend WithEvents ckRef As System.Windows.Forms.CheckBox
End Class
