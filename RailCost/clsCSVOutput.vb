Public Class clsCSVOutput
    'worktable1 Variables
    Public Structure worktable1
        ''' <summary>
        ''' One header row from the first 572 data lines of the control file, cut by fixed columns
        ''' in ProcessWorkTable: I1 from columns 0-2, I2, I3 and I4 from the two-column pairs after
        ''' it, tblLine from columns 10-13 and Description from column 15 on, with continuation
        ''' lines appended to it. I1 is the index into a segment's cost array and I3 the display
        ''' code that the Process methods pass to ComputeValues.
        ''' </summary>
        Dim I1 As Integer
        Dim I2 As Integer
        Dim I3 As Integer
        Dim I4 As Integer
        ''' <summary>
        ''' Keeps the raw four characters, so it may carry padding spaces; every row placed in a
        ''' section list has a tblLine that is either a positive number or one of 499A to 499D.
        ''' </summary>
        Dim tblLine As String
        Dim Description As String
        ''' <summary>
        ''' Left unset (Nothing) by ProcessWorkTable; sourceExtracter fills it from the part of
        ''' Description after the first bar it inserts.
        ''' </summary>
        Dim Source As String
    End Structure
    'worktable2 Variables
    Public Structure worktable2
        ''' <summary>
        ''' One summary line from the control file lines after the 572nd: I1 comes from columns 0-1
        ''' and is added to 600 by ProcessShipmentCosts to form the printed line number, Text is the
        ''' 40 columns starting at column 3, and tblLine is columns 43-46, printed with an "L"
        ''' prefix.
        ''' </summary>
        Dim I1 As Integer
        Dim Text As String
        Dim tblLine As String
        ''' <summary>
        ''' Runs from column 47 to the end of the line and is the cost array index handed to
        ''' ComputeValues.
        ''' </summary>
        Dim I2 As Integer
    End Structure
    ''' <summary>
    ''' The VB literal """" is a one-character string holding a double quote; every field this class
    ''' writes is wrapped in it, which keeps numbers formatted with group separators such as
    ''' 1,234.56 inside one CSV field.
    ''' </summary>
    Private QUOTE As String = """"
    ''' <summary>
    ''' Most rows put DELIMITER after every field, including the last, so they end with a trailing
    ''' comma; the HDR rows written at the top of each section end on a closing quote instead.
    ''' </summary>
    Private DELIMITER As String = ","
    ''' <summary>
    ''' Replaced in the constructor; the default instance only exists until then.
    ''' </summary>
    Private pUserChoice As clsMoveDef = New clsMoveDef
    ''' <summary>
    ''' Array declarations such as costResults(NUMFVALS) create NUMFVALS + 1 elements, indices 0 to
    ''' NUMFVALS, so the reads of indices 274, 319 and 320 in ProcessTotals and the write to 319 in
    ''' GetCost need arrays of at least 321 elements.
    ''' </summary>
    Private NUMFVALS As Integer
    Private pETableData As AlleDex.UnitFactors
    ''' <summary>
    ''' One Double array per segment, in segment order; GetCost reads entry n - 1 for segment n and
    ''' returns that same array object.
    ''' </summary>
    Private dFvals As ArrayList
    ''' <summary>
    ''' Sets how many RR columns each row gets; the methods expect it not to exceed the URCS count
    ''' in pUserChoice, past which GetSegment returns Nothing, or TotalSegmentsAllowed.
    ''' </summary>
    Private NumSegments As Integer
    Private AddJurisdictional As Boolean
    Private Sp As New clsSupport
    ''' <summary>
    ''' Filled by Sp.FillComm; RetriveUserInputs indexes it with CommIdx - 1, so CommIdx is 1-based.
    ''' </summary>
    Private Comm As New ArrayList
    ''' <summary>
    ''' Filled by Sp.FillFtCar and indexed with FtCar - 1 in RetriveUserInputs, so FtCar is 1-based.
    ''' </summary>
    Private Ftcar As New ArrayList
    Const mNUMConLINES As Integer = 572
    Const mNUMSumLINES As Integer = 95
    ''' <summary>
    ''' ProcessTotals sizes its per-segment arrays with this, giving indices 0 to 6: index 0 holds a
    ''' running sum and 1 to 6 hold segments, so more than six segments would index past the end.
    ''' </summary>
    Dim TotalSegmentsAllowed As Integer = 6


    Dim Filesettings As FileCon.clsAppSettings
    Dim FileControlName As String

    'Equivelant to VB6's userType to hold the Text input for the Text Files of Part 1 and 2.
    Dim trainMileage As New ArrayList
    ''' <summary>
    ''' Each of these lists, together with trainMileage above, receives the header rows of one work
    ''' table section in file order; ProcessWorkTable moves on to the next list after it stores the
    ''' row that closes a section, and the matching Process method writes the list back out in the
    ''' same order.
    ''' </summary>
    Dim carMileCosts As New ArrayList
    Dim grossTonMileCosts As New ArrayList
    Dim locomotiveUnitMiles As New ArrayList
    Dim carloadAndClericalCosts As New ArrayList
    Dim trainMileCrewWageExpense As New ArrayList
    Dim trainMileOtherExpenses As New ArrayList
    Dim industryInterchange As New ArrayList
    Dim intraterminalInterterminalSwitching As New ArrayList
    Dim privateLineCarRentals As New ArrayList
    Dim railroadOwnedCarsMileageCosts As New ArrayList
    Dim railroadOwnedCarsTimeCosts As New ArrayList
    Dim railroadOwnedCarsAccessorialServices As New ArrayList
    Dim railroadOwnedCarsInterterminalSwitching As New ArrayList
    Dim lakeTransferServices As New ArrayList
    Dim coalTerminals As New ArrayList
    Dim oreTerminals As New ArrayList
    Dim otherMarineTerminals As New ArrayList
    Dim motorVehicleUnits As New ArrayList
    Dim refrigeratedCarProtectiveService As New ArrayList
    Dim lossAndDamageClaimPayments As New ArrayList
    Dim TCULoadingUnloading As New ArrayList
    Dim TCUOwnershipAndProtectiveService As New ArrayList
    Dim TCUPickupAndDelivery As New ArrayList
    ''' <summary>
    ''' The twenty-fifth and twenty-sixth sections; the last list has no closing line, so every
    ''' later header row among the first 572 lines ends up in it.
    ''' </summary>
    Dim JurisdictionalSingleCarMovements As New ArrayList
    Dim JurisdictionalSingleAndMultipleCarMovements As New ArrayList
    Dim otherValues As New ArrayList

    ''' <summary>
    ''' Loads the control file before storing the arguments; ProcessWorkTable uses only the file and
    ''' the section lists, so it does not depend on the fields set below. A read or parse error is
    ''' shown in a message box and swallowed there, so construction still completes with whatever
    ''' was loaded up to the failing line. A missing control file throws out of the constructor,
    ''' because the reader is opened outside that handler.
    ''' </summary>
    Public Sub New(ByVal userChoice As RailCost.clsMoveDef, ByVal numberFValues As Integer, ByVal eTableData As AlleDex.UnitFactors, ByVal fVals As ArrayList, ByVal numSegs As Integer, ByVal Jurisdictional As Boolean)
        'processes the Work Table files
        ProcessWorkTable()
        pUserChoice = userChoice
        NUMFVALS = numberFValues
        pETableData = eTableData
        ' The ArrayList is kept as given, so changes the caller makes to it, and GetCost's zeroing
        ' of index 319, act on the same arrays.
        dFvals = fVals
        NumSegments = numSegs
        ' The two lookup lists are filled once here; RetriveUserInputs maps the 1-based FtCar and
        ' CommIdx values to text through them.
        Sp.FillComm(Comm)
        Sp.FillFtCar(Ftcar)
        AddJurisdictional = Jurisdictional
    End Sub

    ''' <summary>
    ''' Builds and returns the column title row without writing it. With NumSegments = 2 the result
    ''' is "LINE","DESCRIPTION","SOURCE","RR 1","RR 2","TOTALS", plus a trailing comma: three label
    ''' columns, one column per segment and one for totals, the layout every other row follows.
    ''' </summary>
    Public Function GenerateHeader() As String
        Dim Results As New System.Text.StringBuilder
        Dim Idx As Integer
        Results.Append(QUOTE & "LINE" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "DESCRIPTION" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "SOURCE" & QUOTE & DELIMITER)
        ' RR numbering starts at 1 even though segment data is 0-based; with NumSegments = 0 only
        ' the label columns and TOTALS appear.
        For Idx = 1 To NumSegments
            Results.Append(QUOTE & "RR " & Idx.ToString & QUOTE & DELIMITER)
        Next
        Results.Append(QUOTE & "TOTALS" & QUOTE & DELIMITER)
        Return Results.ToString
    End Function

    ''' <summary>
    ''' Writes ten rows echoing the move inputs, coded RR, SG, DIS, FC, NC, OWN, COM, WT, SZ and
    ''' REV. Each row follows the header layout: code, label, "[User]" in the source column, one
    ''' cell per segment and a final totals cell that is empty except on the distance and revenue
    ''' rows. sw is passed ByRef but only written to.
    ''' </summary>
    Public Sub RetriveUserInputs(ByRef sw As System.IO.StreamWriter)
        Dim Results As New System.Text.StringBuilder
        Dim Segment As Integer = 0
        Dim moveDefinition As CaldaVia.MoveCost
        ' Accumulates the total distance for the DIS row.
        Dim rate As Double = 0

        Results.Append(QUOTE & "RR" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "Railroad" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "[User]" & QUOTE & DELIMITER)
        ' Carrier is indexed by the 0-based segment number, one carrier per column.
        For Segment = 0 To NumSegments - 1
            Results.Append(QUOTE & pUserChoice.Carrier(Segment).ToString & QUOTE & DELIMITER)
        Next
        Results.Append(QUOTE & "" & QUOTE & DELIMITER)
        sw.WriteLine(Results.ToString())

        Results = New Text.StringBuilder
        Results.Append(QUOTE & "SG" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "Segment Type" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "[User]" & QUOTE & DELIMITER)
        For Segment = 0 To NumSegments - 1
            ' GetSegment returns Nothing for an index at or past the URCS count, so reading
            ' ShipmentType needs NumSegments no larger than that count.
            moveDefinition = GetSegment(Segment)
            ' Codes 1, 2, 3, 4, 6 and 7 each map to a two-letter label; 5 and any other code print
            ' "??", so the segment column is still filled.
            Select Case moveDefinition.ShipmentType
                Case 1
                    Results.Append(QUOTE & "OT" & QUOTE & DELIMITER)
                Case 2
                    Results.Append(QUOTE & "OD" & QUOTE & DELIMITER)
                Case 3
                    Results.Append(QUOTE & "RT" & QUOTE & DELIMITER)
                Case 4
                    Results.Append(QUOTE & "RD" & QUOTE & DELIMITER)
                Case 6
                    Results.Append(QUOTE & "IA" & QUOTE & DELIMITER)
                Case 7
                    Results.Append(QUOTE & "IR" & QUOTE & DELIMITER)
                Case Else
                    Results.Append(QUOTE & "??" & QUOTE & DELIMITER)
            End Select
        Next
        Results.Append(QUOTE & "" & QUOTE & DELIMITER)
        sw.WriteLine(Results.ToString())

        Results = New Text.StringBuilder
        Results.Append(QUOTE & "DIS" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "Distance" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "[User]" & QUOTE & DELIMITER)
        For Segment = 0 To NumSegments - 1
            Results.Append(QUOTE & pUserChoice.Distance(Segment).ToString & QUOTE & DELIMITER)
            ' The total cell sums the segment distances; for distances 120 and 80 the row ends
            ' with "120","80","200".
            rate += pUserChoice.Distance(Segment)
        Next
        ' rate is a Double joined to text, so it prints in the current culture's default number
        ' format, not in the fixed-decimal formats used by ProcessTotals.
        Results.Append(QUOTE & rate & QUOTE & DELIMITER)
        sw.WriteLine(Results.ToString())

        Results = New Text.StringBuilder
        rate = 0
        Results.Append(QUOTE & "FC" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "Freight Car Type" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "[User]" & QUOTE & DELIMITER)
        For Segment = 0 To NumSegments - 1
            ' FtCar is one value for the whole move, so every segment column repeats the same car
            ' type; an FtCar of 3 reads Ftcar(2).
            Results.Append(QUOTE & Ftcar(pUserChoice.FtCar - 1).ToString & QUOTE & DELIMITER)
        Next
        Results.Append(QUOTE & "" & QUOTE & DELIMITER)
        sw.WriteLine(Results.ToString())

        Results = New Text.StringBuilder
        Results.Append(QUOTE & "NC" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "Number of Cars" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "[User]" & QUOTE & DELIMITER)
        For Segment = 0 To NumSegments - 1
            ' Number of cars, and weight below, are move-level values repeated in each segment
            ' column.
            Results.Append(QUOTE & pUserChoice.NumCars.ToString & QUOTE & DELIMITER)
        Next
        Results.Append(QUOTE & "" & QUOTE & DELIMITER)
        sw.WriteLine(Results.ToString())

        Results = New Text.StringBuilder
        Results.Append(QUOTE & "OWN" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "Car Ownership" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "[User]" & QUOTE & DELIMITER)
        For Segment = 0 To NumSegments - 1
            ' Ownership 1 and 2 each add one cell; any other value adds no cell for that segment,
            ' which leaves the row shorter than the header.
            If pUserChoice.Ownership = 1 Then
                Results.Append(QUOTE & "Railroad" & QUOTE & DELIMITER)
            End If
            If pUserChoice.Ownership = 2 Then
                Results.Append(QUOTE & "Private" & QUOTE & DELIMITER)
            End If
        Next
        Results.Append(QUOTE & "" & QUOTE & DELIMITER)
        sw.WriteLine(Results.ToString())

        Results = New Text.StringBuilder
        Results.Append(QUOTE & "COM" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "Commodity" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "[User]" & QUOTE & DELIMITER)
        For Segment = 0 To NumSegments - 1
            ' CommIdx 1 prints Comm(0); the same commodity repeats for each segment.
            Results.Append(QUOTE & Comm(pUserChoice.CommIdx - 1).ToString & QUOTE & DELIMITER)
        Next
        Results.Append(QUOTE & "" & QUOTE & DELIMITER)
        sw.WriteLine(Results.ToString())

        Results = New Text.StringBuilder
        Results.Append(QUOTE & "WT" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "Weight per Car (tons)" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "[User]" & QUOTE & DELIMITER)
        For Segment = 0 To NumSegments - 1
            Results.Append(QUOTE & pUserChoice.Weight.ToString & QUOTE & DELIMITER)
        Next
        Results.Append(QUOTE & "" & QUOTE & DELIMITER)
        sw.WriteLine(Results.ToString())

        Results = New Text.StringBuilder
        Results.Append(QUOTE & "SZ" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "Shipment Size" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "[User]" & QUOTE & DELIMITER)
        For Segment = 0 To NumSegments - 1
            moveDefinition = GetSegment(Segment)
            ' Movement type is read per segment from its URCS entry; types 1 to 3 add one cell,
            ' and any other value leaves that segment without a cell.
            If moveDefinition.TypeOfMovement = 1 Then
                Results.Append(QUOTE & "Single Car Move" & QUOTE & DELIMITER)
            End If
            If moveDefinition.TypeOfMovement = 2 Then
                Results.Append(QUOTE & "Multiple Car Move" & QUOTE & DELIMITER)
            End If
            If moveDefinition.TypeOfMovement = 3 Then
                Results.Append(QUOTE & "Unit Train Move" & QUOTE & DELIMITER)
            End If
        Next
        Results.Append(QUOTE & "" & QUOTE & DELIMITER)
        sw.WriteLine(Results.ToString())

        Results = New Text.StringBuilder
        Results.Append(QUOTE & "REV" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "Freight Revenue" & QUOTE & DELIMITER)
        Results.Append(QUOTE & "[User]" & QUOTE & DELIMITER)
        For Segment = 0 To NumSegments - 1
            Results.Append(QUOTE & "" & QUOTE & DELIMITER)
        Next
        Results.Append(QUOTE & pUserChoice.Rate & QUOTE & DELIMITER)
        sw.WriteLine(Results.ToString())
        Results = New Text.StringBuilder

    End Sub

    ''' <summary>
    ''' Writes the train mileage section: a five-field HDR row (code, section title, "Header" and
    ''' two dash fillers) followed by one row per stored header row. The list holds the header rows
    ''' from the start of the work table up to and including tblLine 111. The section methods below
    ''' follow the same pattern and differ only in title and list.
    ''' </summary>
    Public Sub ProcessTrainMileage(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Train Mileage" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In trainMileage
            ' The structure is unboxed into a copy here, so sourceExtracter's edits touch only
            ' this copy; the stored row keeps its raw Description, and a second call produces the
            ' same output.
            Dim work As worktable1 = dRow
            ' Fills in the (#n) placeholders from the move definition and splits the text into the
            ' DESCRIPTION and SOURCE cells.
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ' Appends one cell per segment with the value at cost index I1, then a totals cell
            ' when their sum is positive; I3 is the display code that ComputeValues may raise to
            ' 3.
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' carMileCosts holds the header rows after tblLine 111 up to and including 211, collected in
    ''' the second pass of ProcessWorkTable.
    ''' </summary>
    Public Sub ProcessCarMileCosts(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Car Mile Costs (Other than Clerical)" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In carMileCosts
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' grossTonMileCosts holds the header rows after tblLine 211 up to and including 225, from pass
    ''' 3.
    ''' </summary>
    Public Sub ProcessGrossTonMileCosts(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Gross Ton Mile Costs" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In grossTonMileCosts
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' locomotiveUnitMiles holds the header rows after tblLine 225 up to and including 248, from
    ''' pass 4.
    ''' </summary>
    Public Sub ProcessLocomotiveUnitMiles(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Locomotive Unit Miles" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In locomotiveUnitMiles
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' carloadAndClericalCosts holds the header rows after tblLine 248 up to and including 268,
    ''' from pass 5.
    ''' </summary>
    Public Sub ProcessCarloadAndClericalCosts(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Carload and Clerical Costs" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In carloadAndClericalCosts
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' trainMileCrewWageExpense holds the header rows after tblLine 268 up to and including 284,
    ''' from pass 6.
    ''' </summary>
    Public Sub ProcessTrainMileCrewWageExpense(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Train Mile Costs - Crew Wage Expense" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In trainMileCrewWageExpense
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' trainMileOtherExpenses holds the header rows after tblLine 284 up to and including 290, from
    ''' pass 7.
    ''' </summary>
    Public Sub ProcessTrainMileOtherExpenses(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Train Mile Costs - Other Expenses" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In trainMileOtherExpenses
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' industryInterchange holds the header rows after tblLine 290 up to and including 320, from
    ''' pass 8.
    ''' </summary>
    Public Sub ProcessIndustryInterchange(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Industry, Interchange and Inter & Intratrain Switching" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In industryInterchange
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub

    ''' <summary>
    ''' intraterminalInterterminalSwitching holds the header rows after tblLine 320 up to and
    ''' including 334, from pass 9.
    ''' </summary>
    Public Sub ProcessIntraterminalInterterminalSwitching(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Intraterminal and Interterminal Switching" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In intraterminalInterterminalSwitching
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' privateLineCarRentals holds the header rows after tblLine 334 up to and including 405, from
    ''' pass 10.
    ''' </summary>
    Public Sub ProcessPrivateLineCarRentals(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Private Line Car Rentals" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In privateLineCarRentals
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' railroadOwnedCarsMileageCosts holds the header rows after tblLine 405 up to and including
    ''' 431, from pass 11.
    ''' </summary>
    Public Sub ProcessRailroadOwnedCarsMileageCosts(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Railroad Owned Cars - Mileage Costs" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In railroadOwnedCarsMileageCosts
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' railroadOwnedCarsTimeCosts holds the header rows after tblLine 431 up to and including 457,
    ''' from pass 12.
    ''' </summary>
    Public Sub ProcessRailroadOwnedCarsTimeCosts(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Railroad Owned Cars - Time Costs" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In railroadOwnedCarsTimeCosts
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' railroadOwnedCarsAccessorialServices holds the header rows after tblLine 457 up to and
    ''' including 481, from pass 13.
    ''' </summary>
    Public Sub ProcessRailroadOwnedCarsAccessorialServices(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Railroad Owned Cars - Accessorial Services" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In railroadOwnedCarsAccessorialServices
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    Public Sub ProcessRailroadOwnedCarsInterterminalSwitching(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Railroad Owned Cars - Intra & Interterminal Switching" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In railroadOwnedCarsInterterminalSwitching
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' lakeTransferServices holds the header rows after 499D up to and including tblLine 507, from
    ''' pass 15.
    ''' </summary>
    Public Sub ProcessLakeTransferServices(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Lake Transfer Services" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In lakeTransferServices
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' coalTerminals holds the header rows after tblLine 507 up to and including 514, from pass 16.
    ''' </summary>
    Public Sub ProcessCoalTerminals(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Coal Terminals" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In coalTerminals
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' oreTerminals holds the header rows after tblLine 514 up to and including 521, from pass 17.
    ''' </summary>
    Public Sub ProcessOreTerminals(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Ore Terminals" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In oreTerminals
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' otherMarineTerminals holds the header rows after tblLine 521 up to and including 528, from
    ''' pass 18.
    ''' </summary>
    Public Sub ProcessOtherMarineTerminals(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Other Marine Terminals" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In otherMarineTerminals
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' motorVehicleUnits holds the header rows after tblLine 528 up to and including 531, from pass
    ''' 19.
    ''' </summary>
    Public Sub ProcessMotorVehicleUnits(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Motor Vehicle Units Loaded and Unloaded" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In motorVehicleUnits
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' refrigeratedCarProtectiveService holds the header rows after tblLine 531 up to and including
    ''' 534, from pass 20.
    ''' </summary>
    Public Sub ProcessRefrigeratedCarProtectiveService(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Refrigerated Car Protective Service" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In refrigeratedCarProtectiveService
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' lossAndDamageClaimPayments holds the header rows after tblLine 534 up to and including 537,
    ''' from pass 21.
    ''' </summary>
    Public Sub ProcessLossAndDamageClaimPayments(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Loss And Damage Claim Payments" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In lossAndDamageClaimPayments
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' TCULoadingUnloading holds the header rows after tblLine 537 up to and including 547, from
    ''' pass 22.
    ''' </summary>
    Public Sub ProcessTCULoadingUnloading(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "TCU's Loading and Unloading (Tie and Untie)" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In TCULoadingUnloading
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' TCUOwnershipAndProtectiveService holds the header rows after tblLine 547 up to and including
    ''' 566, from pass 23.
    ''' </summary>
    Public Sub ProcessTCUOwnershipAndProtectiveService(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "TCU Ownership and Protective Service" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In TCUOwnershipAndProtectiveService
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' TCUPickupAndDelivery holds the header rows after tblLine 566 up to and including 572, from
    ''' pass 24.
    ''' </summary>
    Public Sub ProcessTCUPickupAndDelivery(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "TCU Pickup and Delivery" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In TCUPickupAndDelivery
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' JurisdictionalSingleCarMovements holds the header rows after tblLine 572 up to and including
    ''' 578, from pass 25. GetCost zeroes cost index 319 when JurisdictionalCharges is False, so a
    ''' row here whose I1 is 319 prints zeros in that case.
    ''' </summary>
    Public Sub ProcessJurisdictionalSingleCarMovements(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Jurisdictional Add-On's: Single Car Movements" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In JurisdictionalSingleCarMovements
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' Holds every header row after tblLine 578 up to the 572nd data line, since pass 26 has no
    ''' closing line.
    ''' </summary>
    Public Sub ProcessJurisdictionalSingleAndMultipleCarMovements(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Jurisdictional Add-On's: Single & Multiple Car Movements" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In JurisdictionalSingleAndMultipleCarMovements
            Dim work As worktable1 = dRow
            sourceExtracter(work)
            Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & work.tblLine & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Description & QUOTE & DELIMITER)
            outputToBeWritten.Append(QUOTE & work.Source & QUOTE & DELIMITER)
            ComputeValues(outputToBeWritten, work.I1, work.I3)
            sw.WriteLine(outputToBeWritten.ToString())
        Next
    End Sub
    ''' <summary>
    ''' Writes the summary of shipment costs from the worktable2 rows. The line number is 600 plus
    ''' I1, the description is the trimmed Text, the source is "L" plus the trimmed tblLine, and the
    ''' values come from cost index I2 with display code 2.
    ''' </summary>
    Public Sub ProcessShipmentCosts(ByRef sw As System.IO.StreamWriter)
        sw.WriteLine(QUOTE & "HDR" & QUOTE & DELIMITER & QUOTE & "Summary of Shipment Costs" & QUOTE & DELIMITER & QUOTE & "Header" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE & DELIMITER & QUOTE & "-------------" & QUOTE)
        For Each dRow In otherValues
            Dim work As worktable2 = dRow
            ' I1 is an Integer; Integer.Parse receives its text form and returns the same number.
            ' I1 = 5 prints line "605", while I1 = 96 would print 696, which ProcessTotals writes
            ' with its own computed values, so that row is skipped here.
            If 600 + Integer.Parse(work.I1) <> 696 Then
                Dim outputToBeWritten As New System.Text.StringBuilder(QUOTE & CStr(600 + Integer.Parse(work.I1)) & QUOTE & DELIMITER)
                outputToBeWritten.Append(QUOTE & RTrim(LTrim(work.Text)) & QUOTE & DELIMITER)
                ' A tblLine of " 201" becomes the source "L201".
                outputToBeWritten.Append(QUOTE & "L" & RTrim(LTrim(work.tblLine.ToString)) & QUOTE & DELIMITER)
                ' With display code 2 a value is raised to code 3 when its whole part is wider
                ' than five characters.
                ComputeValues(outputToBeWritten, work.I2, 2)
                sw.WriteLine(outputToBeWritten.ToString())
            End If
        Next
    End Sub
    Public Sub ProcessTotals(ByRef sw As System.IO.StreamWriter)
        Dim shipmentWeight As Double
        Dim costResults(NUMFVALS) As Double
        Dim Segment As New Integer
        ' Index 0 of tmpD1, tmpD4 and tmpD5 collects running sums; indices 1 to NumSegments hold
        ' the segments, and the Total variables supply the printed totals.
        Dim tmpD1(TotalSegmentsAllowed) As Double
        Dim tmpD2(TotalSegmentsAllowed) As Double
        Dim tmpD3(TotalSegmentsAllowed) As Double
        Dim tmpD4(TotalSegmentsAllowed) As Double
        Dim tmpD5(TotalSegmentsAllowed) As Double
        Dim tmpD6(TotalSegmentsAllowed) As Double
        Dim tmpD7(TotalSegmentsAllowed) As Double
        Dim tmpD8(TotalSegmentsAllowed) As Double
        Dim tmpD9(TotalSegmentsAllowed) As Double

        Dim moveDefinition As CaldaVia.MoveCost

        Dim Total1 As Double = 0
        Dim Total2 As Double = 0
        Dim Total3 As Double = 0
        Dim Total4 As Double = 0
        Dim Total5 As Double = 0
        Dim Total6 As Double = 0
        Dim Total7 As Double = 0
        Dim Total8 As Double = 0
        Dim Total9 As Double = 0

        Dim result1 As Text.StringBuilder = New Text.StringBuilder
        Dim result2 As Text.StringBuilder = New Text.StringBuilder
        Dim result3 As Text.StringBuilder = New Text.StringBuilder
        Dim result4 As Text.StringBuilder = New Text.StringBuilder
        Dim result5 As Text.StringBuilder = New Text.StringBuilder
        Dim result6 As Text.StringBuilder = New Text.StringBuilder
        Dim result7 As Text.StringBuilder = New Text.StringBuilder
        Dim result8 As Text.StringBuilder = New Text.StringBuilder
        Dim result9 As Text.StringBuilder = New Text.StringBuilder

        ' The nine rows are built side by side, so each pass of the loop adds one cell to every
        ' row; the third cell is the formula label shown in the SOURCE column.
        result1.Append(QUOTE & "696" & QUOTE & DELIMITER & QUOTE & "Total Variable Cost Less Loss & Damage" & QUOTE & DELIMITER & QUOTE & "Sum of L601 to L695, plus L587" & QUOTE & DELIMITER)
        result2.Append(QUOTE & "697" & QUOTE & DELIMITER & QUOTE & "Constant Cost Markup Ratio" & QUOTE & DELIMITER & QUOTE & "E2L220C1" & QUOTE & DELIMITER)
        result3.Append(QUOTE & "698" & QUOTE & DELIMITER & QUOTE & "Fully Allocated Variable Cost Less Loss & Damage" & QUOTE & DELIMITER & QUOTE & "L696*L697" & QUOTE & DELIMITER)
        result4.Append(QUOTE & "699" & QUOTE & DELIMITER & QUOTE & "Loss & Damage Claims" & QUOTE & DELIMITER & QUOTE & "L537" & QUOTE & DELIMITER)
        result5.Append(QUOTE & "700" & QUOTE & DELIMITER & QUOTE & "Total Variable Shipment Cost" & QUOTE & DELIMITER & QUOTE & "L696+L699" & QUOTE & DELIMITER)
        result6.Append(QUOTE & "701" & QUOTE & DELIMITER & QUOTE & "Total Fully Allocated Shipment Cost" & QUOTE & DELIMITER & QUOTE & "L698+L699" & QUOTE & DELIMITER)
        result7.Append(QUOTE & "702" & QUOTE & DELIMITER & QUOTE & "Total Variable Shipment Cost Per Hundredweight" & QUOTE & DELIMITER & QUOTE & "L700/(20*NC*WT)" & QUOTE & DELIMITER)
        result8.Append(QUOTE & "703" & QUOTE & DELIMITER & QUOTE & "Total Fully Allocated Shipment Cost Per Hundredweight" & QUOTE & DELIMITER & QUOTE & "L701/(20*NC*WT)" & QUOTE & DELIMITER)
        result9.Append(QUOTE & "704" & QUOTE & DELIMITER & QUOTE & "Revenue to Variable Cost Ratio" & QUOTE & DELIMITER & QUOTE & "REV/L700" & QUOTE & DELIMITER)

        ' Segment is 1-based here because GetCost subtracts one, while GetSegment is given the
        ' 0-based index directly.
        For Segment = 1 To NumSegments
            moveDefinition = GetSegment(Segment - 1)
            Dim hold As Double() = GetCost(Segment)
            ' hold(319) is already 0 when JurisdictionalCharges is off.
            tmpD1(Segment) = hold(0) + hold(319)
            ' The weight is read once, from the first segment, and used as the divisor for every
            ' segment.
            If Segment = 1 Then
                Try
                    shipmentWeight = moveDefinition.ShipmentWeight
                Catch ex As Exception
                    shipmentWeight = GetSegment(0).ShipmentWeight
                End Try
            End If

            tmpD1(0) = tmpD1(0) + tmpD1(Segment)
            tmpD3(Segment) = hold(320)
            tmpD4(Segment) = tmpD1(Segment) * tmpD3(Segment)
            tmpD4(0) = tmpD4(0) + tmpD4(Segment)
            tmpD5(Segment) = hold(274) * pUserChoice(Segment)
            tmpD5(0) = tmpD5(0) + tmpD5(Segment)
            tmpD8(Segment) = tmpD1(Segment) + tmpD5(Segment)
            tmpD9(Segment) = tmpD4(Segment) + tmpD5(Segment)

            ' With a weight of 100 tons and 2 cars the divisor is 4000, so 1050 and 1250 become
            ' 0.2625 and 0.3125 per hundredweight. A zero weight or car count makes the Double
            ' division yield infinity or NaN rather than raise an error.
            tmpD2(Segment) = tmpD8(Segment) / (shipmentWeight * pUserChoice.NumCars * 20)
            tmpD7(Segment) = tmpD9(Segment) / (shipmentWeight * pUserChoice.NumCars * 20)

            ' N2, N5 and N4 round to 2, 5 and 4 decimals and add the current culture's group
            ' separators.
            result1.Append(QUOTE & tmpD1(Segment).ToString("N2") & QUOTE & DELIMITER)
            result2.Append(QUOTE & tmpD3(Segment).ToString("N5") & QUOTE & DELIMITER)
            result3.Append(QUOTE & tmpD4(Segment).ToString("N2") & QUOTE & DELIMITER)
            result4.Append(QUOTE & tmpD5(Segment).ToString("N2") & QUOTE & DELIMITER)
            result5.Append(QUOTE & tmpD8(Segment).ToString("N2") & QUOTE & DELIMITER)
            result6.Append(QUOTE & tmpD9(Segment).ToString("N2") & QUOTE & DELIMITER)
            result7.Append(QUOTE & tmpD2(Segment).ToString("N4") & QUOTE & DELIMITER)
            result8.Append(QUOTE & tmpD7(Segment).ToString("N4") & QUOTE & DELIMITER)
            result9.Append(QUOTE & "" & QUOTE & DELIMITER)

            Total1 += tmpD1(Segment)
            Total2 += tmpD3(Segment)
            Total3 += tmpD4(Segment)
            Total4 += tmpD5(Segment)
            Total5 += tmpD8(Segment)
            Total6 += tmpD9(Segment)
            Total7 += tmpD2(Segment)
            Total8 += tmpD7(Segment)
            Total9 += tmpD6(Segment)

        Next
        ' The ratio is revenue over total variable cost, times 100, and is set only when the first
        ' segment's fully allocated cost is positive. A Rate of 2100 and a Total5 of 1050 give
        ' 200.00; if the check fails, the cell prints 0.00.
        If tmpD9(1) > 0 Then
            Total9 = pUserChoice.Rate / Total5 * 100
        End If
        result1.Append(QUOTE & Total1.ToString("N2") & QUOTE & DELIMITER)
        result2.Append(QUOTE & Total2.ToString("N5") & QUOTE & DELIMITER)
        result3.Append(QUOTE & Total3.ToString("N2") & QUOTE & DELIMITER)
        result4.Append(QUOTE & Total4.ToString("N2") & QUOTE & DELIMITER)
        result5.Append(QUOTE & Total5.ToString("N2") & QUOTE & DELIMITER)
        result6.Append(QUOTE & Total6.ToString("N2") & QUOTE & DELIMITER)
        result7.Append(QUOTE & Total7.ToString("N4") & QUOTE & DELIMITER)
        result8.Append(QUOTE & Total8.ToString("N4") & QUOTE & DELIMITER)
        result9.Append(QUOTE & Total9.ToString("N2") & QUOTE & DELIMITER)

        ' Rows are written in line order, 696 to 704, once all segments are processed.
        sw.WriteLine(result1.ToString())
        sw.WriteLine(result2.ToString())
        sw.WriteLine(result3.ToString())
        sw.WriteLine(result4.ToString())
        sw.WriteLine(result5.ToString())
        sw.WriteLine(result6.ToString())
        sw.WriteLine(result7.ToString())
        sw.WriteLine(result8.ToString())
        sw.WriteLine(result9.ToString())
    End Sub
    ''' <summary>
    ''' Appends to s one cell per segment holding that segment's value at cost index idx, then a
    ''' totals cell with their sum when the sum is positive. The first loop only sums and settles
    ''' the display code; the second appends. Values 12.5 and 7.5 give cells "12.5","7.5","20". A
    ''' zero or negative sum leaves the TOTALS cell out, so that row ends one cell short.
    ''' </summary>
    Private Sub ComputeValues(ByRef s As System.Text.StringBuilder, ByVal idx As Integer, ByVal I3 As Integer)
        Dim costResults(NUMFVALS) As Double
        Dim Segment As New Integer
        Dim moveDefinition As CaldaVia.MoveCost
        Dim tmpD5 As New Double
        Dim tmpD As Double = 0
        Dim tmpD7Count As Integer = 0

        For Segment = 1 To NumSegments
            moveDefinition = GetSegment(Segment)
            costResults = GetCost(Segment)
            tmpD5 = costResults(idx)
            If idx = 274 Then
                tmpD5 = costResults(idx) * pUserChoice(Segment)
            End If
            tmpD = tmpD + tmpD5
            ' The width is the character count of the value rounded to a whole number. 1234567.8
            ' rounds to "1234568", 7 characters, so code 1 becomes 3; code 2 becomes 3 above 5
            ' characters.
            tmpD7Count = SizeofWholeNumber(tmpD5)
            If tmpD7Count > 6 And Integer.Parse(I3) = 1 Then
                ' I3 is an Integer, so the string "3" is converted on assignment, and
                ' Integer.Parse reads it back through its text form.
                I3 = "3"
            End If
            If tmpD7Count > 5 And Integer.Parse(I3) = 2 Then
                I3 = "3"
            End If
        Next
        For Segment = 1 To NumSegments
            costResults = GetCost(Segment)
            tmpD5 = costResults(idx)
            If idx = 274 Then
                tmpD5 = costResults(idx) * pUserChoice(Segment)
            End If
            ' Codes 1, 2 and 3 each append the default ToString text, so the chosen code does not
            ' change the output; a code outside 1 to 3 appends nothing, leaving that segment's
            ' cell out.
            If Integer.Parse(I3) = 1 Then
                s.Append(QUOTE & tmpD5.ToString & QUOTE & DELIMITER)
            End If
            If Integer.Parse(I3) = 2 Then
                s.Append(QUOTE & tmpD5.ToString & QUOTE & DELIMITER)
            End If
            If Integer.Parse(I3) = 3 Then
                s.Append(QUOTE & tmpD5.ToString & QUOTE & DELIMITER)
            End If
        Next

        If tmpD > 0 Then
            If Integer.Parse(I3) = 1 Then
                s.Append(QUOTE & tmpD.ToString & QUOTE & DELIMITER)
            End If
            If Integer.Parse(I3) = 2 Then
                s.Append(QUOTE & tmpD.ToString & QUOTE & DELIMITER)
            End If
            If Integer.Parse(I3) = 3 Then
                s.Append(QUOTE & tmpD.ToString & QUOTE & DELIMITER)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the cost array for a 1-based segment number by reading dFvals at the 0-based
    ''' position. The bound is the URCS count, not dFvals' own count; outside it, a new zero-filled
    ''' array of NUMFVALS + 1 entries is returned. When JurisdictionalCharges is False, index 319 is
    ''' set to zero in the returned array; for a stored array that is the one held in dFvals, so the
    ''' zero remains for later calls.
    ''' </summary>
    Private Function GetCost(ByVal Index As Integer) As Double()
        Dim costResults(NUMFVALS) As Double
        Index -= 1
        If Index >= 0 And Index < pUserChoice.URCS.Count Then
            costResults = dFvals(Index)
        End If
        If pUserChoice.JurisdictionalCharges = False Then
            costResults(319) = 0.0
        End If
        Return costResults
    End Function

    ''' <summary>
    ''' Returns the URCS entry for a 0-based index, or Nothing when the index is negative or at or
    ''' past the URCS count; callers that read members of the result need the index in range.
    ''' </summary>
    Private Function GetSegment(ByVal Index As Integer) As CaldaVia.MoveCost
        Dim moveDefinition As CaldaVia.MoveCost

        If Index >= 0 And Index < pUserChoice.URCS.Count Then
            moveDefinition = pUserChoice.URCS(Index)
        Else
            moveDefinition = Nothing
        End If

        Return moveDefinition
    End Function
    ''' <summary>
    ''' Counts the characters of the number rounded with "F0", a minus sign included: -12345.6 gives
    ''' "-12346", so 6.
    ''' </summary>
    Private Function SizeofWholeNumber(ByVal Number As Double) As Integer
        Dim tmpS As String = Number.ToString("F0")
        Return tmpS.Length
    End Function

    ''' <summary>
    ''' Fills placeholders in a description from the move definition: (#1) becomes 100 plus FtCar,
    ''' (#4) 200 plus FtCar and (#5) 300 plus CommIdx, so FtCar 3 and CommIdx 12 give 103, 203 and
    ''' 312. Each check uses IndexOf &gt; 0, so a placeholder at the very start of the text is left
    ''' as it is; Replace then changes every occurrence.
    ''' </summary>
    Private Function wildcardScruber(ByVal orig As String) As String
        Dim scrubed As String = ""
        Dim Val As String = ""
        scrubed = orig
        If scrubed.IndexOf("(#1)") > 0 Then
            Dim i As Integer = 100 + pUserChoice.FtCar
            Val = i.ToString
            scrubed = scrubed.Replace("(#1)", Val)
        End If
        ' (#2) depends on the word that follows in the text: with "factor" it becomes 6 for more
        ' than one carrier and 5 otherwise; with "ratio" it becomes 2 for ownership 1 and 3 for
        ' ownership 2. A text with neither word keeps (#2).
        If scrubed.IndexOf("(#2)") > 0 Then
            If scrubed.IndexOf("factor") > 0 Then
                If pUserChoice.Carrier.Count > 1 Then
                    Val = "6"
                Else
                    Val = "5"
                End If
                scrubed = scrubed.Replace("(#2)", Val)
            ElseIf scrubed.IndexOf("ratio") > 0 Then
                If pUserChoice.Ownership = 1 Then
                    Val = "2"
                ElseIf pUserChoice.Ownership = 2 Then
                    Val = "3"
                End If
                scrubed = scrubed.Replace("(#2)", Val)
            End If
        End If
        If scrubed.IndexOf("(#4)") > 0 Then
            Dim i As Integer = 200 + pUserChoice.FtCar
            Val = i.ToString
            scrubed = scrubed.Replace("(#4)", Val)
        End If
        If scrubed.IndexOf("(#5)") > 0 Then
            Dim i As Integer = 300 + pUserChoice.CommIdx
            Val = i.ToString
            scrubed = scrubed.Replace("(#5)", Val)
        End If
        Return scrubed
    End Function

    ''' <summary>
    ''' Turns the raw Description into a description and a source. Runs of spaces and the start of
    ''' each formula reference become bars, phrase-specific rules then add or remove bars and
    ''' semicolons, and the text is finally split at the bars. orig is ByRef, so the caller's copy
    ''' receives both fields.
    ''' </summary>
    Private Sub sourceExtracter(ByRef orig As worktable1)
        orig.Description = wildcardScruber(orig.Description)
        ' Longest runs are replaced first; replacing two spaces first would turn a run of four
        ' into "||" and split there twice. A run of twelve becomes one bar, and a run of thirteen
        ' becomes a bar and a space.
        orig.Description = orig.Description.Replace("            ", "|")
        orig.Description = orig.Description.Replace("           ", "|")
        orig.Description = orig.Description.Replace("          ", "|")
        orig.Description = orig.Description.Replace("         ", "|")
        orig.Description = orig.Description.Replace("        ", "|")
        orig.Description = orig.Description.Replace("       ", "|")
        orig.Description = orig.Description.Replace("      ", "|")
        orig.Description = orig.Description.Replace("     ", "|")
        orig.Description = orig.Description.Replace("    ", "|")
        orig.Description = orig.Description.Replace("   ", "|")
        orig.Description = orig.Description.Replace("  ", "|")
        ' Splits after known phrases so that the formula reference following them goes into
        ' Source.
        orig.Description = orig.Description.Replace("empty return L", "empty return|L")
        orig.Description = orig.Description.Replace("circuity E2L201C1", "circuity|E2L201C1")
        orig.Description = orig.Description.Replace("circuity L101", "circuity|L101")
        orig.Description = orig.Description.Replace("car E2L100C100", "car|E2L100C100")
        ' A formula reference starting with L1 to L5, E1 or E2 after a space starts the source
        ' part, so "Train miles L101*L102" becomes "Train miles|L101*L102"; L102 has no space
        ' before it and is not split.
        orig.Description = orig.Description.Replace(" L1", "|L1")
        orig.Description = orig.Description.Replace(" L2", "|L2")
        orig.Description = orig.Description.Replace(" L3", "|L3")
        orig.Description = orig.Description.Replace(" L4", "|L4")
        ' A reference after a hyphen splits the same way, and the hyphen is dropped.
        orig.Description = orig.Description.Replace("-L2", "|L2")
        orig.Description = orig.Description.Replace(" L5", "|L5")
        orig.Description = orig.Description.Replace(" E1", "|E1")
        orig.Description = orig.Description.Replace(" E2", "|E2")
        orig.Description = orig.Description.Replace(" (E2", "|(E2")
        orig.Description = orig.Description.Replace(" (L3", "|(L3")
        orig.Description = orig.Description.Replace(" (%", "|(%")
        orig.Description = orig.Description.Replace(" (1.0", "|(1.0")
        orig.Description = orig.Description.Replace("(user)", "|User")
        orig.Description = orig.Description.Replace(" (tons) [User]", " (tons)|[User]")
        orig.Description = orig.Description.Replace("(tofc", "|(tofc")
        orig.Description = orig.Description.Replace(" other then tofc -", "|other then tofc -")
        orig.Description = orig.Description.Replace(" other -", "|other -")
        orig.Description = orig.Description.Replace(" see footnote <5>", "|see footnote <5>")
        orig.Description = orig.Description.Replace("events if", "events|if")
        orig.Description = orig.Description.Replace("VC-CM-rental if", "VC-CM-rental|if")
        orig.Description = orig.Description.Replace("return tofc:L204*L111", "return|tofc:L204*L111")
        orig.Description = orig.Description.Replace("mileage tofc:L111*L212*L204", "mileage|tofc:L111*L212*L204")
        orig.Description = orig.Description.Replace("TCU refrigerated", "TCU|refrigerated")
        orig.Description = orig.Description.Replace("contents tofc:(L204*L212*L105)", "contents|tofc:(L204*L212*L105)")
        ' Removes the bar the "(tofc" rule put before "(tofc)" when it directly precedes L204, so
        ' that condition stays with the source reference instead of in the description.
        orig.Description = orig.Description.Replace("|(tofc)|L204", "(tofc)|L204")
        orig.Description = orig.Description.Replace("interchanged tofc:L105*L307*L204", "interchanged|tofc:L105*L307*L204")
        ' Rejoins text the generic " L4" rule split, so "only if L407 used" stays whole; the bar
        ' rules cannot tell a reference inside a condition from the start of a source.
        orig.Description = orig.Description.Replace("only if|L407 used", "only if L407 used")
        ' The remaining " see footnote" and " other" phrases get a semicolon; the forms already
        ' turned into "|see footnote <5>" and "|other ..." above have no leading space left and
        ' are not changed again.
        orig.Description = orig.Description.Replace(" see footnote", "; see footnote")
        orig.Description = orig.Description.Replace(" other", "; other")
        ' Restores one long conditional formula, replacing the bars the earlier rules inserted
        ' with semicolons and spaces.
        orig.Description = orig.Description.Replace("(0.0) if OD or RT: one|(1.0) if RD: two (2.0) if OR:|L111/L306", "(0.0); if OD or RT: one| (1.0); if RD: two (2.0); if OR:| L111/L306")
        orig.Description = orig.Description.Replace("L404 else:L401", "L404; else:L401")
        orig.Description = orig.Description.Replace("L408|L409", "L408; L409")
        orig.Description = orig.Description.Replace("L433|L434", "L433; L434")
        orig.Description = orig.Description.Replace("tons[User]", "tons|[User]")
        orig.Description = orig.Description.Replace("if|L402=0", "if| L402=0")
        orig.Description = orig.Description.Replace("only if|L432", "only if| L432")
        orig.Description = orig.Description.Replace("*L105)+ (L203*", "*L105)+(L203*")
        ' In these three-way formulas the split before the first reference is kept, and the "if
        ' IA" and "if IR" alternatives are set off with semicolons.
        orig.Description = orig.Description.Replace("|L425*L464 if IA:L484*L464 if IR:L485*L464", "|L425*L464; if IA:L484*L464; if IR:L485*L464")
        orig.Description = orig.Description.Replace("|L425*L466 if IA:L484*L466 if IR:L485*L466", "|L425*L466; if IA:L484*L466; if IR:L485*L466")
        orig.Description = orig.Description.Replace("|L425*L468 if IA:L484*L468 if IR:L485*L468", "|L425*L468; if IA:L484*L468; if IR:L485*L468")
        orig.Description = orig.Description.Replace("|L451*L476 if IA:L496*L476 if IR:L497*L476", "|L451*L476; if IA:L496*L476; if IR:L497*L476")
        orig.Description = orig.Description.Replace("|L451*L478 if IA:L496*L478 if IR:L497*L478", "|L451*L478; if IA:L496*L478; if IR:L497*L478")
        orig.Description = orig.Description.Replace("|L451*L480 if IA:L496*L480 if IR:L497*L480", "|L451*L480; if IA:L496*L480; if IR:L497*L480")
        orig.Description = orig.Description.Replace("add-on (L582/1000)", "add-on|(L582/1000)")
        orig.Description = orig.Description.Replace(" Private", "; Private")

        ' IndexOf > 0 ignores a bar at position 0; without a bar after the start, Description
        ' stays whole and Source keeps its loaded value.
        If orig.Description.IndexOf("|") > 0 Then
            Dim tempList() As String = orig.Description.Split("|")
            orig.Description = tempList(0).ToString
            orig.Source = tempList(1).ToString
            ' Pieces after the first bar are joined with no separator, so "Cost|L101|L102" gives
            ' the description "Cost" and the source "L101L102".
            For i As Integer = 2 To (tempList.Length - 1)
                orig.Source = (orig.Source + tempList(i).ToString)
            Next
        End If

    End Sub

    Private Sub ProcessWorkTable()
        'Created to read the workTable text file input on file and load it into the userType array for clsCSVOutput.vb

        Dim lineCount As Integer

        Dim piGetWorkTableFolder As String = Application.StartupPath & "\"

        Dim piGetWorkTableControlName As String = piGetWorkTableFolder + "Worktable.con"

        Dim headCounter As New Integer    'int for counting tblLines in WorkTable
        Dim endOfCSVOutputJob As New Integer
        Dim headFound As Boolean
        Dim sectionHeadFound As Boolean
        Dim smallerTotalLength As Integer
        ' The reader is opened before the Try, so a missing or unreadable file throws out to the
        ' constructor's caller instead of reaching the message box below.
        Dim inputTextFile As New System.IO.StreamReader(piGetWorkTableControlName)
        Dim textFromControl As String
        endOfCSVOutputJob = 0
        Dim pass As New Integer
        ' pass numbers the current section, 1 to 26. It selects the list that receives header rows
        ' and, through sectionHeadFound, the list that receives continuation text.
        pass = 1 'pass = which column we want to add to.
        ' Set by an empty continuation line and cleared only by the next header row, so every
        ' continuation line between a blank line and the next header is dropped.
        Dim blankLine = False
        'Read WorkTable file until end is reached
        Try
            ' The first line is read and discarded before the loop; on an empty file Peek returns
            ' -1 at once and nothing is loaded.
            textFromControl = (inputTextFile.ReadLine())
            ' Peek returns -1 once the reader reaches the end of the stream, so the loop reads
            ' each remaining line once.
            While Not inputTextFile.Peek = -1
                textFromControl = (inputTextFile.ReadLine())

                lineCount = lineCount + 1
                smallerTotalLength = textFromControl.Length()
                ' lineCount is at least 1 here because it is incremented just before, so only the
                ' 572 limit decides which layout is used.
                If lineCount > 0 And lineCount <= mNUMConLINES Then
                    'Take the controlFiles i1, i2 ... etc and add then into the user type array
                    headCounter = headCounter + 1
                    headFound = False
                    Dim tmpWork As New worktable1
                    ' Worked example: "123010203 0101 Some text" gives I1 123, I2 1, I3 2, I4 3,
                    ' tblLine "0101" and Description "Some text". A line shorter than 9
                    ' characters, or non-digits in these columns, throws and ends loading through
                    ' the Catch.
                    tmpWork.I1 = CInt(textFromControl.Substring(0, 3))
                    tmpWork.I2 = CInt(textFromControl.Substring(3, 2))
                    tmpWork.I3 = CInt(textFromControl.Substring(5, 2))
                    tmpWork.I4 = CInt(textFromControl.Substring(7, 2))
                    ' A line longer than 9 characters needs at least 14 for the four-character
                    ' tblLine; tblLine may contain spaces, which Integer.Parse accepts around the
                    ' digits.
                    If smallerTotalLength > 9 Then

                        tmpWork.tblLine = (textFromControl.Substring(10, 4))

                        Try
                            ' A header row is one whose tblLine parses to a positive number, such
                            ' as "0101" or " 101"; "0000" is not one, and a blank or lettered
                            ' field throws into the Catch, where only 499A to 499D count as
                            ' headers.
                            If (Integer.Parse(tmpWork.tblLine)) > 0 Then
                                headFound = True
                            End If
                        Catch ex As Exception
                            If (tmpWork.tblLine) = "499A" Or (tmpWork.tblLine) = "499B" Or (tmpWork.tblLine) = "499C" Or (tmpWork.tblLine) = "499D" Then
                                headFound = True
                            End If
                        End Try

                    Else
                        tmpWork.tblLine = ""
                    End If
                    'read rest of text string after "\" and add it into array
                    If smallerTotalLength > 15 Then

                        ' The description starts at column 15, skipping the separator after
                        ' tblLine, and is trimmed at both ends so continuation text joins with a
                        ' single space.
                        Dim tmpS As New String(RTrim(LTrim(textFromControl.Substring(15, smallerTotalLength - 15))))

                        tmpWork.Description = tmpS

                    Else
                        'filler to be written
                        tmpWork.Description = ""
                    End If

                    ' A header row goes to the list for the current pass. When its tblLine is the
                    ' last line of that section, pass moves on and sectionHeadFound is cleared
                    ' until the next header lands in the new list.
                    If headFound = True Then
                        blankLine = False
                        Select Case pass
                            Case 1
                                trainMileage.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 111 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If

                            Case 2
                                carMileCosts.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 211 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 3
                                grossTonMileCosts.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 225 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 4
                                locomotiveUnitMiles.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 248 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 5
                                carloadAndClericalCosts.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 268 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 6
                                trainMileCrewWageExpense.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 284 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 7
                                trainMileOtherExpenses.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 290 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 8
                                industryInterchange.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 320 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 9
                                intraterminalInterterminalSwitching.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 334 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 10
                                privateLineCarRentals.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 405 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 11
                                railroadOwnedCarsMileageCosts.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 431 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 12
                                railroadOwnedCarsTimeCosts.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 457 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 13
                                railroadOwnedCarsAccessorialServices.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 481 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 14
                                railroadOwnedCarsInterterminalSwitching.Add(tmpWork)
                                sectionHeadFound = True
                                If tmpWork.tblLine = "499D" Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 15
                                lakeTransferServices.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 507 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 16
                                coalTerminals.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 514 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 17
                                oreTerminals.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 521 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 18
                                otherMarineTerminals.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 528 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 19
                                motorVehicleUnits.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 531 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 20
                                refrigeratedCarProtectiveService.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 534 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 21
                                lossAndDamageClaimPayments.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 537 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 22
                                TCULoadingUnloading.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 547 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 23
                                TCUOwnershipAndProtectiveService.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 566 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 24
                                TCUPickupAndDelivery.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 572 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 25
                                JurisdictionalSingleCarMovements.Add(tmpWork)
                                sectionHeadFound = True
                                If Integer.Parse(tmpWork.tblLine) = 578 Then
                                    pass += 1
                                    sectionHeadFound = False
                                End If
                            Case 26
                                ' The last section has no end check, so pass stays 26 and all
                                ' later header rows among the first 572 lines go here.
                                JurisdictionalSingleAndMultipleCarMovements.Add(tmpWork)
                                sectionHeadFound = True

                        End Select
                    Else
                        ' Any line that is not a header row is continuation text for the most
                        ' recent header row.
                        If tmpWork.Description = "" Then
                            blankLine = True
                        End If
                        ' While sectionHeadFound is False, the current section's list is still
                        ' empty, so the text goes to the last row of the previous section's list,
                        ' which is the row that just closed that section.
                        If blankLine = False Then
                            Select Case pass
                                Case 1
                                    ' Text before the first header row is dropped, because pass 1
                                    ' has no earlier list to fall back to.
                                    If sectionHeadFound = True Then
                                        ' The ArrayList holds boxed structures, so a row cannot be
                                        ' edited in place. The last row is copied, its Description
                                        ' is extended with a space and the new text, and the old
                                        ' entry is replaced by RemoveAt and Add, which keeps it
                                        ' last.
                                        Dim tempWork As worktable1 = (trainMileage((trainMileage.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        trainMileage.RemoveAt(trainMileage.Count - 1)
                                        trainMileage.Add(work)

                                    End If
                                Case 2
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (carMileCosts((carMileCosts.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        carMileCosts.RemoveAt(carMileCosts.Count - 1)
                                        carMileCosts.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (trainMileage((trainMileage.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        trainMileage.RemoveAt(trainMileage.Count - 1)
                                        trainMileage.Add(work)

                                    End If

                                Case 3
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (grossTonMileCosts((grossTonMileCosts.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        grossTonMileCosts.RemoveAt(grossTonMileCosts.Count - 1)
                                        grossTonMileCosts.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (carMileCosts((carMileCosts.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        carMileCosts.RemoveAt(carMileCosts.Count - 1)
                                        carMileCosts.Add(work)

                                    End If

                                Case 4
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (locomotiveUnitMiles((locomotiveUnitMiles.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        locomotiveUnitMiles.RemoveAt(locomotiveUnitMiles.Count - 1)
                                        locomotiveUnitMiles.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (grossTonMileCosts((grossTonMileCosts.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        grossTonMileCosts.RemoveAt(grossTonMileCosts.Count - 1)
                                        grossTonMileCosts.Add(work)

                                    End If

                                Case 5
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (carloadAndClericalCosts((carloadAndClericalCosts.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        carloadAndClericalCosts.RemoveAt(carloadAndClericalCosts.Count - 1)
                                        carloadAndClericalCosts.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (locomotiveUnitMiles((locomotiveUnitMiles.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        locomotiveUnitMiles.RemoveAt(locomotiveUnitMiles.Count - 1)
                                        locomotiveUnitMiles.Add(work)

                                    End If
                                Case 6
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (trainMileCrewWageExpense((trainMileCrewWageExpense.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        trainMileCrewWageExpense.RemoveAt(trainMileCrewWageExpense.Count - 1)
                                        trainMileCrewWageExpense.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (carloadAndClericalCosts((carloadAndClericalCosts.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        carloadAndClericalCosts.RemoveAt(carloadAndClericalCosts.Count - 1)
                                        carloadAndClericalCosts.Add(work)

                                    End If
                                Case 7
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (trainMileOtherExpenses((trainMileOtherExpenses.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        trainMileOtherExpenses.RemoveAt(trainMileOtherExpenses.Count - 1)
                                        trainMileOtherExpenses.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (trainMileCrewWageExpense((trainMileCrewWageExpense.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        trainMileCrewWageExpense.RemoveAt(trainMileCrewWageExpense.Count - 1)
                                        trainMileCrewWageExpense.Add(work)

                                    End If
                                Case 8
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (industryInterchange((industryInterchange.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        industryInterchange.RemoveAt(industryInterchange.Count - 1)
                                        industryInterchange.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (trainMileOtherExpenses((trainMileOtherExpenses.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        trainMileOtherExpenses.RemoveAt(trainMileOtherExpenses.Count - 1)
                                        trainMileOtherExpenses.Add(work)

                                    End If
                                Case 9
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (intraterminalInterterminalSwitching((intraterminalInterterminalSwitching.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        intraterminalInterterminalSwitching.RemoveAt(intraterminalInterterminalSwitching.Count - 1)
                                        intraterminalInterterminalSwitching.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (industryInterchange((industryInterchange.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        industryInterchange.RemoveAt(industryInterchange.Count - 1)
                                        industryInterchange.Add(work)

                                    End If
                                Case 10
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (privateLineCarRentals((privateLineCarRentals.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        privateLineCarRentals.RemoveAt(privateLineCarRentals.Count - 1)
                                        privateLineCarRentals.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (intraterminalInterterminalSwitching((intraterminalInterterminalSwitching.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        intraterminalInterterminalSwitching.RemoveAt(intraterminalInterterminalSwitching.Count - 1)
                                        intraterminalInterterminalSwitching.Add(work)

                                    End If
                                Case 11
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (railroadOwnedCarsMileageCosts((railroadOwnedCarsMileageCosts.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        railroadOwnedCarsMileageCosts.RemoveAt(railroadOwnedCarsMileageCosts.Count - 1)
                                        railroadOwnedCarsMileageCosts.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (privateLineCarRentals((privateLineCarRentals.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        privateLineCarRentals.RemoveAt(privateLineCarRentals.Count - 1)
                                        privateLineCarRentals.Add(work)

                                    End If
                                Case 12
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (railroadOwnedCarsTimeCosts((railroadOwnedCarsTimeCosts.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        railroadOwnedCarsTimeCosts.RemoveAt(railroadOwnedCarsTimeCosts.Count - 1)
                                        railroadOwnedCarsTimeCosts.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (railroadOwnedCarsMileageCosts((railroadOwnedCarsMileageCosts.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        railroadOwnedCarsMileageCosts.RemoveAt(railroadOwnedCarsMileageCosts.Count - 1)
                                        railroadOwnedCarsMileageCosts.Add(work)

                                    End If
                                Case 13
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (railroadOwnedCarsAccessorialServices((railroadOwnedCarsAccessorialServices.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        railroadOwnedCarsAccessorialServices.RemoveAt(railroadOwnedCarsAccessorialServices.Count - 1)
                                        railroadOwnedCarsAccessorialServices.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (railroadOwnedCarsTimeCosts((railroadOwnedCarsTimeCosts.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        railroadOwnedCarsTimeCosts.RemoveAt(railroadOwnedCarsTimeCosts.Count - 1)
                                        railroadOwnedCarsTimeCosts.Add(work)

                                    End If
                                Case 14
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (railroadOwnedCarsInterterminalSwitching((railroadOwnedCarsInterterminalSwitching.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        railroadOwnedCarsInterterminalSwitching.RemoveAt(railroadOwnedCarsInterterminalSwitching.Count - 1)
                                        railroadOwnedCarsInterterminalSwitching.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (railroadOwnedCarsAccessorialServices((railroadOwnedCarsAccessorialServices.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        railroadOwnedCarsAccessorialServices.RemoveAt(railroadOwnedCarsAccessorialServices.Count - 1)
                                        railroadOwnedCarsAccessorialServices.Add(work)

                                    End If
                                Case 15
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (lakeTransferServices((lakeTransferServices.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        lakeTransferServices.RemoveAt(lakeTransferServices.Count - 1)
                                        lakeTransferServices.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (railroadOwnedCarsInterterminalSwitching((railroadOwnedCarsInterterminalSwitching.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        railroadOwnedCarsInterterminalSwitching.RemoveAt(railroadOwnedCarsInterterminalSwitching.Count - 1)
                                        railroadOwnedCarsInterterminalSwitching.Add(work)

                                    End If
                                Case 16
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (coalTerminals((coalTerminals.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        coalTerminals.RemoveAt(coalTerminals.Count - 1)
                                        coalTerminals.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (lakeTransferServices((lakeTransferServices.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        lakeTransferServices.RemoveAt(lakeTransferServices.Count - 1)
                                        lakeTransferServices.Add(work)

                                    End If
                                Case 17
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (oreTerminals((oreTerminals.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        oreTerminals.RemoveAt(oreTerminals.Count - 1)
                                        oreTerminals.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (coalTerminals((coalTerminals.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        coalTerminals.RemoveAt(coalTerminals.Count - 1)
                                        coalTerminals.Add(work)

                                    End If
                                Case 18
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (otherMarineTerminals((otherMarineTerminals.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        otherMarineTerminals.RemoveAt(otherMarineTerminals.Count - 1)
                                        otherMarineTerminals.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (oreTerminals((oreTerminals.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        oreTerminals.RemoveAt(oreTerminals.Count - 1)
                                        oreTerminals.Add(work)

                                    End If
                                Case 19
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (motorVehicleUnits((motorVehicleUnits.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        motorVehicleUnits.RemoveAt(motorVehicleUnits.Count - 1)
                                        motorVehicleUnits.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (otherMarineTerminals((otherMarineTerminals.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        otherMarineTerminals.RemoveAt(otherMarineTerminals.Count - 1)
                                        otherMarineTerminals.Add(work)

                                    End If
                                Case 20
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (refrigeratedCarProtectiveService((refrigeratedCarProtectiveService.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        refrigeratedCarProtectiveService.RemoveAt(refrigeratedCarProtectiveService.Count - 1)
                                        refrigeratedCarProtectiveService.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (motorVehicleUnits((motorVehicleUnits.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        motorVehicleUnits.RemoveAt(motorVehicleUnits.Count - 1)
                                        motorVehicleUnits.Add(work)

                                    End If
                                Case 21
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (lossAndDamageClaimPayments((lossAndDamageClaimPayments.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        lossAndDamageClaimPayments.RemoveAt(lossAndDamageClaimPayments.Count - 1)
                                        lossAndDamageClaimPayments.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (refrigeratedCarProtectiveService((refrigeratedCarProtectiveService.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        refrigeratedCarProtectiveService.RemoveAt(refrigeratedCarProtectiveService.Count - 1)
                                        refrigeratedCarProtectiveService.Add(work)

                                    End If
                                Case 22
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (TCULoadingUnloading((TCULoadingUnloading.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        TCULoadingUnloading.RemoveAt(TCULoadingUnloading.Count - 1)
                                        TCULoadingUnloading.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (lossAndDamageClaimPayments((lossAndDamageClaimPayments.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        lossAndDamageClaimPayments.RemoveAt(lossAndDamageClaimPayments.Count - 1)
                                        lossAndDamageClaimPayments.Add(work)

                                    End If
                                Case 23
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (TCUOwnershipAndProtectiveService((TCUOwnershipAndProtectiveService.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        TCUOwnershipAndProtectiveService.RemoveAt(TCUOwnershipAndProtectiveService.Count - 1)
                                        TCUOwnershipAndProtectiveService.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (TCULoadingUnloading((TCULoadingUnloading.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        TCULoadingUnloading.RemoveAt(TCULoadingUnloading.Count - 1)
                                        TCULoadingUnloading.Add(work)

                                    End If
                                Case 24
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (TCUPickupAndDelivery((TCUPickupAndDelivery.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        TCUPickupAndDelivery.RemoveAt(TCUPickupAndDelivery.Count - 1)
                                        TCUPickupAndDelivery.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (TCUOwnershipAndProtectiveService((TCUOwnershipAndProtectiveService.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        TCUOwnershipAndProtectiveService.RemoveAt(TCUOwnershipAndProtectiveService.Count - 1)
                                        TCUOwnershipAndProtectiveService.Add(work)

                                    End If
                                Case 25
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (JurisdictionalSingleCarMovements((JurisdictionalSingleCarMovements.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        JurisdictionalSingleCarMovements.RemoveAt(JurisdictionalSingleCarMovements.Count - 1)
                                        JurisdictionalSingleCarMovements.Add(work)
                                    Else
                                        Dim tempWork As worktable1 = (TCUPickupAndDelivery((TCUPickupAndDelivery.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        TCUPickupAndDelivery.RemoveAt(TCUPickupAndDelivery.Count - 1)
                                        TCUPickupAndDelivery.Add(work)

                                    End If
                                Case 26
                                    If sectionHeadFound = True Then
                                        Dim tempWork2 As worktable1 = (JurisdictionalSingleAndMultipleCarMovements((JurisdictionalSingleAndMultipleCarMovements.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork2
                                        work.Description = work.Description + " " + tmpWork.Description
                                        JurisdictionalSingleAndMultipleCarMovements.RemoveAt(JurisdictionalSingleAndMultipleCarMovements.Count - 1)
                                        JurisdictionalSingleAndMultipleCarMovements.Add(work)
                                    Else
                                        ' In pass 26 the fallback list is
                                        ' JurisdictionalSingleCarMovements, whose last row is the
                                        ' one with tblLine 578.
                                        Dim tempWork As worktable1 = (JurisdictionalSingleCarMovements((JurisdictionalSingleCarMovements.Count - 1)))
                                        Dim work As worktable1
                                        work = tempWork
                                        work.Description = work.Description + " " + tmpWork.Description
                                        JurisdictionalSingleCarMovements.RemoveAt(JurisdictionalSingleCarMovements.Count - 1)
                                        JurisdictionalSingleCarMovements.Add(work)

                                    End If

                            End Select
                        End If
                    End If
                Else
                    ' Lines after the 572nd use the summary layout.
                    endOfCSVOutputJob = endOfCSVOutputJob + 1
                    Dim a As worktable2 = New worktable2
                    ' I1 comes from columns 0-1, column 2 is skipped, Text is columns 3-42,
                    ' tblLine is 43-46, and I2 runs from 47 to the end. A line needs at least 48
                    ' characters ending in digits, or the Catch ends loading.
                    a.I1 = CInt(textFromControl.Substring(0, 2))
                    a.Text = textFromControl.Substring(3, 40)
                    a.tblLine = textFromControl.Substring(43, 4)
                    a.I2 = CInt(textFromControl.Substring(47, (smallerTotalLength - 47)))
                    otherValues.Add(a)
                End If
            End While

        Catch ex As Exception
            ' Any parse or index error stops reading at that line. Rows stored before it stay in
            ' the lists, so later output can lack whole sections with no further notice.
            MessageBox.Show(ex.Message, "Control File Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Closes the file whether loading finished or stopped early.
            inputTextFile.Close()
        End Try

    End Sub
End Class
