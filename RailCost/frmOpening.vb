''' <summary>
''' The start screen. A single move or a batch is opened the same way the forms return here: this
''' form hides, shows the chosen form modally and closes once it returns, so Exit ends the program
''' from any depth.
''' </summary>
Public Class frmOpening
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnSingle As New Button
    Friend WithEvents btnBatch As New Button
    Friend WithEvents btnExit As New Button

    Public Sub New()
        Text = "Rail Cost"
        ClientSize = New Size(260, 150)
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        btnSingle.Text = "Single Move"
        btnBatch.Text = "Batch"
        btnExit.Text = "Exit"
        Dim Top As Integer = 15
        For Each Choice As Button In New Button() {btnSingle, btnBatch, btnExit}
            Choice.SetBounds(50, Top, 160, 30)
            Controls.Add(Choice)
            Top += 42
        Next
        CancelButton = btnExit
    End Sub

    Private Sub OpenChoice(ByVal Choice As Form)
        ' A form that could not open its data file has already closed itself; stay here then.
        If Choice.IsDisposed Then Return
        Me.Hide()
        Choice.WindowState = Me.WindowState
        Choice.ShowDialog()
        Me.Close()
    End Sub

    Private Sub btnSingle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSingle.Click
        OpenChoice(New frmMandatoryInputs)
    End Sub

    Private Sub btnBatch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBatch.Click
        OpenChoice(New frmBatchControl)
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
End Class
