Option Explicit On

Imports System.String
Imports System.Text
Imports System.Collections.Specialized
Imports CaldaVia

''' <summary>
''' Builds the output text for one movement definition from a print control and a request string.
''' All text goes into the single MovementOutput buffer. In report mode, CurLoc tracks the current
''' line length so cells can be padded to fixed columns of TitleLength plus NumericLength per
''' segment.
''' </summary>
Public Class clsUserOutput
    ' Integer used for TotalSegmentsAllowed.
    Private TotalSegmentsAllowed As Integer = 6
    '  an Integer used for the number of costing indexes provided to output
    Private NUMFVALS As Integer = 321
    ' Integer of the length of Categories in the output
    Private TitleLength As Integer = 45
    ' Integer of the length reserved for numeric information in the output.
    Private NumericLength As Integer = 10
    ' clsMoveDef object to hold movement information.
    Private UserChoices As New clsMoveDef
    ' System.Text.StringBuilder buffer to hold output entity
    Private MovementOutput As New StringBuilder(1000)
    'clsSupport object to hold information for costs
    Private CostAccounts As clsSupport
    'clsPrtControl object to hold information about the costs to output
    Private CostTitles As clsPrtControl
    ' ArrayList to hold Commodity information.
    Private CommodityTitle As ArrayList
    ' ArrayList to hold Detailed Accounts information.
    Private DetailedAccounts As ArrayList
    ' ArrayList to hold Freight Car information.
    Private FreightCarTitle As ArrayList
    ' ArrayList to hold Mandatory Account information.
    Private MandatoryAccounts As ArrayList
    ' ArrayList to hold the Output Acount information.
    Private OutputAccounts As ArrayList
    ' FileCon.clsAppSettings object to hold the location of the various Setup Files.
    Private Filesettings As FileCon.clsAppSettings
    ' String filepath to hold the file location of the FileControl
    Private FileControlName As String
    'Boolean flag to hold whether Report is decided or not
    Private bReport As Boolean = False
    'Integer value of current location
    Private CurLoc As Integer

    ' Overloaded constructor that passes in the User chose Costing Parameters and the File Control Name.
    Public Sub New(ByVal UserChoice As clsMoveDef, ByVal FileControl As String, ByVal prtControl As clsPrtControl)
        ' Store the User Choices.
        UserChoices = UserChoice

        ' Store the Print Control.
        CostTitles = prtControl
        ' Store the FileControl path.
        FileControlName = FileControl
        Filesettings = New FileCon.clsAppSettings(FileControlName)
        ' Ask clsSupport to create the CostAccounts.
        CostAccounts = New clsSupport

        ' Create the array list to hold the Commodity Codes.
        CommodityTitle = New ArrayList
        ' Qurey the Commodities Codes and Title.
        CostAccounts.FillComm(CommodityTitle)

        ' Create the array list to hold the Freight Car Codes.
        FreightCarTitle = New ArrayList
        ' Query the Freight Car and Title.
        CostAccounts.FillFtCar(FreightCarTitle)
    End Sub

    ' Public method to retrieve the Output information.
    Public Function GetCostValues(ByVal ProcessOptions As String) As String

        ' Strings to hold the type and the instruction of the processing Options.
        Dim strType As String
        Dim strInstr As String
        Dim OutputCol As StringCollection
        OutputCol = New System.Collections.Specialized.StringCollection

        ' Boolean flag to determine if columns
        Dim bColumn As Boolean = False
        Dim bLine As Boolean = False
        ' Need to split the instrunctions
        Dim strValues() As String
        ' Each token is a type letter followed by text. "P" takes Line, Column or Report. "C", "M"
        ' and "D" take a number. Split does not trim, so a token after ", " starts with a space;
        ' its type is then " ", and it is queued but produces no value. An empty token, for
        ' example from two adjacent commas or an empty request, makes Substring(0, 1) throw.
        strValues = ProcessOptions.Split(",")

        ' Trace for the first and end of the output.
        Dim I As Integer
        Dim Len As Integer
        For I = 0 To strValues.GetUpperBound(0)
            ' Get the type.
            strType = strValues(I).Substring(0, 1)
            Len = strValues(I).Length
            ' This is a processing option.
            If strType = "P" Then
                ' Now need to determine what the info is what type of card do we want in the return.
                strInstr = strValues(I).Substring(1, Len - 1)
                If strInstr = "Line" Then bLine = True
                If strInstr = "Column" Then bColumn = True
                If strInstr = "Report" Then bReport = True
            Else
                OutputCol.Add(strValues(I))
            End If
        Next

        ' Report mode writes one row per instruction with one column per segment, and it takes
        ' precedence over Column. The other branch writes one group per segment holding every
        ' instruction's value.
        If bReport Then
            ' Create the detailed Accounts array to hold the Detailed Accounts information.
            DetailedAccounts = New ArrayList
            ' Query the Detailed Accounts information.
            CostAccounts.FillDetailed(DetailedAccounts)

            ' Create the Mandatory Accounts 
            MandatoryAccounts = New ArrayList
            CostAccounts.FillMandatory(MandatoryAccounts)
            ' With no segments the inner loop never runs, so the report holds no rows.
            Dim MaxMovement As Integer = UserChoices.URCS.Count - 1

            ' An instruction of an unknown type still passes through the segment loop and reaches
            ' NewLine, so it produces an empty report row.
            For I = 0 To OutputCol.Count - 1
                ' Bring the Costing instruction in
                ' Get the type.
                strInstr = OutputCol(I)
                Len = strInstr.Length
                strType = strInstr.Substring(0, 1)
                Dim J As Integer
                For J = 0 To MaxMovement
                    ' This is a Cost Account segment.
                    If strType = "C" Then
                        Dim AccountIdx As Integer
                        ' Value should be the instruction.
                        AccountIdx = CInt(strInstr.Substring(1, Len - 1))
                        ' Create the Move Cost object array to hold the segment information.
                        Dim URCS As MoveCost
                        URCS = GetSegment(J)
                        Dim fvals() As Double = New Double(NUMFVALS) {}
                        fvals = URCS.Calculate
                        ' Build the first Line of costs.
                        If J = 0 Then
                            ' Add the costs.
                            BuildCost(AccountIdx)
                        End If
                        ' Add the segment attributes.
                        BuildOutput(fvals(CostIndex(AccountIdx)), J)
                    End If ' End Cost Account Segment
                    ' This is a Mandatory Account segment.
                    If strType = "M" Then
                        ' Value shoud be the insruction.
                        Dim MandatoryIdx As Integer
                        MandatoryIdx = CInt(strInstr.Substring(1, Len - 1))
                        ' This is a Carrier attribute.
                        If J = 0 Then BuildMandatory(MandatoryIdx)
                        ' Indexes 0 to 2 vary per segment. Indexes 3 to 8 describe the whole
                        ' movement and are written only for segment 0, which leaves later columns
                        ' empty.
                        If MandatoryIdx = 0 Then
                            ' Add the segment attributes.
                            BuildOutput(CStr(UserChoices.Carrier(J)), J)
                        End If ' End Carrier attribute.
                        If MandatoryIdx = 1 Then
                            ' Must be controled by the Ship Type.
                            Dim ShipID As Integer
                            ShipID = UserChoices.ShipType(J)
                            ' Only these six ship type values produce a code; any other value
                            ' writes nothing for that segment. The comma-separated branch repeats
                            ' this mapping, and both copies must stay alike.
                            If ShipID = 1 Then BuildOutput("OT", J)
                            If ShipID = 2 Then BuildOutput("OD", J)
                            If ShipID = 3 Then BuildOutput("RT", J)
                            If ShipID = 4 Then BuildOutput("RD", J)
                            If ShipID = 6 Then BuildOutput("IA", J)
                            If ShipID = 7 Then BuildOutput("IE", J)
                        End If ' End Ship Type.
                        If MandatoryIdx = 2 Then
                            ' Add the segment attributes, this is the distance of the movement.
                            BuildOutput(CDbl(UserChoices.Distance(J)), J)
                        End If ' End Line Miles Attribute.
                        If MandatoryIdx = 3 Then
                            ' We will only have one Rail, this is controled by the first segment.
                            If J = 0 Then
                                Dim FtCarID As Integer   ' Integer to hold the index of the Freight Car.
                                ' Need to get the Freight Car Id.
                                FtCarID = UserChoices.FtCar
                                ' Add the segment attributes.
                                BuildOutput(CStr(FreightCarTitle.Item(FtCarID - 1)), J)
                            End If
                        End If ' End of Freight Car Quantity Segment
                        If MandatoryIdx = 4 Then
                            ' We will only have one quantity of cars carried.
                            If J = 0 Then
                                ' Add the segment attributes.
                                BuildOutput(UserChoices.NumCars, J)
                            End If
                        End If ' End of Number of Cars Segment.
                        If MandatoryIdx = 5 Then
                            ' We will only have one ownership.
                            If J = 0 Then
                                Dim OwnType As Integer
                                OwnType = UserChoices.Ownership
                                ' Need to determine if the car is Railroad or privately owned.
                                If OwnType = 1 Then BuildOutput("Railroad Owned", J)
                                If OwnType = 2 Then BuildOutput("Private Owned", J)
                            End If
                        End If ' End of Ownership Segment.
                        If MandatoryIdx = 6 Then
                            ' We will only have one commodity.
                            If J = 0 Then
                                ' Need to get the STCC Code.
                                BuildOutput(CStr(CommodityTitle.Item(UserChoices.CommIdx - 1)), J)
                            End If
                        End If ' End of STCC Code Segment.
                        ' Now we will get the weight of the movement.
                        If MandatoryIdx = 7 Then
                            ' We will only have one weight.
                            If J = 0 Then
                                ' Add the segment attributes.
                                BuildOutput(UserChoices.Weight, J)
                            End If
                        End If ' End Weight Attribute.
                        ' Now we can get the movement Type.
                        If MandatoryIdx = 8 Then
                            ' We will only have one Movement Type.
                            If J = 0 Then
                                ' Add the segment attributes.
                                Dim MoveType As Integer
                                MoveType = UserChoices.MoveIdx
                                ' Need to determine if the movement Type is 
                                If MoveType = 1 Then BuildOutput("Single Car Move", J)
                                If MoveType = 2 Then BuildOutput("Multiple Car Move", J)
                                If MoveType = 3 Then BuildOutput("Unit Train Move", J)
                            End If
                        End If ' End Movement Type Attribute.                        
                    End If ' End Segment Type M
                    ' End Mandatory Account segment.
                    ' Now if this is a Costing Account build.
                    If strType = "D" Then
                        Dim PartNum As Integer
                        ' The string-to-Integer conversion here is implicit, so a non-numeric
                        ' suffix throws InvalidCastException. A number outside 0 to 62 writes
                        ' neither a title nor a value. The case list below must match both
                        ' BuildDetailed's bound and the comma-separated branch.
                        PartNum = strInstr.Substring(1, Len - 1)
                        ' Create the Move Cost object array to hold the segment information.
                        Dim URCS As MoveCost
                        ' Get the Move Cost based on the Segment.
                        URCS = GetSegment(J)
                        ' Now buld the detailed costing cards.
                        ' Start a new line if this has hit the header.
                        If J = 0 Then
                            BuildDetailed(PartNum)
                        End If
                        ' Accessorials Move
                        If PartNum = 0 Then
                            ' Boolean attributes are written as the text "Yes" or "No" rather than
                            ' True or False.
                            If URCS.Accessorial Then
                                ' Add the segment attributes.
                                BuildOutput("Yes", J)
                            Else
                                ' Add the segment attributes.
                                BuildOutput("No", J)
                            End If
                        End If ' Accessorial Move.
                        If PartNum = 1 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.AutosShip, J)
                        End If ' End Autoship code.
                        If PartNum = 2 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDIASW, J)
                        End If ' End Circuity Related Distance Intermediate Assembly Switch.
                        If PartNum = 3 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDIESW, J)
                        End If ' End Circuity Related Distance Intermediate Elevator Switch.
                        If PartNum = 4 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDIISW, J)
                        End If ' End Circuity Related Distance Intermediate Industry Switch.
                        If PartNum = 5 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDIndSW, J)
                        End If ' End Circuity Related Distance Industry Switch.
                        If PartNum = 6 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDIntSW, J)
                        End If ' End Circuity Related Distance Interchange Switches.
                        If PartNum = 7 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDLUIASW, J)
                        End If
                        If PartNum = 8 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDLUIESW, J)
                        End If
                        If PartNum = 9 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDLUIndSW, J)
                        End If
                        If PartNum = 10 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDRun, J)
                        End If
                        If PartNum = 11 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDYard, J)
                        End If
                        If PartNum = 12 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.Circuity, J)
                        End If
                        If PartNum = 13 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMCD, J)
                        End If
                        If PartNum = 14 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMIASW, J)
                        End If
                        If PartNum = 15 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMIESW, J)
                        End If
                        If PartNum = 16 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMIISW, J)
                        End If
                        If PartNum = 17 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMIndSW, J)
                        End If
                        If PartNum = 18 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMIntSW, J)
                        End If
                        If PartNum = 19 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMRent, J)
                        End If
                        If PartNum = 20 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.FCIASW, J)
                        End If
                        If PartNum = 21 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.FCIESW, J)
                        End If
                        If PartNum = 22 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.FCIISW, J)
                        End If
                        If PartNum = 23 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.FCInt, J)
                        End If
                        If PartNum = 24 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.GenOverhead, J)
                        End If
                        If PartNum = 25 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.IndustrySwitches, J)
                        End If
                        If PartNum = 26 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.InterChangeSwitches, J)
                        End If
                        If PartNum = 27 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.LERatio, J)
                        End If
                        If PartNum = 28 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.MilesIISW, J)
                        End If
                        If PartNum = 29 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.MilesInterSW, J)
                        End If
                        If PartNum = 30 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.RRCDCharge, J)
                        End If
                        If PartNum = 31 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.RRCMCharge, J)
                        End If
                        If PartNum = 32 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.SPRatio, J)
                        End If
                        If PartNum = 33 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.SWEngMinIA, J)
                        End If
                        If PartNum = 34 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.SWEngMinIE, J)
                        End If
                        If PartNum = 35 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.SWEngMinII, J)
                        End If
                        If PartNum = 36 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.SWEngMinInd, J)
                        End If
                        If PartNum = 37 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.SWEngMinInt, J)
                        End If
                        If PartNum = 38 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TareWeight, J)
                        End If
                        If PartNum = 39 Then
                            ' Add the segment attributes.
                            If URCS.TFCIsRef Then
                                ' Add the segment attributes.
                                BuildOutput("Yes", J)
                            Else
                                ' Add the segment attributes.
                                BuildOutput("No", J)
                            End If
                        End If
                        If PartNum = 40 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCLERatio, J)
                        End If
                        If PartNum = 41 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCLineMi, J)
                        End If
                        If PartNum = 42 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCperFlat, J)
                        End If
                        If PartNum = 43 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCPlanCode, J)
                        End If
                        If PartNum = 44 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCTareWT, J)
                        End If
                        If PartNum = 45 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCTrailerDays, J)
                        End If
                        If PartNum = 46 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCTrailers, J)
                        End If
                        If PartNum = 47 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.ThroughCWages, J)
                        End If
                        If PartNum = 48 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.ThroughLoco, J)
                        End If
                        If PartNum = 49 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.ThroughMiles, J)
                        End If
                        If PartNum = 50 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TonsCoal, J)
                        End If
                        If PartNum = 51 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TonsLake, J)
                        End If
                        If PartNum = 52 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TonsMarine, J)
                        End If
                        If PartNum = 53 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TonsOre, J)
                        End If
                        If PartNum = 54 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.UnitCWages, J)
                        End If
                        If PartNum = 55 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.UnitLoco, J)
                        End If
                        If PartNum = 56 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.UnitMiles, J)
                        End If
                        If PartNum = 57 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.WayCWages, J)
                        End If
                        If PartNum = 58 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.WayLoco, J)
                        End If
                        If PartNum = 59 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.WayMiles, J)
                        End If
                        If PartNum = 60 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.WeightThrough, J)
                        End If
                        If PartNum = 61 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.WeightUnit, J)
                        End If
                        If PartNum = 62 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.WeightWay, J)
                        End If
                    End If ' End Segment Type D
                    ' Every report row, including the last, ends with a line break. NewLine also
                    ' returns CurLoc to 0 before the next title.
                    If J = MaxMovement Then NewLine()
                Next
            Next
        Else
            ' Here segments are the outer loop, so each segment's values appear together in
            ' instruction order.
            Dim MaxMovement As Integer = UserChoices.URCS.Count - 1
            Dim J As Integer
            For J = 0 To MaxMovement
                For I = 0 To OutputCol.Count - 1
                    ' Bring the Costing instruction in
                    ' Get the type.
                    strInstr = OutputCol(I)
                    Len = strInstr.Length
                    strType = strInstr.Substring(0, 1)

                    ' This is a cost segement.
                    If strType = "C" Then
                        Dim PartNum As Integer
                        ' Need to determine what segent of the info is 
                        ' Value should be the instruction.
                        PartNum = strInstr.Substring(1, Len - 1)

                        ' Create the Move Cost object array to hold the segment information.
                        Dim U As MoveCost
                        ' Get the Move Cost based on the Segment.
                        U = GetSegment(J)

                        ' Calculate the current costs
                        Dim fvals() As Double = New Double(NUMFVALS) {}
                        fvals = U.Calculate

                        ' Add the segment attributes.
                        BuildOutput(fvals(CostIndex(PartNum)), J)
                    End If ' End Segment Type C
                    ' This is a Mandatory Account segment.
                    If strType = "M" Then
                        ' Value shoud be the insruction.
                        Dim MandatoryIdx As Integer
                        ' Same index rules as the report branch, but no title is written. For
                        ' segments after the first, indexes 3 to 8 write nothing, which leaves an
                        ' empty field between commas.
                        MandatoryIdx = strInstr.Substring(1, Len - 1)
                        If MandatoryIdx = 0 Then
                            ' Add the segment attributes.
                            BuildOutput(CStr(UserChoices.Carrier(J)), J)
                        End If ' End Carrier attribute.
                        If MandatoryIdx = 1 Then
                            ' Must be controled by the Ship Type.
                            Dim ShipID As Integer
                            ShipID = UserChoices.ShipType(J)
                            If ShipID = 1 Then BuildOutput("OT", J)
                            If ShipID = 2 Then BuildOutput("OD", J)
                            If ShipID = 3 Then BuildOutput("RT", J)
                            If ShipID = 4 Then BuildOutput("RD", J)
                            If ShipID = 6 Then BuildOutput("IA", J)
                            If ShipID = 7 Then BuildOutput("IE", J)
                        End If ' End Ship Type.
                        If MandatoryIdx = 2 Then
                            ' Add the segment attributes, this is the distance of the movement.
                            BuildOutput(CDbl(UserChoices.Distance(J)), J)
                        End If ' End Line Miles Attribute.
                        ' FtCar is read for every segment but written only for segment 0,
                        ' one-based as in the report branch.
                        If MandatoryIdx = 3 Then
                            ' We will only have one Rail, this is controled by the first segment.
                            Dim FtCarID As Integer   ' Integer to hold the index of the Freight Car.
                            ' Need to get the Freight Car Id.
                            FtCarID = UserChoices.FtCar
                            ' Add the segment attributes.
                            If J = 0 Then BuildOutput(CStr(FreightCarTitle.Item(FtCarID - 1)), J)
                        End If ' End of Freight Car Quantity Segment
                        If MandatoryIdx = 4 Then
                            ' We will only have one quantity of cars carried.
                            If J = 0 Then
                                ' Add the segment attributes.
                                BuildOutput(UserChoices.NumCars, J)
                            End If
                        End If ' End of Number of Cars Segment.
                        If MandatoryIdx = 5 Then
                            Dim OwnType As Integer
                            OwnType = UserChoices.Ownership
                            ' We will only have one ownership.
                            If J = 0 Then
                                ' Need to determine if the car is Railroad or privately owned.
                                If OwnType = 1 Then BuildOutput("Railroad Owned", J)
                                If OwnType = 2 Then BuildOutput("Private Owned", J)
                            End If
                        End If ' End of Ownership Segment.
                        If MandatoryIdx = 6 Then
                            ' We will only have one commodity.
                            If J = 0 Then
                                ' Need to get the STCC Code.
                                BuildOutput(CStr(CommodityTitle.Item(UserChoices.CommIdx - 1)), J)
                            End If
                        End If ' End of STCC Code Segment.
                        ' Now we will get the weight of the movement.
                        If MandatoryIdx = 7 Then
                            ' We will only have one weight.
                            If J = 0 Then
                                ' Add the segment attributes.
                                BuildOutput(UserChoices.Weight, J)
                            End If
                        End If ' End Weight Attribute.
                        ' Now we can get the movement Type.
                        If MandatoryIdx = 8 Then
                            ' We will only have one Movement Type.
                            If J = 0 Then
                                ' Add the segment attributes.
                                Dim MoveType As Integer
                                MoveType = UserChoices.MoveIdx
                                ' Need to determine if the movement Type is 
                                If MoveType = 1 Then BuildOutput("Single Car Move", J)
                                If MoveType = 2 Then BuildOutput("Multiple Car Move", J)
                                If MoveType = 3 Then BuildOutput("Unit Train Move", J)
                            End If
                        End If ' End Movement Type Attribute.                        
                    End If ' End Segment Type M.
                    ' Now if this is a Costing Account build.
                    If strType = "D" Then
                        Dim PartNum As Integer
                        PartNum = strInstr.Substring(1, Len - 1)
                        ' Create the Move Cost object array to hold the segment information.
                        Dim URCS As MoveCost
                        ' Get the Move Cost based on the Segment.
                        URCS = GetSegment(J)
                        ' Accessorials Move
                        If PartNum = 0 Then
                            If URCS.Accessorial Then
                                ' Add the segment attributes.
                                BuildOutput("Yes", J)
                            Else
                                ' Add the segment attributes.
                                BuildOutput("No", J)
                            End If
                        End If ' Accessorial Move.
                        If PartNum = 1 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.AutosShip, J)
                        End If ' End Autoship code.
                        If PartNum = 2 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDIASW, J)
                        End If ' End Circuity Related Distance Intermediate Assembly Switch.
                        If PartNum = 3 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDIESW, J)
                        End If ' End Circuity Related Distance Intermediate Elevator Switch.
                        If PartNum = 4 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDIISW, J)
                        End If ' End Circuity Related Distance Intermediate Industry Switch.
                        If PartNum = 5 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDIndSW, J)
                        End If ' End Circuity Related Distance Industry Switch.
                        If PartNum = 6 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDIntSW, J)
                        End If ' End Circuity Related Distance Interchange Switches.
                        If PartNum = 7 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDLUIASW, J)
                        End If
                        If PartNum = 8 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDLUIESW, J)
                        End If
                        If PartNum = 9 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDLUIndSW, J)
                        End If
                        If PartNum = 10 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDRun, J)
                        End If
                        If PartNum = 11 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CDYard, J)
                        End If
                        If PartNum = 12 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.Circuity, J)
                        End If
                        If PartNum = 13 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMCD, J)
                        End If
                        If PartNum = 14 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMIASW, J)
                        End If
                        If PartNum = 15 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMIESW, J)
                        End If
                        If PartNum = 16 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMIISW, J)
                        End If
                        If PartNum = 17 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMIndSW, J)
                        End If
                        If PartNum = 18 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMIntSW, J)
                        End If
                        If PartNum = 19 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.CMRent, J)
                        End If
                        If PartNum = 20 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.FCIASW, J)
                        End If
                        If PartNum = 21 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.FCIESW, J)
                        End If
                        If PartNum = 22 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.FCIISW, J)
                        End If
                        If PartNum = 23 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.FCInt, J)
                        End If
                        If PartNum = 24 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.GenOverhead, J)
                        End If
                        If PartNum = 25 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.IndustrySwitches, J)
                        End If
                        If PartNum = 26 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.InterChangeSwitches, J)
                        End If
                        If PartNum = 27 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.LERatio, J)
                        End If
                        If PartNum = 28 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.MilesIISW, J)
                        End If
                        If PartNum = 29 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.MilesInterSW, J)
                        End If
                        If PartNum = 30 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.RRCDCharge, J)
                        End If
                        If PartNum = 31 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.RRCMCharge, J)
                        End If
                        If PartNum = 32 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.SPRatio, J)
                        End If
                        If PartNum = 33 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.SWEngMinIA, J)
                        End If
                        If PartNum = 34 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.SWEngMinIE, J)
                        End If
                        If PartNum = 35 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.SWEngMinII, J)
                        End If
                        If PartNum = 36 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.SWEngMinInd, J)
                        End If
                        If PartNum = 37 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.SWEngMinInt, J)
                        End If
                        If PartNum = 38 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TareWeight, J)
                        End If
                        If PartNum = 39 Then
                            ' Add the segment attributes.
                            If URCS.TFCIsRef Then
                                ' Add the segment attributes.
                                BuildOutput("Yes", J)
                            Else
                                ' Add the segment attributes.
                                BuildOutput("No", J)
                            End If
                        End If
                        If PartNum = 40 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCLERatio, J)
                        End If
                        If PartNum = 41 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCLineMi, J)
                        End If
                        If PartNum = 42 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCperFlat, J)
                        End If
                        If PartNum = 43 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCPlanCode, J)
                        End If
                        If PartNum = 44 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCTareWT, J)
                        End If
                        If PartNum = 45 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCTrailerDays, J)
                        End If
                        If PartNum = 46 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TFCTrailers, J)
                        End If
                        If PartNum = 47 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.ThroughCWages, J)
                        End If
                        If PartNum = 48 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.ThroughLoco, J)
                        End If
                        If PartNum = 49 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.ThroughMiles, J)
                        End If
                        If PartNum = 50 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TonsCoal, J)
                        End If
                        If PartNum = 51 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TonsLake, J)
                        End If
                        If PartNum = 52 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TonsMarine, J)
                        End If
                        If PartNum = 53 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.TonsOre, J)
                        End If
                        If PartNum = 54 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.UnitCWages, J)
                        End If
                        If PartNum = 55 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.UnitLoco, J)
                        End If
                        If PartNum = 56 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.UnitMiles, J)
                        End If
                        If PartNum = 57 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.WayCWages, J)
                        End If
                        If PartNum = 58 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.WayLoco, J)
                        End If
                        If PartNum = 59 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.WayMiles, J)
                        End If
                        If PartNum = 60 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.WeightThrough, J)
                        End If
                        If PartNum = 61 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.WeightUnit, J)
                        End If
                        If PartNum = 62 Then
                            ' Add the segment attributes.
                            BuildOutput(URCS.WeightWay, J)
                        End If
                    End If ' End Segment Type D
                    ' In column mode each value, including an empty one, is followed by a line
                    ' break, and segments get no further separator. Otherwise values are joined by
                    ' commas and segments by line breaks. For two segments and the request
                    ' "M0,C5", the output is "A",12.5 then a line break then "B",3.1.
                    If bColumn Then
                        MovementOutput.Append(Environment.NewLine)
                    Else
                        If I < OutputCol.Count - 1 Then
                            MovementOutput.Append(",")
                        Else
                            ' No line break follows the last segment, so the comma-separated text
                            ' never ends with one.
                            If J < MaxMovement Then NewLine()
                        End If
                    End If
                Next
            Next
        End If
        Return MovementOutput.ToString
    End Function

    ' Private procedure to add the Movement Information
    ' passing in the Segment Attribute information.
    Private Sub BuildOutput(ByVal SegmentAttribute As String, ByVal Segment As Integer)

        ' Do we want a Report?
        If bReport Then
            Dim Loc As Integer
            If Segment = 0 Then Loc = TitleLength
            ' Loc is the column where the cell should start: segment 0 at 45, segment 2 at 45 + 2
            ' * 10 = 65. Format only pads up to Loc, so the real start also depends on CurLoc.
            If Segment > 0 Then Loc = TitleLength + (Segment * NumericLength)
            Format(SegmentAttribute, Loc, NumericLength, True)
        Else
            ' Text values are wrapped in double quotes so a comma-separated reader can tell them
            ' apart from numbers.
            MovementOutput.Append("""")
            MovementOutput.Append(SegmentAttribute)
            MovementOutput.Append("""")
        End If
    End Sub

    ' Private procedure to add the Movement Information
    ' passing in the Segment Attribute Cost information.
    Private Sub BuildOutput(ByVal SegmentAttribute As Double, ByVal Segment As Integer)

        ' Do we want a Report?
        If bReport Then
            Dim Loc As Integer
            If Segment = 0 Then Loc = TitleLength
            ' Same column rule as the string overload. The number is first formatted with
            ' SizeofDecimal, so 1234.567 in segment 1 is sent as "1234.57" aimed at column 55.
            If Segment > 0 Then Loc = TitleLength + (Segment * NumericLength)
            Format(SegmentAttribute.ToString(SizeofDecimal(SegmentAttribute)), Loc, NumericLength, True)
        Else
            ' Plain ToString follows the current culture, so the decimal separator depends on the
            ' machine's regional settings. Numbers are not quoted, unlike text values.
            MovementOutput.Append(SegmentAttribute.ToString)
        End If
    End Sub

    Private Sub BuildCost(ByVal Index As Integer)
        ' Need to add the cost attributes, 
        ' only need to add this once, all subsequent will build the last part of the output.
        If Index >= 0 And Index < NUMFVALS Then
            ' The account title list is built once per instance, on first use, and reused for
            ' every later call. Position 0 is always the total variable cost title. Positions from
            ' 1 hold, in order, the ReportText of each detail value from 1 to NumberofDetailValues
            ' whose Summary is above zero.
            If OutputAccounts Is Nothing Then
                OutputAccounts = New ArrayList
                ' Add the Total Variable Costs Less Loss & Damage
                OutputAccounts.Add("Total Variable Cost Less Loss & Damage")
                Dim J As Integer
                For J = 1 To CostTitles.NumberofDetailValues
                    Dim Summary As Integer
                    Summary = CostTitles.LineIndex(J)
                    If Summary > 0 Then
                        OutputAccounts.Add(CostTitles.ReportText(J))
                    End If
                Next
            End If
            Dim CostAttrib As String
            ' Index must also be below OutputAccounts.Count, which can be far smaller than
            ' NUMFVALS. A larger index makes Item throw ArgumentOutOfRangeException.
            CostAttrib = OutputAccounts.Item(Index)
            ' CurLoc tracks the length of text on the current report line so Format knows how many
            ' spaces reach the next column.
            CurLoc += CostAttrib.Length
            MovementOutput.Append(CostAttrib)
        End If
    End Sub

    Private Sub BuildDetailed(ByVal Index As Integer)
        ' The bound 0 to 62 matches the detailed PartNum cases in GetCostValues. DetailedAccounts
        ' must hold a title at each of those positions.
        If Index >= 0 And Index <= 62 Then
            ' Need to add the cost attributes, 
            ' only need to add this once, all subsequent will build the last part of the output.
            Dim DetailAttr As String
            DetailAttr = DetailedAccounts.Item(Index)
            CurLoc += DetailAttr.Length
            MovementOutput.Append(DetailAttr)
        End If
    End Sub

    Private Sub BuildMandatory(ByVal Index As Integer)
        ' Need to add the Mandatory attributes, 
        ' only need to add this once, all subsequent will build the last part of the output.
        If Index >= 0 And Index <= 8 Then
            Dim Attr As String
            Attr = MandatoryAccounts.Item(Index)
            CurLoc += Attr.Length
            MovementOutput.Append(Attr)
        End If
    End Sub

    ' Private procedure to format the output in a report style
    Private Sub Format(ByVal Value As String, ByVal StLoc As Integer, ByVal Len As Integer, ByVal PadRight As Boolean)
        ' A Nothing or empty value writes nothing and leaves CurLoc unchanged, so that segment's
        ' cell is simply absent from the row.
        If Value Is Nothing Then Return
        If Value.Length > 0 Then
            ' When the text already written reaches past the target column, the start moves to the
            ' current position. The value then follows directly with no space, and nothing written
            ' earlier is cut or overwritten.
            If StLoc < CurLoc Then StLoc = CurLoc
            If CurLoc < StLoc Then
                ' Diff is one less than the gap because the loop runs 0 To Diff inclusive, so
                ' exactly StLoc - CurLoc spaces are written. For CurLoc 30 and StLoc 45, Diff is
                ' 14, and 15 spaces bring CurLoc to 45.
                Dim Diff As Integer = StLoc - CurLoc - 1
                Dim I As Integer
                For I = 0 To Diff
                    MovementOutput.Append(" ")
                    CurLoc += 1
                Next
            End If
            ' Finall insert the Value information.
            If Len = 0 Then
                MovementOutput.Append(Value)
            Else
                If PadRight Then
                    ' PadRight True right-aligns the value, because PadLeft adds leading spaces up
                    ' to Len. For example, "12.5000" in a width of 10 gets three leading spaces.
                    ' PadLeft never truncates, so a value longer than Len widens its cell.
                    MovementOutput.Append(Value.PadLeft(Len))
                Else
                    MovementOutput.Append(Value.PadRight(Len))
                End If
            End If
        End If
    End Sub

    ' A "C" code is a row of the cost list in frmResOutput: row 0 is the total, and each later row
    ' the next detail value whose value index is above zero. This returns that value index.
    Private Function CostIndex(ByVal Row As Integer) As Integer
        If Row = 0 Then Return 0
        Dim J As Integer
        For J = 1 To CostTitles.NumberofDetailValues
            If CostTitles.LineIndex(J) > 0 Then Row -= 1
            If Row = 0 Then Return CostTitles.LineIndex(J)
        Next
        Return -1
    End Function

    ' Private function to Return the MoveCost object
    Private Function GetSegment(ByVal Index As Integer) As MoveCost
        ' Retrieve the cost for the segment asked for by the index parameter.
        GetSegment = If(Index >= 0 And Index < UserChoices.URCS.Count, DirectCast(UserChoices.URCS.Item(Index), MoveCost), Nothing)
    End Function

    ' Privat method to start a new Line of input, to prepare to add the next segment.
    Private Sub NewLine()
        ' End of segment information
        MovementOutput.Append(Environment.NewLine)
        ' Resetting CurLoc lets the next report row measure its padding from column 0.
        CurLoc = 0
    End Sub
    ''' <summary>
    ''' Picks a numeric format string by magnitude so report cells stay short. Up to 100 keeps four
    ''' decimals (12.5 gives "12.5000"). Above 100 up to 10000 keeps two (1234.567 gives "1234.57").
    ''' Above 10000 keeps none (25000.4 gives "25000"). The sign is ignored when choosing. Exactly
    ''' 100 and exactly 10000 fall in the lower band because the tests are strictly greater.
    ''' </summary>
    Private Function SizeofDecimal(ByVal Value As Double) As String
        Dim work As Double = Math.Abs(Value)
        SizeofDecimal = "F4"
        If work > 100 Then SizeofDecimal = "F2"
        If work > 10000 Then SizeofDecimal = "F0"
    End Function
End Class
