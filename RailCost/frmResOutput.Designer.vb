<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResOutput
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

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ckDataFile As System.Windows.Forms.CheckBox
    Friend WithEvents ckReport As System.Windows.Forms.CheckBox
    Friend WithEvents lblOutput As System.Windows.Forms.Label
    Friend WithEvents rdoLine As System.Windows.Forms.RadioButton
    Friend WithEvents rdoColumn As System.Windows.Forms.RadioButton
    Friend WithEvents lblOutFormat As System.Windows.Forms.Label
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents tbManditary As System.Windows.Forms.TabPage
    Friend WithEvents tbDetailed As System.Windows.Forms.TabPage
    Friend WithEvents tbValues As System.Windows.Forms.TabPage
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAll As System.Windows.Forms.Button
    Friend WithEvents lstCost As System.Windows.Forms.ListView
    Friend WithEvents lstDetailed As System.Windows.Forms.ListView
    Friend WithEvents lstMandatory As System.Windows.Forms.ListView
    Friend WithEvents tblParameters As System.Windows.Forms.TabControl
    Friend WithEvents lstOutput As System.Windows.Forms.ListView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmResOutput))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ckDataFile = New System.Windows.Forms.CheckBox
        Me.ckReport = New System.Windows.Forms.CheckBox
        Me.lblOutput = New System.Windows.Forms.Label
        Me.rdoLine = New System.Windows.Forms.RadioButton
        Me.rdoColumn = New System.Windows.Forms.RadioButton
        Me.lblOutFormat = New System.Windows.Forms.Label
        Me.btnAccept = New System.Windows.Forms.Button
        Me.tblParameters = New System.Windows.Forms.TabControl
        Me.tbManditary = New System.Windows.Forms.TabPage
        Me.lstMandatory = New System.Windows.Forms.ListView
        Me.tbDetailed = New System.Windows.Forms.TabPage
        Me.lstDetailed = New System.Windows.Forms.ListView
        Me.tbValues = New System.Windows.Forms.TabPage
        Me.lstCost = New System.Windows.Forms.ListView
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnRemoveAll = New System.Windows.Forms.Button
        Me.lstOutput = New System.Windows.Forms.ListView
        Me.tblParameters.SuspendLayout()
        Me.tbManditary.SuspendLayout()
        Me.tbDetailed.SuspendLayout()
        Me.tbValues.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(768, 584)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 32)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Cancel"
        '
        'ckDataFile
        '
        Me.ckDataFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckDataFile.Location = New System.Drawing.Point(64, 40)
        Me.ckDataFile.Name = "ckDataFile"
        Me.ckDataFile.Size = New System.Drawing.Size(152, 24)
        Me.ckDataFile.TabIndex = 1
        Me.ckDataFile.Text = "To Delimited File"
        '
        'ckReport
        '
        Me.ckReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckReport.Location = New System.Drawing.Point(64, 72)
        Me.ckReport.Name = "ckReport"
        Me.ckReport.Size = New System.Drawing.Size(152, 24)
        Me.ckReport.TabIndex = 2
        Me.ckReport.Text = "To Report File"
        '
        'lblOutput
        '
        Me.lblOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutput.Location = New System.Drawing.Point(64, 8)
        Me.lblOutput.Name = "lblOutput"
        Me.lblOutput.Size = New System.Drawing.Size(152, 24)
        Me.lblOutput.TabIndex = 3
        Me.lblOutput.Text = "Output Options"
        '
        'rdoLine
        '
        Me.rdoLine.Checked = True
        Me.rdoLine.Enabled = False
        Me.rdoLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoLine.Location = New System.Drawing.Point(352, 40)
        Me.rdoLine.Name = "rdoLine"
        Me.rdoLine.Size = New System.Drawing.Size(56, 24)
        Me.rdoLine.TabIndex = 4
        Me.rdoLine.TabStop = True
        Me.rdoLine.Text = "Line"
        '
        'rdoColumn
        '
        Me.rdoColumn.Enabled = False
        Me.rdoColumn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoColumn.Location = New System.Drawing.Point(408, 40)
        Me.rdoColumn.Name = "rdoColumn"
        Me.rdoColumn.Size = New System.Drawing.Size(72, 24)
        Me.rdoColumn.TabIndex = 5
        Me.rdoColumn.Text = "Column"
        '
        'lblOutFormat
        '
        Me.lblOutFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutFormat.Location = New System.Drawing.Point(344, 24)
        Me.lblOutFormat.Name = "lblOutFormat"
        Me.lblOutFormat.Size = New System.Drawing.Size(128, 16)
        Me.lblOutFormat.TabIndex = 6
        Me.lblOutFormat.Text = "Output Format for File"
        Me.lblOutFormat.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnAccept
        '
        Me.btnAccept.Location = New System.Drawing.Point(648, 584)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(88, 32)
        Me.btnAccept.TabIndex = 7
        Me.btnAccept.Text = "Accept"
        '
        'tblParameters
        '
        Me.tblParameters.Controls.Add(Me.tbManditary)
        Me.tblParameters.Controls.Add(Me.tbDetailed)
        Me.tblParameters.Controls.Add(Me.tbValues)
        Me.tblParameters.Location = New System.Drawing.Point(24, 120)
        Me.tblParameters.Name = "tblParameters"
        Me.tblParameters.SelectedIndex = 0
        Me.tblParameters.Size = New System.Drawing.Size(416, 440)
        Me.tblParameters.TabIndex = 8
        '
        'tbManditary
        '
        Me.tbManditary.Controls.Add(Me.lstMandatory)
        Me.tbManditary.Location = New System.Drawing.Point(4, 22)
        Me.tbManditary.Name = "tbManditary"
        Me.tbManditary.Size = New System.Drawing.Size(408, 414)
        Me.tbManditary.TabIndex = 0
        Me.tbManditary.Text = "Mandatory Parameters"
        '
        'lstMandatory
        '
        Me.lstMandatory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMandatory.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstMandatory.Location = New System.Drawing.Point(0, -1)
        Me.lstMandatory.Name = "lstMandatory"
        Me.lstMandatory.Size = New System.Drawing.Size(420, 414)
        Me.lstMandatory.TabIndex = 1
        Me.lstMandatory.View = System.Windows.Forms.View.Details
        Me.lstMandatory.Visible = False
        '
        'tbDetailed
        '
        Me.tbDetailed.Controls.Add(Me.lstDetailed)
        Me.tbDetailed.Location = New System.Drawing.Point(4, 22)
        Me.tbDetailed.Name = "tbDetailed"
        Me.tbDetailed.Size = New System.Drawing.Size(408, 414)
        Me.tbDetailed.TabIndex = 1
        Me.tbDetailed.Text = "Detailed Parameters"
        '
        'lstDetailed
        '
        Me.lstDetailed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDetailed.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstDetailed.Location = New System.Drawing.Point(0, -1)
        Me.lstDetailed.Name = "lstDetailed"
        Me.lstDetailed.Size = New System.Drawing.Size(408, 414)
        Me.lstDetailed.TabIndex = 1
        Me.lstDetailed.View = System.Windows.Forms.View.Details
        '
        'tbValues
        '
        Me.tbValues.Controls.Add(Me.lstCost)
        Me.tbValues.Location = New System.Drawing.Point(4, 22)
        Me.tbValues.Name = "tbValues"
        Me.tbValues.Size = New System.Drawing.Size(408, 414)
        Me.tbValues.TabIndex = 2
        Me.tbValues.Text = "Cost Values"
        '
        'lstCost
        '
        Me.lstCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCost.FullRowSelect = True
        Me.lstCost.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstCost.Location = New System.Drawing.Point(0, -1)
        Me.lstCost.Name = "lstCost"
        Me.lstCost.Size = New System.Drawing.Size(408, 414)
        Me.lstCost.TabIndex = 2
        Me.lstCost.View = System.Windows.Forms.View.Details
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(456, 280)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(72, 24)
        Me.btnAdd.TabIndex = 9
        Me.btnAdd.Text = "Add >>"
        '
        'btnRemove
        '
        Me.btnRemove.Enabled = False
        Me.btnRemove.Location = New System.Drawing.Point(456, 336)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(72, 24)
        Me.btnRemove.TabIndex = 10
        Me.btnRemove.Text = "<< Remove"
        '
        'btnRemoveAll
        '
        Me.btnRemoveAll.Enabled = False
        Me.btnRemoveAll.Location = New System.Drawing.Point(456, 392)
        Me.btnRemoveAll.Name = "btnRemoveAll"
        Me.btnRemoveAll.Size = New System.Drawing.Size(72, 24)
        Me.btnRemoveAll.TabIndex = 11
        Me.btnRemoveAll.Text = "Remove All"
        '
        'lstOutput
        '
        Me.lstOutput.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.lstOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOutput.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstOutput.Location = New System.Drawing.Point(544, 144)
        Me.lstOutput.Name = "lstOutput"
        Me.lstOutput.Size = New System.Drawing.Size(408, 408)
        Me.lstOutput.TabIndex = 12
        Me.lstOutput.View = System.Windows.Forms.View.Details
        '
        'frmResOutput
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(976, 637)
        Me.Controls.Add(Me.lstOutput)
        Me.Controls.Add(Me.btnRemoveAll)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.tblParameters)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.lblOutFormat)
        Me.Controls.Add(Me.rdoColumn)
        Me.Controls.Add(Me.rdoLine)
        Me.Controls.Add(Me.lblOutput)
        Me.Controls.Add(Me.ckReport)
        Me.Controls.Add(Me.ckDataFile)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResOutput"
        Me.ShowInTaskbar = False
        Me.Text = "Configue Rail Move Cost Output"
        Me.tblParameters.ResumeLayout(False)
        Me.tbManditary.ResumeLayout(False)
        Me.tbDetailed.ResumeLayout(False)
        Me.tbValues.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
