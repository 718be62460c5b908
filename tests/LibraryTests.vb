''' <summary>
''' The libraries' own calls: the unit cost file, the UMF data file, the cost engine and the user
''' defined output.
''' </summary>
Public Class LibraryTests
    <Fact>
    Public Sub UnitCostFileReadsBackWhatWasWritten()
        Dim FileName As String = MakeUnitCostFile("library units.xml")
        Dim Units As New AlleDex.UnitFactors(FileName)
        For Each Railroad As String In Railroads.Split(","c)
            Dim E() As Double = Units.GetETableData(Railroad)
            For Each i As Integer In {1, 500, 973}
                ' The expected table value at i is 1 + (i Mod 17) / 4, plus 0.5 on BBB: for i =
                ' 500, 500 Mod 17 = 7, so 2.75 on AAA and 3.25 on BBB.
                Assert.Equal(1 + (i Mod 17) / 4 + If(Railroad = "BBB", 0.5, 0), E(i))
            Next
            ' Lookups by abbreviation ignore case: the lower-case name still finds the railroad
            ' and its comments.
            Assert.True(Units.RailroadAbbrevExists(Railroad.ToLower()))
            Assert.Contains("test unit costs", Units.GetRailroadComments(Railroad.ToLower()).Cast(Of String)())
        Next
        ' Abbreviations and titles come back in the order AAA then BBB, and ZZZ, which the file
        ' lacks, is not found.
        Assert.Equal({"AAA", "BBB"}, Units.GetRailroadAbbrev().Cast(Of String)())
        Assert.Equal({"AAA Railway", "BBB Railway"}, Units.GetRailroadTitles().Cast(Of String)())
        Assert.False(Units.RailroadAbbrevExists("ZZZ"))

        Dim Extended As New AlleDex.UnitFactors(FileName, "more")
        ' AddRailroadName refuses "aaa" because AAA is already in the file, so the duplicate check
        ' ignores case too.
        Assert.Equal("Railroad Abbreviation already exists", Assert.Throws(Of Exception)(Sub() Extended.AddRailroadName("aaa", "Again", "")).Message)
        Assert.EndsWith(" does not exist", Assert.Throws(Of SystemException)(Function() New AlleDex.UnitFactors(FileName & ".missing")).Message)
    End Sub

    ''' <summary>
    ''' All five year attributes share the {0} placeholder, so one String.Format call puts a single
    ''' value into all five.
    ''' </summary>
    Private Const Years As String = "Year=""{0}"" Year1=""{0}"" Year2=""{0}"" Year3=""{0}"" Year4=""{0}"""

    ''' <summary>A UMF file: AAA and BBB, the EAST region, indices and two dictionary accounts.</summary>
    Private Function MakeUMF(Optional ByVal Part As String = "<DataYears Year=""2010"" Year1=""2009"" Year2=""2008"" Year3=""2007"" Year4=""2006""/>",
                             Optional ByVal Region As String = "Region=""WEST""") As String
        Dim FileName As String = Path.Combine(Directory.GetCurrentDirectory(), "test.umf.xml")
        ' Accounts keeps the {0} of Years unformatted, so each railroad below fills all three
        ' accounts with one value: 10 for AAA, 100 for BBB and 1000 for EAST.
        Dim Accounts As String = "<A4L203C1 " & Years & "/><A1L101C1 " & Years & "/><A2L1001C5 " & Years & "/>"
        File.WriteAllText(FileName,
            "<URCSInputData><!--test UMF-->" & Part &
            "<Indicies><Railroad Name=""AAA""><X IndexCode=""1"" " & String.Format(Years, 2) & "/></Railroad>" &
            "<Railroad Name=""EAST""><X IndexCode=""1"" " & String.Format(Years, 3) & "/></Railroad></Indicies>" &
            "<Dictionary><A4L203C1 AnnualizationPeriod=""12"" CompositeCode=""0"" PH2Code=""0"" SignCode=""0"" IndexCode=""1""/>" &
            "<A1L101C1 AnnualizationPeriod=""1"" CompositeCode=""0"" PH2Code=""0"" SignCode=""0"" IndexCode=""1""/>" &
            "<A2L1001C5 AnnualizationPeriod=""1"" CompositeCode=""0"" PH2Code=""0"" SignCode=""0"" IndexCode=""1""/></Dictionary>" &
            "<Railroad Name=""AAA"" Title=""AAA Railway"" Region=""EAST"">" & String.Format(Accounts, 10) & "</Railroad>" &
            "<Railroad Name=""BBB"" Title=""BBB Railway"" " & Region & ">" & String.Format(Accounts, 100) & "</Railroad>" &
            "<Railroad Name=""EAST"">" & String.Format(Accounts, 1000) & "</Railroad></URCSInputData>")
        Return FileName
    End Function

    <Fact>
    Public Sub UMFDataOfARailroadAndItsRegion()
        Dim UMF As New AlleDex.urcumf(MakeUMF())
        ' The years come back in the attribute order of DataYears, newest first.
        Assert.Equal({2010, 2009, 2008, 2007, 2006}, UMF.FileYears())
        Assert.Equal("test UMF", UMF.Get_FileIDString())
        ' The region lookup finds BBB from its lower-case name.
        Assert.Equal("WEST", UMF.Get_RailroadRegion("bbb"))
        ' EAST has a Railroad element but no Title or Region, and the count of 2 and the lists
        ' below leave it out of the railroads.
        Assert.Equal(2, UMF.RailRoadCount())
        Assert.Equal({"AAA", "BBB"}, UMF.RailroadAbbrevations())
        Assert.Equal({"AAA Railway", "BBB Railway"}, UMF.RailroadTitles())

        UMF.Set_UserSelection("AAA")
        ' The region is given as "East", while the file spells it EAST.
        UMF.Set_UserRegion("East")
        Assert.True(UMF.Load_RailroadData())
        ' AAA's own values with its index 2; the region's A4L203C1 is left out, its A1L101C1 is
        ' added with the EAST index 3. BBB is not selected.
        Assert.Equal({0, 10, 10, 10, 10, 10, 20, 20, 20, 20, 20}, UMF.Get_URCSAccount("A4L203C1"))
        Assert.Equal(UMF.Get_URCSAccount("A4L203C1"), UMF.Get_URCSWorktable(14020301))
        ' Worked: 1010 is AAA's 10 plus EAST's 1000, and 3020 is 10 × 2 plus 1000 × 3, each value
        ' taken with its own railroad's index.
        Assert.Equal({0, 1010, 1010, 1010, 1010, 1010, 3020, 3020, 3020, 3020, 3020}, UMF.Get_URCSAccount("A1L101C1"))
        ' A name with its C at index 7 and a one-character code.
        Assert.Equal(UMF.Get_URCSAccount("A1L101C1"), UMF.Get_URCSWorktable(12100105))
        ' Eleven elements, 0 to 10, because VB array bounds are inclusive.
        Dim Account(10) As Double
        UMF.FWorktableAccount(14020301, Account)
        ' The five 10s and the five 20s move down to elements 0 to 9, and element 10 holds 12,
        ' matching the AnnualizationPeriod the dictionary gives A4L203C1.
        Assert.Equal({10, 10, 10, 10, 10, 20, 20, 20, 20, 20, 12}, Account)
    End Sub

    <Fact>
    Public Sub UMFFileLackingAPartIsRefused()
        ' Dropping DataYears, or BBB's Region attribute, makes the constructor throw, and so does
        ' a path that cannot be read, each with its own message.
        Assert.Equal("Input File Does not Contain Valid Processing Years", Assert.Throws(Of Exception)(Function() New AlleDex.urcumf(MakeUMF(Part:=""))).Message)
        Assert.Equal("Input File Does not Contain Valid Railroad Data", Assert.Throws(Of Exception)(Function() New AlleDex.urcumf(MakeUMF(Region:=""))).Message)
        Assert.Equal("Railroad File Processing Error - Could not read data file", Assert.Throws(Of Exception)(Function() New AlleDex.urcumf("missing.umf.xml")).Message)
    End Sub

    ''' <summary>A single car of 50 tons of farm products, railroad owned.</summary>
    Private Function Engine(ByVal Units As AlleDex.UnitFactors, ByVal Railroad As String, ByVal Miles As Double) As CaldaVia.MoveCost
        ' Assigning to the function's name sets its return value, so the engine is built up field
        ' by field and then returned.
        Engine = New CaldaVia.MoveCost(Units)
        Engine.CarrierID = Railroad
        Engine.ShipmentType = 1
        Engine.Distance = Miles
        Engine.FreightCar = 1
        Engine.NumberOfCars = 1
        Engine.CarOwnership = 1
        Engine.CommodityCode = 1
        Engine.ShipmentWeight = 50
        Engine.TypeOfMovement = 1
    End Function

    <Fact>
    Public Sub MoveCostFromTheUnitCostFile()
        Dim Units As New AlleDex.UnitFactors(MakeUnitCostFile("engine units.xml"))
        Dim Short300() As Double = Engine(Units, "AAA", 300).Calculate()
        Dim Long600() As Double = Engine(Units, "AAA", 600).Calculate()
        ' Calculate gives 322 values; only value 0 is compared here, and it must rise with
        ' distance.
        Assert.Equal(322, Short300.Length)
        Assert.True(Short300(0) > 0)
        Assert.True(Long600(0) > Short300(0))
        ' A railroad missing from the file gives no costs.
        Assert.True(Engine(Units, "ZZZ", 300).Calculate().All(Function(Value) Value = 0))
        ' So does an engine given no unit cost file.
        Assert.True(Engine(Nothing, "AAA", 300).Calculate().All(Function(Value) Value = 0))
    End Sub

    <Fact>
    Public Sub UserDefinedOutputInLinesColumnsAndReport()
        UseNewUnitCostFile()
        Dim Units As New AlleDex.UnitFactors(MakeUnitCostFile("output units.xml"))
        Dim Move As New RailCost.clsMoveDef With {.MaximumNumberOfMiles = 3000, .FtCar = 1, .NumCars = 1, .Ownership = 1, .CommIdx = 1, .Weight = 50, .MoveIdx = 1}
        ' DefSegment takes railroad, segment type and miles; the expected line below shows type 0
        ' as OT and type 1 as RD.
        Move.DefSegment("AAA", 0, 300)
        Move.URCS.Add(Engine(Units, "AAA", 300))
        Move.DefSegment("BBB", 1, 600)
        Move.URCS.Add(Engine(Units, "BBB", 600))
        Dim AAA() As Double = Move.URCS(0).Calculate()
        Dim BBB() As Double = Move.URCS(1).Calculate()
        ' The expected text is built from the engines' own results, so the test does not depend on
        ' the unit cost figures.
        Dim AAACost As String = AAA(0).ToString(), BBBCost As String = BBB(0).ToString()
        ' Each call makes a new clsUserOutput, so nothing carries over from one attribute string
        ' to the next.
        Dim Output = Function(Attributes As String) New RailCost.clsUserOutput(Move, "MoveCost", New RailCost.clsPrtControl()).GetCostValues(Attributes)
        Dim NL As String = Environment.NewLine

        ' Cost row 96 of the list is value 97, as no detail line holds value 96.
        Assert.Equal("""AAA"",""OT"",300,""Box Car - 40 ft""," & AAACost & "," & AAA(97).ToString() & NL & """BBB"",""RD"",600,," & BBBCost & "," & BBB(97).ToString(),
                     Output("PFile,PLine,M0,M1,M2,M3,C0,C96"))
        ' PColumn puts every value on a line of its own, segment after segment, ending in a
        ' newline, while PLine above joins a segment's values with commas (BBB's empty M3 gives
        ' two commas in a row) and has no final newline.
        Assert.Equal("""AAA""" & NL & AAACost & NL & """BBB""" & NL & BBBCost & NL, Output("PFile,PColumn,M0,C0"))
        Dim Report() As String = Output("PFile,PLine,PReport,M0,D12,C0").Split({NL}, StringSplitOptions.None)
        ' One row an item: its title, then a cell of ten columns a segment from column 45 on.
        Assert.StartsWith("Segment Railroad".PadRight(45) & "AAA".PadLeft(10), Report(0))
        ' Cells are padded on the left, so the first row ends in BBB with no trailing spaces.
        Assert.EndsWith("BBB", Report(0))
        ' The rows follow the order of the attributes: M0 gives the railroad row, D12 the circuity
        ' row and C0 the cost row.
        Assert.StartsWith("Movement Circuity Factor".PadRight(45), Report(1))
        Assert.StartsWith("Total Variable Cost Less Loss & Damage".PadRight(45), Report(2))
    End Sub
End Class
