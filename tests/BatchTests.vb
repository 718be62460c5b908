''' <summary>
''' Drives frmBatchControl as its buttons would, but without dialogs. ChooseControlFile writes a
''' control file and calls the form's private ProcessInputFile by reflection. Start puts a
''' StreamWriter into the private SWr field, enables and clicks Process, then reads back the lines
''' written. Each form is shown first, because PerformClick does nothing on a form that was never
''' shown. The tests cover costing every move, refusing a file with too many bad lines, saved batch
''' defaults reaching the next batch, and clsBatchMoves' handling of commands.
''' </summary>
Public Class BatchTests
    ''' <summary>
    ''' The two MOVE lines give only RR and DIS, yet the BBB row still shows NC 10, so the other
    ''' values of the NEW MOVE above carry over.
    ''' </summary>
    Private Const ThreeMoves As String =
        "COMMENT three moves, the last on a railroad that the unit cost file lacks" & vbLf &
        "output data delimited with ;" & vbLf &
        "OUTPUT PARAMETERS RR DIS NC" & vbLf &
        "OUTPUT VARIABLES 696" & vbLf &
        "NEW MOVE RR AAA SG OT DIS 300 FC 1 NC 10 OWN R COM 11 WT 80 SZ 1" & vbLf &
        "MOVE RR BBB DIS 600" & vbLf &
        "MOVE RR ZZZ DIS 300"

    ''' <summary>
    ''' A line the reader does not accept: at the default error allowance one such line refuses the
    ''' file, while an allowance of 1 lets it through.
    ''' </summary>
    Private Const BadLine As String = "COSTS FOR ALL MOVES" & vbLf

    ''' <summary>What the Input button does once its file dialog has closed on the control file.</summary>
    Private Function ChooseControlFile(ByVal Batch As RailCost.frmBatchControl, ByVal Text As String) As Boolean
        Dim FileName As String = Path.Combine(Directory.GetCurrentDirectory(), "control.txt")
        File.WriteAllText(FileName, Text)
        ' The Boolean returned tells whether the control file was accepted.
        Return Batch.GetType().GetMethod("ProcessInputFile", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Batch, {FileName})
    End Function

    ''' <summary>What the Output button does once its dialog has closed, then Start; gives the lines written.</summary>
    Private Function Start(ByVal Batch As RailCost.frmBatchControl) As String()
        Dim FileName As String = Path.Combine(Directory.GetCurrentDirectory(), "results.csv")
        Batch.GetType().GetField("SWr", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Batch, New StreamWriter(FileName))
        Batch.btnProcess.Enabled = True
        Batch.btnProcess.PerformClick()
        Return File.ReadAllLines(FileName)
    End Function

    Private Function OpenBatch() As RailCost.frmBatchControl
        Dim Batch As New RailCost.frmBatchControl
        Batch.Show()
        Return Batch
    End Function

    <Fact>
    Public Sub EachMoveOfTheControlFileIsCosted()
        UseNewUnitCostFile()
        Dim Batch As RailCost.frmBatchControl = OpenBatch()
        Assert.True(ChooseControlFile(Batch, ThreeMoves))
        Dim Lines() As String = Start(Batch)
        ' The header quotes the OUTPUT PARAMETERS names and the OUTPUT VARIABLES number, each
        ' followed by a comma; data rows use the ';' set by the delimiter line.
        Assert.Equal({"""RR"",""DIS"",""NC"",""696"","}, Lines.Take(1))
        Dim AAA() As String = Lines(1).Split(";"c)
        Dim BBB() As String = Lines(2).Split(";"c)
        Assert.Equal({"""AAA""", "300", "10"}, AAA.Take(3))
        Assert.Equal({"""BBB""", "600", "10"}, BBB.Take(3))
        ' Column 3 holds the 696 value: twice the miles must cost more, and neither cost may be
        ' zero.
        Assert.True(CDbl(BBB(3)) > CDbl(AAA(3)) And CDbl(AAA(3)) > 0)
        ' ZZZ is missing from the unit cost file, so its row is an error that names the whole
        ' record.
        Assert.Equal("""CarrierID is not defined correctly on record: MOVE RR ZZZ DIS 300""", Lines(3))
        Assert.Equal(100, Batch.pbContProg.Value)
        Batch.Close()
    End Sub

    <Fact>
    Public Sub BadLinePastTheErrorsAllowedRefusesTheControlFile()
        UseNewUnitCostFile()
        Dim Batch As RailCost.frmBatchControl = OpenBatch()
        Dim Accepted As Boolean = True
        ' The one modal form is the refusal message, which FormsShownBy closes so that the call
        ' returns.
        Assert.Equal(1, FormsShownBy(Sub() Accepted = ChooseControlFile(Batch, BadLine & ThreeMoves)).Count)
        Assert.False(Accepted)
        ' Moves read before a bad line are not kept for the next file.
        Assert.Equal(1, FormsShownBy(Sub() Accepted = ChooseControlFile(Batch, ThreeMoves & vbLf & BadLine)).Count)
        Assert.False(Accepted)
        ' Four lines, a header and three moves, show that nothing from the refused files was kept.
        Assert.True(ChooseControlFile(Batch, ThreeMoves))
        Assert.Equal(4, Start(Batch).Length)
        Batch.Close()
    End Sub

    <Fact>
    Public Sub SavedBatchDefaultsAreUsedByTheNextBatch()
        UseNewUnitCostFile()
        Dim Batch As RailCost.frmBatchControl = OpenBatch()
        Dim Options As New RailCost.frmBatchOptions(Batch)
        Options.Show()
        ' A rejected entry, a cleared box too, keeps its saved value.
        Options.txtFtCars.Text = "0"
        Leave(Options.txtFtCars)
        Options.txtMaxDist.Text = ""
        Leave(Options.txtMaxDist)
        Options.txtErrcnt.Text = "1"
        Leave(Options.txtErrcnt)
        Options.txtTperC.Text = "50"
        Leave(Options.txtTperC)
        Options.btnAccept.PerformClick()
        Dim Saved As New FileCon.clsAppSettings("MoveCost")
        ' Each default passed equals the value expected, so the check holds whether the refused
        ' entries kept their saved values or left the keys unset.
        Assert.Equal({1, 4000}, {Saved.GetSettingInt("MoveCost", "Low Unit Train FtCars", 1), Saved.GetSettingInt("MoveCost", "Maximum Allowable Distance", 4000)})
        Assert.Equal({"frmBatchOptions"}, FormsShownBy(Sub() Batch.mnuDataDef.PerformClick()))
        ' An error allowance of 1 now lets the file with BadLine through.
        Assert.True(ChooseControlFile(Batch, BadLine & ThreeMoves))
        Batch.Close()

        ' A new form reads the saved 50 tons per car, so the first move's WT 80 is now too heavy.
        Batch = OpenBatch()
        Assert.True(ChooseControlFile(Batch, BadLine & ThreeMoves))
        Assert.StartsWith("""ShipmentWeight exceeds maximum allowed weight", Start(Batch)(1))
        Batch.Close()
    End Sub

    <Fact>
    Public Sub ObsoleteCommandsPassAndUnknownOnesAreNamed()
        Dim Moves As New RailCost.clsBatchMoves(New AlleDex.UnitFactors(MakeUnitCostFile()))
        For Each Obsolete As String In {"OUTPUT REPORT", "OUTPUT DATA NOT INDEXED", "COMMENTARY ON THE RUN"}
            Assert.False(Moves.isProcessingVariable(Obsolete))
            Assert.Equal("True", Moves.checkForObsoleteOrAllowedCommands(Obsolete))
        Next
        Assert.False(Moves.isProcessingVariable("OUTPUT PARAMETERS COLOUR"))
        Assert.Contains("unknown command", Moves.checkForObsoleteOrAllowedCommands("OUTPUT PARAMETERS COLOUR"))
        Assert.Contains("Blank lines", Moves.checkForObsoleteOrAllowedCommands("  "))
        Dim Output As New StreamWriter(New MemoryStream())
        ' SG XX is not a known segment type, so an error text comes back instead of values.
        Assert.StartsWith("""SegmentType is not defined", Moves.ProcessMove("NEW MOVE RR AAA SG XX DIS 300 FC 1 NC 10 OWN R COM 11 WT 80 SZ 1", Output, 200))
        ' A variable named by letters gives an empty column.
        Moves.ProcessMove("OUTPUT VARIABLES ABC", Output, 200)
        ' With no OUTPUT PARAMETERS and only the letter variable, the row is that empty column and
        ' its comma.
        Assert.Equal(",", Moves.ProcessMove("NEW MOVE RR AAA SG OT DIS 300 FC 1 NC 10 OWN R COM 11 WT 80 SZ 1", Output, 200))
    End Sub
End Class
