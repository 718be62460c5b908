''' <summary>
''' Drives frmMandatoryInputs as a user would. AddSegment and EnterShipment fill controls and Leave
''' each one so its validation runs, and the Costs button then prices the route. CostedMove builds
''' one two-segment move that several tests share. ProcessedResults hands that move, its UserChoices
''' and the unit costs from the form's private EtableData to frmResults, whose ProcessForm must
''' succeed before the report or CSV is made. The tests cover the cost lines, flagged entries, a
''' changed detailed parameter, the report and its paging, the CSV rows, and saved defaults reaching
''' the next move.
''' </summary>
Public Class SingleMoveTests
    Private Function OpenMove() As RailCost.frmMandatoryInputs
        Dim Move As New RailCost.frmMandatoryInputs
        ' Shown so that its Load code runs and PerformClick on its buttons takes effect.
        Move.Show()
        Return Move
    End Function

    ''' <summary>Enters a segment as a user does: railroad, move type, miles, then on.</summary>
    Private Sub AddSegment(ByVal Move As RailCost.frmMandatoryInputs, ByVal Railroad As String, ByVal MoveType As Integer, ByVal Miles As String)
        ' Setting SelectedItem and SelectedIndex raises the combo boxes' change events, as a
        ' user's pick would.
        Move.cboRailRoad.SelectedItem = Railroad
        Move.cboShipType.SelectedIndex = MoveType
        Move.txtMiles.Text = Miles
        ' The test relies on leaving the miles box and then the type box to enter the segment, as
        ' tabbing past them does.
        Leave(Move.txtMiles)
        Leave(Move.cboShipType)
    End Sub

    Private Sub EnterShipment(ByVal Move As RailCost.frmMandatoryInputs, ByVal Cars As String, ByVal Tons As String, ByVal Rate As String)
        Move.txtftNumber.Text = Cars
        Leave(Move.txtftNumber)
        Leave(Move.cboftType)
        ' Each group box is left after its fields, as tabbing out of it would do, so its checks
        ' see the fields already filled.
        Leave(Move.grpFreightCar)
        Move.txtshpTons.Text = Tons
        Leave(Move.txtshpTons)
        Leave(Move.cboshpComm)
        Move.txtshpRate.Text = Rate
        Leave(Move.txtshpRate)
        Leave(Move.grpShipment)
    End Sub

    ''' <summary>A priced move of 300 miles on AAA then 500 on BBB, 10 cars of 80 tons.</summary>
    Private Function CostedMove() As RailCost.frmMandatoryInputs
        Dim Move As RailCost.frmMandatoryInputs = OpenMove()
        AddSegment(Move, "AAA", 1, "300")
        AddSegment(Move, "BBB", 0, "500")
        ' A rate is given here, and the total line is then expected to show a Shipment R/VC Ratio.
        EnterShipment(Move, "10", "80", "20000")
        Move.btnCosts.PerformClick()
        Return Move
    End Function

    Private Function Units(ByVal Move As RailCost.frmMandatoryInputs) As AlleDex.UnitFactors
        ' The form keeps the unit costs it loaded in its private EtableData; the results and the
        ' CSV are built from that same object.
        Return Hidden(Move, "EtableData")
    End Function

    <Fact>
    Public Sub TwoSegmentMoveIsCosted()
        UseNewUnitCostFile()
        Dim Move As RailCost.frmMandatoryInputs = CostedMove()
        Assert.Equal({"AAA", "BBB"}, Move.cboRailRoad.Items.Cast(Of String)())
        Dim Lines() As String = Move.txtMoveSegment.Lines
        ' One line for each segment plus a total line: three for two segments.
        Assert.Equal(3, Lines.Length)
        Assert.Contains("Net Variable Cost:", Lines(0))
        Assert.Contains("Net Variable Cost:", Lines(1))
        Assert.StartsWith("Total Move Variable Cost:", Lines(2))
        Assert.Contains("Shipment R/VC Ratio", Lines(2))
        ' Costed again as a multiple car move, each segment keeps one cost engine.
        Move.rdoshpMult.Checked = True
        Leave(Move.grpShipment)
        Move.btnCosts.PerformClick()
        ' Two engines for two segments after a second costing, so costing again does not add
        ' engines.
        Assert.Equal(2, Move.UserChoices.URCS.Count)
        Move.Close()
    End Sub

    <Fact>
    Public Sub WrongEntriesAreFlagged()
        UseNewUnitCostFile()
        Dim Move As RailCost.frmMandatoryInputs = OpenMove()
        Move.cboRailRoad.SelectedItem = "AAA"
        Move.txtMiles.Text = ""
        Leave(Move.txtMiles)
        Leave(Move.cboShipType)
        ' An empty miles box leaves an error on txtMiles; a valid segment is then added on the
        ' same form.
        Assert.NotEqual("", Move.ErrProd.GetError(Move.txtMiles))
        AddSegment(Move, "AAA", 0, "300")
        Move.rdoshpUnit.Checked = True
        EnterShipment(Move, "10", "80", "")
        Move.btnCosts.PerformClick()
        ' With unit train chosen, 10 cars fails the check whose message asks for more than 49, so
        ' no total line is written.
        Assert.Contains("greater than 49", Move.ErrProd.GetError(Move.txtftNumber))
        Assert.DoesNotContain("Total", Move.txtMoveSegment.Text)
        Move.Close()
    End Sub

    <Fact>
    Public Sub ChangedDetailedParameterChangesTheCost()
        UseNewUnitCostFile()
        Dim Move As RailCost.frmMandatoryInputs = CostedMove()
        Dim Before As String = Move.txtMoveSegment.Lines(0)
        Dim Detailed As New RailCost.frmDetailed(Move.UserChoices)
        Detailed.Show()
        Assert.Equal(2, Detailed.tpGeneral.Controls.OfType(Of Label)().Count(Function(l) l.Name.StartsWith("Lbl")))
        Dim Circuity As Control = Detailed.tpGeneral.Controls("txtCR1")
        ' The circuity entry is doubled, e.g. 1.2 becomes 2.4, so the first segment's cost line
        ' must change once the move is costed again.
        Circuity.Text = (CDbl(Circuity.Text) * 2).ToString()
        ' Leaving the tab page runs its validation, which the test expects to store the new value
        ' in the shared UserChoices before the form closes.
        Leave(Detailed.tpGeneral)
        Detailed.Close()
        Move.btnCosts.PerformClick()
        Assert.NotEqual(Before, Move.txtMoveSegment.Lines(0))
        Move.Close()
    End Sub

    ''' <summary>The results form of a costed move, its report data made as Process Results makes it.</summary>
    Private Function ProcessedResults(ByRef Move As RailCost.frmMandatoryInputs) As RailCost.frmResults
        UseNewUnitCostFile()
        Move = CostedMove()
        ' frmResults gets the move form, its choices and the very unit costs object the move was
        ' priced with.
        Dim Results As New RailCost.frmResults(Move, Move.UserChoices, Units(Move))
        Assert.True(Results.ProcessForm())
        Return Results
    End Function

    <Fact>
    Public Sub ReportIsBuiltFromTheWorktable()
        Dim Move As RailCost.frmMandatoryInputs = Nothing
        Dim Results As RailCost.frmResults = ProcessedResults(Move)
        Results.Show()
        ' btnPreview shows a PrintPreviewDialog modally; FormsShownBy closes it, and the dialog's
        ' Document is still there to read.
        Dim Shown = FormsShownBy(Sub() Results.btnPreview.PerformClick())
        Assert.Contains("PrintPreviewDialog", Shown)
        ' The report lines are joined so that each worktable text can be searched across the whole
        ' report.
        Dim Report As String = String.Join(vbLf, CType(Results.prtPreviewDialog.Document, RailCost.TextDocument).Text)
        Dim Table As New RailCost.clsPrtControl()
        ' Entry 1 of clsPrtControl's report texts and its line number must both appear, tying the
        ' report to that table.
        Assert.Contains(Table.ReportText(1), Report)
        Assert.Contains(Table.OutputLineNum(1), Report)
        Move.Close()
    End Sub

    ''' <summary>Prints a document as a printer asks for its pages; gives the line offset after each page.</summary>
    Private Function PrintedPages(ByVal Document As RailCost.TextDocument) As List(Of Integer)
        Dim Offsets As New List(Of Integer)
        ' 850 × 1100 in hundredths of an inch is a letter page, and the bounds below leave
        ' one-inch margins, the units PrintPageEventArgs uses.
        Using Page As New System.Drawing.Bitmap(850, 1100), Canvas As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Page)
            ' The document's own print handlers are called with it as sender, BeginPrint once and
            ' then PrintPage page by page, in a print controller's order.
            Document._BeginPrint(Document, New System.Drawing.Printing.PrintEventArgs())
            Dim Args As System.Drawing.Printing.PrintPageEventArgs
            Do
                Args = New System.Drawing.Printing.PrintPageEventArgs(Canvas, New System.Drawing.Rectangle(100, 100, 650, 900), New System.Drawing.Rectangle(0, 0, 850, 1100), Nothing)
                ' Each call draws one page and sets HasMorePages, and the loop ends once that is
                ' False.
                Document._PrintPage(Document, Args)
                ' Offset is the next line to print; the expected lists end in 0, so it returns to
                ' the start after the last page.
                Offsets.Add(Document.Offset)
            Loop While Args.HasMorePages
        End Using
        Return Offsets
    End Function

    <Fact>
    Public Sub ReportPagesTakeEveryLine()
        Dim ShortReport As New RailCost.PrintSetup
        For Each Line As String In {"first", "second", "last"}
            ShortReport.FMT(Line, 1)
            ShortReport.NewLine()
            If Line = "first" Then ShortReport.NewPage()
        Next
        Dim Document As New RailCost.TextDocument(ShortReport.OutputReport, 10)
        ' The page break after the second line leaves the last line a page of its own.
        Assert.Equal({2, 0}, PrintedPages(Document))
        ' Page 1 alone, then all pages again from the first line.
        Document.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages
        Document.StartPage = 1
        Document.EndPage = 1
        Assert.Equal({2}, PrintedPages(Document))
        Document.PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.AllPages
        Assert.Equal({2, 0}, PrintedPages(Document))

        ' More lines than there are page-break flags.
        Dim LongReport As New RailCost.PrintSetup
        For i As Integer = 1 To 1100
            LongReport.FMT(i.ToString(), 1)
            LongReport.NewLine()
        Next
        ' 1100 lines with no NewPage call, so each page holds as many lines as fit.
        Dim Offsets As List(Of Integer) = PrintedPages(New RailCost.TextDocument(LongReport.OutputReport, 10))
        Assert.Equal(0, Offsets.Last())
        ' The page count must be 1100 over the first page's line count, rounded up: 60 lines a
        ' page would give Ceiling(18.33) = 19 pages.
        Assert.Equal(CInt(Math.Ceiling(1100 / Offsets(0))), Offsets.Count)
    End Sub

    <Fact>
    Public Sub SummaryAndTotalsAgreeWhenTheSavedAddOnChoiceDiffers()
        Dim Settings As FileCon.clsAppSettings = UseNewUnitCostFile()
        Dim Move As RailCost.frmMandatoryInputs = CostedMove()
        ' The move was costed with the add-on; the saved default is switched off only afterwards.
        Settings.SaveSettingInt("MoveCost", "Jurisdictional Calculation", 0)
        Dim Results As New RailCost.frmResults(Move, Move.UserChoices, Units(Move))
        Assert.True(Results.ProcessForm())
        Results.Show()
        FormsShownBy(Sub() Results.btnPreview.PerformClick())
        Dim Report() As String = CType(Results.prtPreviewDialog.Document, RailCost.TextDocument).Text
        ' Takes the last space-separated word of a line and keeps only its digits and points, so
        ' "$1,234.50" reads as 1234.5.
        Dim LastAmount = Function(Line As String) CDbl(New String(Line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Last().Where(Function(c) Char.IsDigit(c) Or c = "."c).ToArray()))
        ' The two totals must agree to one decimal place, the precision argument of Assert.Equal
        ' for Doubles.
        Assert.Equal(LastAmount(Report.First(Function(l) l.Contains("Total Costs for Move"))), LastAmount(Report.First(Function(l) l.Contains("700  TOTAL VARIABLE SHIPMENT COST"))), 1)
        Move.Close()
    End Sub

    <Fact>
    Public Sub CsvHoldsTheWorktableLines()
        Dim Move As RailCost.frmMandatoryInputs = Nothing
        Dim Results As RailCost.frmResults = ProcessedResults(Move)
        ' Showing the form once, closed again by FormsShownBy, is what the test expects to enable
        ' btnFile and set Filesettings.
        Assert.Equal({"frmResults"}, FormsShownBy(Sub() Results.ShowDialog()))
        Assert.True(Results.btnFile.Enabled)
        Assert.NotNull(Hidden(Results, "Filesettings"))
        ' dFvals and NumSegments are read from the results form by reflection, the values that
        ' form hands on.
        Dim Csv As New RailCost.clsCSVOutput(Move.UserChoices, 321, Units(Move), Hidden(Results, "dFvals"), Hidden(Results, "NumSegments"), True)
        Dim FileName As String = Path.Combine(Directory.GetCurrentDirectory(), "move.csv")
        Using Writer As New StreamWriter(FileName)
            Writer.WriteLine(Csv.GenerateHeader())
            Csv.ProcessTrainMileage(Writer)
            Csv.ProcessTotals(Writer)
        End Using
        Dim Lines() As String = File.ReadAllLines(FileName)
        Assert.StartsWith("""LINE"",""DESCRIPTION"",""SOURCE"",""RR 1"",""RR 2"",""TOTALS""", Lines(0))
        Assert.StartsWith(""" 101"",", Lines(2))
        Assert.StartsWith(""" 111"",", Lines(12))
        Assert.StartsWith("""696"",", Lines(13))
        ' The totals follow the move's own add-on choice, whatever the saved default says.
        Dim Unsaved As New RailCost.clsCSVOutput(Move.UserChoices, 321, Units(Move), Hidden(Results, "dFvals"), Hidden(Results, "NumSegments"), False)
        Using Writer As New StreamWriter(FileName)
            Unsaved.ProcessTotals(Writer)
        End Using
        ' ProcessTotals alone must write exactly the rows from index 13 on, though its last
        ' argument is now False.
        Assert.Equal(Lines.Skip(13), File.ReadAllLines(FileName))
        Move.Close()
    End Sub

    <Fact>
    Public Sub SavedDefaultsAreUsedByTheNextMove()
        UseNewUnitCostFile()
        Dim Move As RailCost.frmMandatoryInputs = OpenMove()
        Dim Options As New RailCost.frmOptions(Move)
        Options.Show()
        ' 5 is saved as the low car count for unit trains, and commodity index 3 as the default.
        Options.txtFtCars.Text = "5"
        Leave(Options.txtFtCars)
        Options.cboComm.SelectedIndex = 3
        Options.btnAccept.PerformClick()
        ' An edit left by Cancel changes nothing.
        Options = New RailCost.frmOptions(Move)
        Options.Show()
        ' Focus moves into the box and then to Cancel, so the box's Leave and validation run
        ' before the click, as with a mouse; Cancel must still throw away the 7.
        Options.txtFtCars.Focus()
        Options.txtFtCars.Text = "7"
        Options.btnCancel.Focus()
        Options.btnCancel.PerformClick()
        ' The open move's UserChoices shows the accepted 5, not the 7.
        Assert.Equal(5, Move.UserChoices.UnitTrainFreightCarRangeLow)

        Dim Output As New RailCost.frmResOutput
        Output.Show()
        Output.ckDataFile.Checked = True
        Output.rdoColumn.Checked = True
        ' Row 2 is added twice with row 4 between; removing the later copy keeps the other two.
        For Each Row As Integer In {2, 4, 2}
            ' Clearing first makes each Add take exactly one row.
            Output.lstMandatory.SelectedItems.Clear()
            Output.lstMandatory.Items(Row).Selected = True
            Output.btnAdd.PerformClick()
        Next
        Output.lstOutput.SelectedItems.Clear()
        ' Index 2 of the output list is the second copy of row 2, the one added last.
        Output.lstOutput.Items(2).Selected = True
        Output.btnRemove.PerformClick()
        Output.btnAccept.PerformClick()
        Move.Close()

        ' A new frmResOutput reads the saved choice back: the two remaining items, in order, and
        ' the column layout.
        Output = New RailCost.frmResOutput
        Assert.Equal({Output.lstMandatory.Items(2).Text, Output.lstMandatory.Items(4).Text}, Output.lstOutput.Items.Cast(Of ListViewItem)().Select(Function(Item) Item.Text))
        Assert.True(Output.rdoColumn.Checked)
        Move = OpenMove()
        AddSegment(Move, "AAA", 0, "300")
        ' The new move form starts on the saved commodity index 3.
        Assert.Equal(3, Move.cboshpComm.SelectedIndex)
        Move.rdoshpUnit.Checked = True
        ' A unit train of 10 cars now passes, since the saved low count is 5.
        EnterShipment(Move, "10", "80", "")
        Move.btnCosts.PerformClick()
        Assert.Contains("Total Move Variable Cost", Move.txtMoveSegment.Text)
        Move.btnRestart.PerformClick()
        Assert.Equal("", Move.txtMoveSegment.Text)
        ' A route begun as an intraterminal move and dropped leaves the next route its own choices.
        AddSegment(Move, "AAA", 2, "10")
        EnterShipment(Move, "10", "80", "")
        ' The intraterminal route gets shipment data too before Restart drops it.
        Move.btnRestart.PerformClick()
        AddSegment(Move, "AAA", 1, "300")
        ' These are the two types offered to a segment that follows one of index 1, untouched by
        ' the dropped intraterminal route.
        Assert.Equal({"Receive & Terminate", "Receive & Deliver"}, Move.cboShipType.Items.Cast(Of String)())
        Move.Close()
    End Sub
End Class
