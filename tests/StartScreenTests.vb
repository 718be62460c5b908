''' <summary>
''' Clicks the start screen's and batch control form's buttons and menu items, checking by type name
''' which forms each click shows and that the form clicked from is disposed. Fresh settings and a
''' new unit cost file are made first.
''' </summary>
Public Class StartScreenTests
    <Fact>
    Public Sub StartScreenChoicesOpenTheirForms()
        UseNewUnitCostFile()
        Dim Opening As New RailCost.frmOpening
        Opening.Show()
        Dim Shown As List(Of String) = FormsShownBy(Sub() Opening.btnBatch.PerformClick())
        Assert.Equal("frmBatchControl", Shown.First())
        Assert.True(Opening.IsDisposed)

        Opening = New RailCost.frmOpening
        Opening.Show()
        Shown = FormsShownBy(Sub() Opening.btnSingle.PerformClick())
        Assert.Contains("frmMandatoryInputs", Shown)

        Dim Batch As New RailCost.frmBatchControl
        Batch.MenuItem4.PerformClick()
        ' The About form is found among the application's open forms, and Single fails unless
        ' exactly one is open.
        Dim About As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) TypeOf f Is RailCost.frmAbout)
        Assert.Contains("Version", About.Controls.OfType(Of Label)().Single().Text)
        About.Close()

        Batch.Show()
        Assert.Contains("frmOpening", FormsShownBy(Sub() Batch.BtnQuit.PerformClick()))
        Assert.True(Batch.IsDisposed)
        ' A new instance is needed because quitting disposed the previous one.
        Batch = New RailCost.frmBatchControl
        Batch.Show()
        Batch.mExit.PerformClick()
        Assert.True(Batch.IsDisposed)
    End Sub
End Class
