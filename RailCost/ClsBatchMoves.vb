' Turns the lines of a text batch of rail costing commands into output rows, one MOVE line at a
' time, using a CaldaVia.MoveCost object built on the AlleDex.UnitFactors given to the
' constructor. OUTPUT lines set up the output: PARAMETERS and VARIABLES lines append column codes
' to DataOutput and quoted names to HeaderLine, and DATA DELIMITED WITH sets the field separator.
' On each MOVE line, ProcessMove sorts the key/value pairs into ProcessCommands slots, applies
' them to the MoveCost through the Set helpers, validates and calculates, then renders each column
' from the MoveCost fields and the FVals results. The header is written before the first NEW or
' MOVE line, so OUTPUT lines must come first, and the MoveCost is reused until the carrier changes
' or a NEW line arrives.
Imports System
Imports System.IO
Imports System.Windows.Forms

Imports CaldaVia
Imports AlleDex

''' <summary>
''' HeaderLine, DataOutput and FirstMove are never reset by this class, so one instance serves one
''' batch from its OUTPUT lines to its last MOVE.
''' </summary>
Public Class clsBatchMoves

    ''' <summary>
    ''' Upper bound, so the declared array has 322 elements.
    ''' </summary>
    Private Const NUMFVALS = 321
    ''' <summary>
    ''' Results of the last CostProcess.Calculate call. Each call replaces the whole array with the
    ''' one Calculate returns, and GetVariable reads positions 0 to 320 from it.
    ''' </summary>
    Private FVals(NUMFVALS) As Double
    ''' <summary>
    ''' True once the current MoveCost has been calculated; set back to False whenever a new
    ''' MoveCost is created.
    ''' </summary>
    Private bFileOpen, bCalculated As Boolean
    Private ETableData As AlleDex.UnitFactors
    ''' <summary>
    ''' The 82 commodity descriptions; position N-1 holds the description for the CommodityCode N
    ''' that SetCommodity assigns.
    ''' </summary>
    Private URCSComm As ArrayList
    ''' <summary>
    ''' Column codes in output order: "M1" to "M9" for the fixed move fields and "V" plus the typed
    ''' token for result variables. The header names and every data row follow this same order.
    ''' </summary>
    Private DataOutput As ArrayList
    Private AscBatchFile As StreamReader
    ''' <summary>
    ''' Set to Nothing by NEW lines and by a change of carrier; ProcessMove builds a fresh one when
    ''' it finds it Nothing.
    ''' </summary>
    Private CostProcess As MoveCost
    ''' <summary>
    ''' Cleared after the header is written, so the header appears once, ahead of the first row.
    ''' </summary>
    Private FirstMove As Boolean
    ''' <summary>
    ''' Quoted column names, each followed by a comma regardless of the current Delimiter.
    ''' </summary>
    Private HeaderLine As String = ""
    ''' <summary>
    ''' Slots 0 to 8 hold the values for RR, SG, DIS, FC, NC, OWN, COM, WT and SZ; slots from 9 on
    ''' hold override codes and their values in alternating order.
    ''' </summary>
    Private ProcessCommands As New Collections.Specialized.StringCollection
    ''' <summary>
    ''' Carrier of the last MOVE line that named one; emptied by NEW so the next carrier always
    ''' counts as new.
    ''' </summary>
    Private OldRR As String
    ''' <summary>
    ''' Freight car descriptions, read at position FreightCar - 1.
    ''' </summary>
    Private FtCarDesc As ArrayList = New ArrayList
    ''' <summary>
    ''' When True, result codes 696 to 703 add FVals(319) to the base cost before deriving the rest.
    ''' </summary>
    Private Residual As Boolean = False
    Private LowUnitTrainCars As Integer = 50
    Private MaxSegmentDistance As Integer = 4000
    Private MaxTonsperFtCar As Integer = 250
    ''' <summary>
    ''' Separator written after each column of a data row; changed by OUTPUT DATA DELIMITED WITH.
    ''' </summary>
    Private Delimiter As String = ","

    ''' <summary>
    ''' All MoveCost objects this instance creates share the UnitFactors passed here.
    ''' </summary>
    Sub New(ByVal RailData As AlleDex.UnitFactors)
        Dim Support As New clsSupport
        ETableData = RailData
        URCSComm = GetCommodity()
        DataOutput = New ArrayList
        Support.FillFtCar(FtCarDesc)
        FirstMove = True

    End Sub

    ''' <summary>
    ''' Tells whether ProcessMove acts on a line: True for OUTPUT DATA DELIMITED WITH, OUTPUT
    ''' PARAMETERS naming at least one of the nine known keys, OUTPUT VARIABLES with at least one
    ''' token after it, and MOVE or NEW MOVE; False for everything else, including blank lines.
    ''' </summary>
    Function isProcessingVariable(ByVal InputStatement As String) As Boolean
        ' Tokens are split on spaces with empty pieces dropped, so runs of spaces do not create
        ' empty tokens.
        Dim DecodeCommands() As String = DecodeRecord(InputStatement, CChar(" "))
        Dim VarCounter As Integer = 0
        Dim I, ParmLow, VarLow As Integer
        Dim Pram, Vari As String
        If DecodeCommands.Length = 0 Then Return False
        If DecodeCommands(VarCounter) = "OUTPUT" Then
            VarCounter += 1
            If DecodeCommands(VarCounter) = "DATA" Then
                VarCounter += 1
                If DecodeCommands(VarCounter) = "DELIMITED" Then
                    ' The counter moves on only when a fourth token exists; "OUTPUT DATA
                    ' DELIMITED" alone leaves it on DELIMITED, so the WITH test fails.
                    If DecodeCommands.GetUpperBound(0) > 2 Then VarCounter += 1
                    If DecodeCommands(VarCounter) = "WITH" Then
                        VarCounter += 1
                        Return True
                    End If
                End If
            End If
            ' Tested at whatever position the DATA branch left the counter: position 1 for "OUTPUT
            ' PARAMETERS RR DIS", position 2 for "OUTPUT DATA PARAMETERS".
            If DecodeCommands(VarCounter) = "PARAMETERS" Then
                VarCounter += 1
                ParmLow = DecodeCommands.Length - 1
                For I = VarCounter To ParmLow
                    ' Only RR, SG, DIS, FC, NC, OWN, COM, WT and SZ give a non-empty code, so one
                    ' known key is enough and unknown names are ignored.
                    Pram = CodeOutputString(DecodeCommands(I), "PRAM")
                    If Pram.Length > 0 Then Return True
                Next
            End If
            If DecodeCommands(VarCounter) = "VARIABLES" Then
                VarCounter += 1
                VarLow = DecodeCommands.Length - 1
                For I = VarCounter To VarLow
                    ' CodeOutputString always gives at least "V", so any token after VARIABLES
                    ' returns True.
                    Vari = CodeOutputString(DecodeCommands(I), "VARI")
                    If Vari.Length > 0 Then Return True
                Next
            End If
        End If
        ' Reached for non-OUTPUT lines and for OUTPUT lines that matched none of the forms above;
        ' a leading NEW is optional before MOVE.
        If DecodeCommands(VarCounter) = "NEW" Then VarCounter += 1
        If DecodeCommands(VarCounter) = "MOVE" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Handles one batch line and returns its text: an empty string for every OUTPUT line, a quoted
    ''' message naming the record when a MOVE fails, or the data row with Delimiter after each
    ''' column. For lines that are neither OUTPUT nor MOVE the result stays Nothing. MaxWeight is
    ''' the largest ShipmentWeight accepted. Only the header is written to File here; writing the
    ''' returned row is left to the caller.
    ''' </summary>
    Function ProcessMove(ByVal Record As String, ByRef File As StreamWriter, ByVal MaxWeight As Integer) As String
        Dim HoldValue As String
        Dim DecodeCommands() As String
        Dim Jurisdiction, TotTons As Integer
        Dim RC As Double
        Dim I, LocalI, Line, Icar As Integer
        Dim RR As String
        DecodeCommands = DecodeRecord(Record, CChar(" "))
        Dim StartLoc As Integer = 0
        ' One blank slot per token is added on every call, and only NEW clears the collection, so
        ' it grows across MOVE lines while keeping the values earlier lines stored in slots 0 to
        ' 8.
        For I = 0 To DecodeCommands.GetUpperBound(0)
            ProcessCommands.Add("")
        Next
        If DecodeCommands(StartLoc) = "OUTPUT" Then
            StartLoc += 1
            If DecodeCommands(StartLoc) = "DATA" Then
                StartLoc += 1
                If DecodeCommands(StartLoc) = "DELIMITED" Then
                    ' Same fourth-token step as in isProcessingVariable.
                    If DecodeCommands.GetUpperBound(0) > 2 Then StartLoc += 1
                    If DecodeCommands(StartLoc) = "WITH" Then
                        StartLoc += 1
                        ' The token after WITH becomes the separator; because lines are split on
                        ' spaces, a space cannot be chosen.
                        Delimiter = DecodeCommands(StartLoc)
                        HoldValue = ""
                        GoTo EndIt
                    End If
                End If
            End If
            If DecodeCommands(StartLoc) = "PARAMETERS" Then
                StartLoc += 1
                For I = StartLoc To DecodeCommands.Length - 1
                    HoldValue = CodeOutputString(DecodeCommands(I), "PRAM")
                    If HoldValue.Length > 0 Then
                        DataOutput.Add(HoldValue)
                        ' Each pass rewrites the header built so far, replacing MT with SG and
                        ' then CMT with SZ, before the next quoted name and comma are appended.
                        HeaderLine = HeaderLine.Replace("MT", "SG")
                        HeaderLine = HeaderLine.Replace("CMT", "SZ")
                        ' The header gets the name as typed, while DataOutput gets its M code.
                        HeaderLine = HeaderLine + """" + DecodeCommands(I).ToString + """" + ","
                    End If
                Next
                HoldValue = ""
            Else
                If DecodeCommands(StartLoc) = "VARIABLES" Then
                    StartLoc += 1
                    For I = StartLoc To DecodeCommands.Length - 1
                        HoldValue = CodeOutputString(DecodeCommands(I), "VARI")
                        If HoldValue.Length > 0 Then
                            DataOutput.Add(HoldValue)
                            ' Every token after VARIABLES becomes a column, whether or not
                            ' GetVariable later finds a value for it.
                            HeaderLine = HeaderLine + """" + DecodeCommands(I).ToString + """" + ","
                        End If
                    Next
                End If
                HoldValue = ""
            End If
        Else
            ' NEW drops the MoveCost and clears every slot, so no value from earlier lines carries
            ' into this move.
            If DecodeCommands(StartLoc) = "NEW" Then
                If FirstMove Then
                    File.WriteLine(HeaderLine)
                    File.Flush()
                    FirstMove = False
                End If
                CostProcess = Nothing
                ProcessCommands.Clear()
                ' Refill with blanks so slots 0 to 8 and the override slots exist before
                ' FillProcessingParameters writes to them.
                For I = 0 To DecodeCommands.GetUpperBound(0)
                    ProcessCommands.Add("")

                Next

                ' Step past NEW so the MOVE test looks at the second token.
                StartLoc += 1
            End If
            If DecodeCommands(StartLoc) = "MOVE" Then
                ' The header is written and flushed before the first row, whichever of NEW or MOVE
                ' comes first.
                If FirstMove Then
                    File.WriteLine(HeaderLine)
                    File.Flush()
                    FirstMove = False
                End If
                Line += 1
                StartLoc += 1
                TotTons = 0
                ' A different RR value from the last one drops the MoveCost; the same carrier
                ' keeps the object together with every property earlier lines set on it.
                If isNewRailroad(DecodeCommands) Then CostProcess = Nothing
                ' A fresh MoveCost also clears bCalculated so the first Calculate below runs for
                ' it.
                If CostProcess Is Nothing Then
                    CostProcess = New CaldaVia.MoveCost(ETableData)
                    bCalculated = False
                End If
                ' The result is the index of the last override slot filled, or 8 when the line has
                ' no overrides.
                Jurisdiction = FillProcessingParameters(StartLoc, DecodeCommands)
                LocalI = 9
                Try
                    ' Each setter runs in its own Try: a conversion failure or a field left at
                    ' zero gives that field's message, and GoTo EndIt skips the rest of the move.
                    ' Since slots keep values from the previous MOVE until a NEW, a key missing
                    ' from this line reuses the earlier value; after NEW it is blank and fails
                    ' here.
                    SetCarrierID(ProcessCommands(0))
                    If CostProcess.CarrierID = "" Then
                        HoldValue = """" + "CarrierID is not defined correctly on record: " + Record + """"
                        GoTo EndIt
                    End If
                Catch
                    HoldValue = """" + "CarrierID is not defined correctly on record: " + Record + """"
                    GoTo EndIt
                End Try
                Try
                    SetShipmentType(ProcessCommands(1))
                    ' SetShipmentType leaves the value unchanged for an unknown code, so only a
                    ' MoveCost still at type 0 reports an error; a reused one keeps its previous
                    ' type.
                    If CostProcess.ShipmentType = 0 Then
                        HoldValue = """" + "SegmentType is not defined correctly on record: " + Record + """"
                        GoTo EndIt
                    End If
                Catch
                    HoldValue = """" + "SegmentType is not defined correctly on record: " + Record + """"
                    GoTo EndIt
                End Try

                Try
                    SetDistance(ProcessCommands(2))
                    ' CInt rounds, so a distance such as "0.4" becomes 0 and is reported here; a
                    ' blank or non-numeric value throws and is caught below.
                    If CostProcess.Distance = 0 Then
                        HoldValue = """" + "Distance is not defined correctly on record: " + Record + """"
                        GoTo EndIt
                    End If
                Catch
                    HoldValue = """" + "Distance is not defined correctly on record: " + Record + """"
                    GoTo EndIt
                End Try
                Try
                    SetFreightCar(ProcessCommands(3))
                    ' SetFreightCar turns 0 into 17, so errors on this field come from values CInt
                    ' cannot convert.
                    If CostProcess.FreightCar = 0 Then
                        HoldValue = """" + "FreightCar is not defined correctly on record: " + Record + """"
                        GoTo EndIt
                    End If
                Catch
                    HoldValue = """" + "FreightCar is mot defined correctly on record: " + Record + """"
                    GoTo EndIt
                End Try
                Try
                    SetNumberOfCars(ProcessCommands(4))
                    If CostProcess.NumberOfCars = 0 Then
                        HoldValue = """" + "NumberOfCars is not defined correctly on record: " + Record + """"
                        GoTo EndIt
                    End If
                Catch
                    HoldValue = """" + "NumberOfCars is not defined correctly on record: " + Record + """"
                    GoTo EndIt
                End Try
                Try
                    SetCarOwner(ProcessCommands(5))
                    ' Letters other than R or P leave CarOwnership as it was, so the zero test
                    ' fails only while it is still 0.
                    If CostProcess.CarOwnership = 0 Then
                        HoldValue = """" + "CarOwnership is not defined correctly on record: " + Record + """"
                        GoTo EndIt
                    End If
                Catch
                    HoldValue = """" + "CarOwnership is not defined correctly on record: " + Record + """"
                    GoTo EndIt
                End Try

                Try
                    SetCommodity(ProcessCommands(6))
                    ' SetCommodity always assigns a code from 1 to 82, so a missing or unknown
                    ' commodity becomes 82 rather than an error.
                    If CostProcess.CommodityCode = 0 Then
                        HoldValue = """" + "CommodityCode is not defined correctly on record: " + Record + """"
                        GoTo EndIt
                    End If
                Catch
                    HoldValue = """" + "CommodityCode is not defined correctly on record: " + Record + """"
                    GoTo EndIt
                End Try

                Try
                    SetWeightOfShipment(ProcessCommands(7))
                    If CostProcess.ShipmentWeight = 0 Then
                        HoldValue = """" + "ShipmentWeight is not defined correctly on record: " + Record + """"
                        GoTo EndIt
                    End If
                    ' Checked after the zero test: with MaxWeight 100, a WT of 120 is rejected
                    ' here.
                    If CostProcess.ShipmentWeight > MaxWeight Then
                        HoldValue = """" + "ShipmentWeight exceeds maximum allowed weight on record: " + Record + """"
                        GoTo EndIt
                    End If
                Catch
                    HoldValue = """" + "ShipmentWeight is not defined correctly on record: " + Record + """"
                    GoTo EndIt
                End Try
                Try
                    SetTypeOfMovement(ProcessCommands(8))
                    ' Any nonzero integer passes; GetMandatoryParameter renders only 1, 2 and 3 as
                    ' names.
                    If CostProcess.TypeOfMovement = 0 Then
                        HoldValue = """" + "ShipmentSize is not defined correctly on record: " + Record + """"
                        GoTo EndIt
                    End If
                Catch
                    HoldValue = """" + "ShipmentSize is not defined correctly on record: " + Record + """"
                    GoTo EndIt
                End Try
                ' For a fresh MoveCost, Calculate runs once here before the overrides and again
                ' below after them; for a reused one only the later call runs.
                If bCalculated = False Then
                    FVals = CostProcess.Calculate()
                    bCalculated = True
                End If
                If Jurisdiction > 8 Then
                    Try
                        For I = 9 To Jurisdiction Step 2
                            SetDetailedPrameter(ProcessCommands(I), ProcessCommands(I + 1))
                            LocalI += 2
                        Next
                    Catch
                        HoldValue = """" + "Override is not defined correctly on record: " + Record + """"
                        GoTo EndIt
                    End Try
                End If
                Icar = CostProcess.ShipmentType
                RR = CostProcess.CarrierID
                ' This calculation, taken after the overrides, is the one the output columns are
                ' read from.
                FVals = CostProcess.Calculate()


                ' A zero in FVals(0) is treated as a failed calculation.
                RC = FVals(0)
                If RC = 0 Then
                    HoldValue = """" + "Error occured on record: " + Record + """"
                    GoTo EndIt
                End If

                Dim sb As New System.Text.StringBuilder()

                ' Each column code starts with M or V, which picks the renderer. Each value is
                ' followed by Delimiter, the last one included: with columns M1 and M3 a row reads
                ' "UP",500, for carrier UP and distance 500.
                For Each sVariable As String In DataOutput
                    Dim sIndicator As String = sVariable.Substring(0, 1)
                    If sIndicator = "M" Then
                        sb.Append(GetMandatoryParameter(sVariable))
                        sb.Append(Delimiter)
                    End If
                    If sIndicator = "V" Then
                        sb.Append(GetVariable(sVariable))
                        sb.Append(Delimiter)
                    End If

                Next
                HoldValue = sb.ToString
            End If
        End If
EndIt:
        Return HoldValue
    End Function

    ''' <summary>
    ''' Builds the 82 descriptions in the order of the codes SetCommodity assigns, so code 11 (from
    ''' STCC 2011) reads "2011 Fresh Meats".
    ''' </summary>
    Function GetCommodity() As ArrayList
        Dim Descriptions As ArrayList = New ArrayList

        With Descriptions
            .Add("01 Farm Products")
            .Add("0113 Grains")
            .Add("01195 Potatoes, Other than Sweet")
            .Add("012 Fresh Fruits/Tree Nuts")
            .Add("013 Fresh Vegetables")
            .Add("01 Other Farm Products")
            .Add("10 Metallic Ores")
            .Add("11 Coal")
            .Add("14 Non-Metallic Minerals")
            .Add("20 Food & Kindred Products")
            .Add("2011 Fresh Meats")
            .Add("202 Dairy Products")
            .Add("203 Canned Fruits/Vegetables")
            .Add("204 Grain Mill Products")
            .Add("2041 Flour")
            .Add("2042 Prepared Feeds")
            .Add("2043 Cereal Preparations")
            .Add("2044 Milled Rice/Flour/Meal")
            .Add("2045 Prepared Flour")
            .Add("2046 Corn Milling Products")
            .Add("2062 Refined Sugar")
            .Add("20821 Beer/Ale")
            .Add("2084 Wines/Brandy Spirits")
            .Add("20851 Whiskey/Blended Liquors")
            .Add("209 Misc. Food Preparations")
            .Add("20 Other Food & Kindred Products")
            .Add("21 Tobacco Products")
            .Add("24 Lumber & Wood Products")
            .Add("2421 Lumber/Dimension Stock")
            .Add("2432 Plywood or Veneer")
            .Add("24 Other Lumber & Wood Products")
            .Add("25 Furniture & Fixtures")
            .Add("26 Pulp & Paper Products")
            .Add("26211 Newsprint")
            .Add("26213 Printing Paper")
            .Add("263 Paperboard/Fibreboard")
            .Add("264 Conv Paper/Paperboard")
            .Add("26471 Sanitary Tissues")
            .Add("26 Other Paper Products")
            .Add("28 Chemicals")
            .Add("281 Industrial Chemicals")
            .Add("2812 Potassium or Sodium")
            .Add("282 Syn Fibers/Resins/Rubber")
            .Add("289 Misc Chemical Products")
            .Add("28 Other Chemicals")
            .Add("29 Petroleum or Coal Products")
            .Add("30 Rubber & Misc. Plastics")
            .Add("301 Rubber Tires/Innertubes")
            .Add("30 Other Rubber Products")
            .Add("32 Stone, Clay, Glass")
            .Add("321 Flat Glass")
            .Add("3295 Non-Metallic Minerals/Earth")
            .Add("32 Other Stone Products")
            .Add("33 Primary Metal Products")
            .Add("3312 Iron/Steel Products")
            .Add("3352 Aluminum Shapes")
            .Add("33 Other Primary Metal Products")
            .Add("34 Fabricated Metal Products")
            .Add("344 Fabric. Structural Metal")
            .Add("34 Other Fab. Metal Products")
            .Add("35 Non-Electrical Machinery")
            .Add("351 Engines/Turbines")
            .Add("352 Farm Machinery")
            .Add("353 Constr./Mining/Hand Machinery")
            .Add("35 Other Non-Elec. Machinery")
            .Add("36 Electrical Machinery")
            .Add("361 Electrical Trans Equipment")
            .Add("363 Household Appliances")
            .Add("365 Radio or TV Sets")
            .Add("36 Other Electrical Machinery")
            .Add("37 Transportation Equipment")
            .Add("37111 Automobiles")
            .Add("37112 Trucks")
            .Add("3714 Motor Vehicle Parts")
            .Add("37 Other Trans. Equipment")
            .Add("44 Freight Forwarder Traffic")
            .Add("45 Shipper Assocation Traffic")
            .Add("46 Misc. Mixed Shipments")
            .Add("461 Misc. Mixed Shipments not TOFC")
            .Add("46 Other Misc. Mixed Shipments")
            .Add("48 Hazardous Materials")
            .Add("Other Commodities")
        End With
        Return Descriptions

    End Function

    ''' <summary>
    ''' When a setting is missing, the defaults given here apply; they differ from the field initializers, with 1
    ''' against 50 for LowUnitTrainCars and 200 against 250 for MaxTonsperFtCar.
    ''' </summary>
    Sub UpdateDefaultValues(ByVal FileControlName As String)
        Dim ReturnValue As Integer
        ' The same name is given to the settings object and to each lookup.
        Dim fc As New FileCon.clsAppSettings(FileControlName)

        ReturnValue = fc.GetSettingInt(FileControlName, "Jurisdictional Calculation", 1)
        ' Residual is True only when the setting is 1, which is also the default when the setting
        ' is missing.
        Residual = False
        If ReturnValue = 1 Then Residual = True
        LowUnitTrainCars = fc.GetSettingInt(FileControlName, "Low Unit Train FtCars", 1)
        MaxSegmentDistance = fc.GetSettingInt(FileControlName, "Maximum Allowable Distance", 4000)
        MaxTonsperFtCar = fc.GetSettingInt(FileControlName, "Maximum Tons Per Car", 200)


    End Sub
    ''' <summary>
    ''' Returns the text "True" for lines it accepts and a message for all others. It accepts only
    ''' comment lines and the OUTPUT forms DATA DELIMITED, DATA INDEXED, DATA NOT with anything
    ''' after it, FILE and REPORT; MOVE, NEW and OUTPUT PARAMETERS or VARIABLES lines get the
    ''' unknown-command message.
    ''' </summary>
    Function checkForObsoleteOrAllowedCommands(ByVal InputStatement As String) As String
        Dim VarCounter As Integer
        Dim DecodeCommands() As String
        Dim sReturnValue As String = "True"
        DecodeCommands = DecodeRecord(InputStatement, CChar(" "))
        VarCounter = 0
        ' A line of spaces splits to no tokens and counts as blank.
        If DecodeCommands.Length = 0 Then Return "Blank lines are not allowed in the input file."
        If DecodeCommands(VarCounter) = "COMMENT" Then
            Return "True"

        End If
        ' A first token longer than 8 characters is accepted only if it starts with COMMENT; one
        ' of exactly 8 characters, such as COMMENTS, skips this test and ends with the
        ' unknown-command message.
        If DecodeCommands(VarCounter).Length > 8 Then
            If DecodeCommands(VarCounter).Substring(0, 7) = "COMMENT" Then
                Return "True"
            Else
                Return "Please check the document. There is an unknown command beginning a line."
            End If

        End If
        If DecodeCommands(VarCounter) = "OUTPUT" Then
            VarCounter += 1
            If DecodeCommands(VarCounter) = "DATA" Then
                VarCounter += 1
                If DecodeCommands(VarCounter) = "DELIMITED" Then
                    Return sReturnValue

                End If
                If DecodeCommands(VarCounter) = "INDEXED" Then
                    Return sReturnValue

                End If
                ' After NOT, any following token, or none, is accepted.
                If DecodeCommands(VarCounter) = "NOT" Then
                    VarCounter += 1
                    If DecodeCommands(VarCounter) = "INDEXED" Then
                        Return sReturnValue

                    End If
                    Return sReturnValue
                End If
            End If
            ' FILE and REPORT are tested at the position the DATA branch reached, so "OUTPUT FILE"
            ' matches at position 1.
            If DecodeCommands(VarCounter) = "FILE" Then
                Return sReturnValue

            End If
            If DecodeCommands(VarCounter) = "REPORT" Then
                Return sReturnValue

            End If

        End If
        Return "Please check the document. There is an unknown command beginning a line."
    End Function
    ''' <summary>
    ''' Boolean form of the test above: True for exactly the lines checkForObsoleteOrAllowedCommands
    ''' accepts, and False for the rest, blank lines included.
    ''' </summary>
    Function isObsoluteStatement(ByVal InputStatement As String) As Boolean
        Dim VarCounter As Integer

        Dim DecodeCommands() As String = DecodeRecord(InputStatement, CChar(" "))
        VarCounter = 0
        If DecodeCommands.Length = 0 Then Return False

        If DecodeCommands(VarCounter) = "COMMENT" Then
            Return True

        End If
        ' Same long-token rule as checkForObsoleteOrAllowedCommands: more than 8 characters and a
        ' COMMENT prefix give True; otherwise False.
        If DecodeCommands(VarCounter).Length > 8 Then
            If DecodeCommands(VarCounter).Substring(0, 7) = "COMMENT" Then
                Return True
            Else
                Return False
            End If

        End If
        If DecodeCommands(VarCounter) = "OUTPUT" Then
            VarCounter += 1
            If DecodeCommands(VarCounter) = "DATA" Then
                VarCounter += 1
                If DecodeCommands(VarCounter) = "DELIMITED" Then
                    Return True
                End If
                If DecodeCommands(VarCounter) = "INDEXED" Then
                    Return True
                End If
                If DecodeCommands(VarCounter) = "NOT" Then
                    VarCounter += 1
                    If DecodeCommands(VarCounter) = "INDEXED" Then
                        Return True
                    End If
                    Return True
                End If
            End If
            If DecodeCommands(VarCounter) = "FILE" Then
                Return True
            End If
            If DecodeCommands(VarCounter) = "REPORT" Then
                Return True
            End If

        End If
        Return False

    End Function


    ''' <summary>
    ''' Reads the tokens from StartLoc as key/value pairs. LocalI cycles 1 for a key and 2 for a
    ''' value, then is bumped to 3 and reset to 0, so the next token is a key again. Matching is
    ''' case-sensitive, a repeated key keeps its last value, and a key with no value after it is
    ''' dropped.
    ''' </summary>
    Private Function FillProcessingParameters(ByVal StartLoc As Integer, ByVal commands() As String) As Integer
        Dim LocalI As Integer
        Dim Head As String
        Dim Temp As String
        Dim I As Integer = 9
        For J As Integer = StartLoc To commands.Length - 1
            LocalI += 1
            If LocalI = 1 Then
                Head = commands(J)
            Else
                Temp = commands(J)
                Select Case Head
                    ' The nine fixed keys fill slots 0 to 8 and leave the override counter
                    ' unchanged.
                    Case "RR" : ProcessCommands(0) = Temp
                    Case "SG" : ProcessCommands(1) = Temp
                    Case "DIS" : ProcessCommands(2) = Temp
                    Case "FC" : ProcessCommands(3) = Temp
                    Case "NC" : ProcessCommands(4) = Temp
                    Case "OWN" : ProcessCommands(5) = Temp
                    Case "COM" : ProcessCommands(6) = Temp
                    Case "WT" : ProcessCommands(7) = Temp
                    Case "SZ" : ProcessCommands(8) = Temp
                    Case Else
                        ' Any other key is taken as an override code and stored with its value in
                        ' the next two slots from 9 on.
                        ProcessCommands(I) = Head
                        ProcessCommands(I + 1) = Temp
                        I += 2

                End Select

                LocalI += 1
                If LocalI > 2 Then LocalI = 0
            End If
        Next
        If I > 9 Then
            Return 8 + I - 9
        Else : Return 8
        End If

    End Function

    ''' <summary>
    ''' Reports whether this line's RR value differs from the last one seen, and records it when it
    ''' does. Starting at 1, or at 2 after NEW, and stepping by 2 lands on key positions; only the
    ''' first RR counts. A line without RR returns False, so the MoveCost is kept.
    ''' </summary>
    Private Function isNewRailroad(ByVal Commands() As String) As Boolean
        Dim J As Integer
        Dim I As Integer = 1
        If Commands(0) = "NEW" Then
            OldRR = ""
            I = 2
        End If
        For J = I To Commands.Length - 1 Step 2
            If Commands(J) = "RR" Then
                If Commands(J + 1) = OldRR Then Return False
                OldRR = Commands(J + 1)
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Renders one fixed field for code M1 to M9: text fields wrapped in double quotes, numbers
    ''' unquoted.
    ''' </summary>
    Private Function GetMandatoryParameter(ByVal Pram As String) As String
        Dim ReturnValue As String
        Dim value As Integer
        Dim sFirstDel As String = """"

        ' Only the single digit after M is read.
        value = CInt(Pram.Substring(1, 1))
        Dim myvalue As Double
        Dim Cars As Integer

        Select Case value
            Case 1 : ReturnValue = sFirstDel + CostProcess.CarrierID + sFirstDel
            Case 2 : ReturnValue = sFirstDel + GetShipmentType(CostProcess.ShipmentType) + sFirstDel
            Case 3 : myvalue = CostProcess.Distance : ReturnValue = myvalue.ToString
            ' FreightCar runs from 1 to 17 after SetFreightCar, so it picks one of the first 17
            ' descriptions.
            Case 4 : ReturnValue = sFirstDel & FtCarDesc(CostProcess.FreightCar - 1) & sFirstDel
            Case 5
                Cars = CostProcess.NumberOfCars
                ReturnValue = Cars.ToString
            Case 6
                ' Any ownership other than 1 is shown as "P".
                If CostProcess.CarOwnership = 1 Then
                    ReturnValue = sFirstDel + "R" + sFirstDel
                Else
                    ReturnValue = sFirstDel + "P" + sFirstDel
                End If

            ' CommodityCode from 1 to 82 picks the matching description, as GetCommodity orders
            ' them.
            Case 7 : ReturnValue = sFirstDel & URCSComm(CostProcess.CommodityCode - 1) & sFirstDel
            Case 8 : myvalue = CostProcess.ShipmentWeight : ReturnValue = myvalue.ToString
            Case 9
                ' Other movement types leave ReturnValue as Nothing, which appends as an empty
                ' column.
                If CostProcess.TypeOfMovement = 1 Then
                    ReturnValue = sFirstDel + "Single" + sFirstDel

                ElseIf CostProcess.TypeOfMovement = 2 Then
                    ReturnValue = sFirstDel + "Multiple" + sFirstDel
                ElseIf CostProcess.TypeOfMovement = 3 Then
                    ReturnValue = sFirstDel + "Unit" + sFirstDel
                End If

        End Select
        Return ReturnValue


    End Function
    ''' <summary>
    ''' Reverse of SetShipmentType. The field is read straight from CostProcess; Index appears only
    ''' in the error text, and no code 5 is mapped.
    ''' </summary>
    Private Function GetShipmentType(ByVal Index As Integer) As String
        If CostProcess.ShipmentType = 1 Then Return "OT"
        If CostProcess.ShipmentType = 2 Then Return "OD"
        If CostProcess.ShipmentType = 3 Then Return "RT"
        If CostProcess.ShipmentType = 4 Then Return "RD"
        If CostProcess.ShipmentType = 6 Then Return "IA"
        If CostProcess.ShipmentType = 7 Then Return "IR"
        Return "Error Shipment Type = " + Index.ToString

    End Function

    ''' <summary>
    ''' Renders one result column for a code "V" plus the typed token. Numbered codes map to
    ''' positions in FVals, derived codes are computed from them, and codes that match nothing give
    ''' an empty column.
    ''' </summary>
    Private Function GetVariable(ByVal Pram As String) As String
        Dim NewValues() As Double
        Dim HoldValue As Integer
        Dim HoldChar As String
        Dim TtlTons As Double

        ' A four-character code means three characters after the V.
        If Pram.Length = 4 Then
            ' A code that is not a number gives an empty column, as a code in the gaps does.
            If Not Integer.TryParse(Pram.Substring(1, Pram.Length - 1), HoldValue) Then Return ""
            ' Each range shifts the code onto consecutive FVals positions: V101–V111 give 1–11,
            ' V201–V248 12–59, V250–V290 60–100, V301–V334 101–134, V401–V499 135–233, V501–V537
            ' 238–274, V540–V566 275–301 and V570–V587 302–319. Codes in the gaps, such as V249 or
            ' V538, reach Case Else and return "".
            If HoldValue > 100 And HoldValue <= 111 Then Return FVals(HoldValue - 100).ToString
            If HoldValue > 200 And HoldValue <= 248 Then Return FVals(HoldValue - 189).ToString
            If HoldValue > 249 And HoldValue <= 290 Then Return FVals(HoldValue - 190).ToString
            If HoldValue > 300 And HoldValue <= 334 Then Return FVals(HoldValue - 200).ToString
            If HoldValue > 400 And HoldValue <= 499 Then Return FVals(HoldValue - 266).ToString
            If HoldValue > 500 And HoldValue <= 537 Then Return FVals(HoldValue - 263).ToString
            If HoldValue > 539 And HoldValue <= 566 Then Return FVals(HoldValue - 265).ToString
            If HoldValue > 569 And HoldValue <= 587 Then Return FVals(HoldValue - 268).ToString
            ' Codes 601 to 695 each name one position directly, with no regular step between them.
            Select Case HoldValue
                Case 601 : Return FVals(17).ToString
                Case 602 : Return FVals(19).ToString
                Case 603 : Return FVals(21).ToString
                Case 604 : Return FVals(32).ToString
                Case 605 : Return FVals(34).ToString
                Case 606 : Return FVals(36).ToString
                Case 607 : Return FVals(55).ToString
                Case 608 : Return FVals(57).ToString
                Case 609 : Return FVals(59).ToString
                Case 610 : Return FVals(66).ToString
                Case 611 : Return FVals(68).ToString
                Case 612 : Return FVals(70).ToString
                Case 613 : Return FVals(72).ToString
                Case 614 : Return FVals(74).ToString
                Case 615 : Return FVals(76).ToString
                Case 616 : Return FVals(78).ToString
                Case 617 : Return FVals(91).ToString
                Case 618 : Return FVals(92).ToString
                Case 619 : Return FVals(93).ToString
                Case 620 : Return FVals(96).ToString
                Case 621 : Return FVals(98).ToString
                Case 622 : Return FVals(100).ToString
                Case 623 : Return FVals(116).ToString
                Case 624 : Return FVals(118).ToString
                Case 625 : Return FVals(120).ToString
                Case 626 : Return FVals(129).ToString
                Case 627 : Return FVals(130).ToString
                Case 628 : Return FVals(131).ToString
                Case 629 : Return FVals(132).ToString
                Case 630 : Return FVals(133).ToString
                Case 631 : Return FVals(134).ToString
                Case 632 : Return FVals(139).ToString
                Case 633 : Return FVals(143).ToString
                Case 634 : Return FVals(145).ToString
                Case 635 : Return FVals(147).ToString
                Case 636 : Return FVals(149).ToString
                Case 637 : Return FVals(161).ToString
                Case 638 : Return FVals(163).ToString
                Case 639 : Return FVals(165).ToString
                Case 640 : Return FVals(168).ToString
                Case 641 : Return FVals(172).ToString
                Case 642 : Return FVals(174).ToString
                Case 643 : Return FVals(176).ToString
                Case 644 : Return FVals(187).ToString
                Case 645 : Return FVals(189).ToString
                Case 646 : Return FVals(191).ToString
                Case 647 : Return FVals(193).ToString
                Case 648 : Return FVals(195).ToString
                Case 649 : Return FVals(197).ToString
                Case 650 : Return FVals(199).ToString
                Case 651 : Return FVals(201).ToString
                Case 652 : Return FVals(203).ToString
                Case 653 : Return FVals(205).ToString
                Case 654 : Return FVals(207).ToString
                Case 655 : Return FVals(209).ToString
                Case 656 : Return FVals(211).ToString
                Case 657 : Return FVals(213).ToString
                Case 658 : Return FVals(215).ToString
                Case 659 : Return FVals(220).ToString
                Case 660 : Return FVals(221).ToString
                Case 661 : Return FVals(222).ToString
                Case 662 : Return FVals(223).ToString
                Case 663 : Return FVals(224).ToString
                Case 664 : Return FVals(225).ToString
                Case 665 : Return FVals(232).ToString
                Case 666 : Return FVals(233).ToString
                Case 667 : Return FVals(234).ToString
                Case 668 : Return FVals(235).ToString
                Case 669 : Return FVals(236).ToString
                Case 670 : Return FVals(237).ToString
                Case 671 : Return FVals(240).ToString
                Case 672 : Return FVals(242).ToString
                Case 673 : Return FVals(244).ToString
                Case 674 : Return FVals(247).ToString
                Case 675 : Return FVals(249).ToString
                Case 676 : Return FVals(251).ToString
                Case 677 : Return FVals(254).ToString
                Case 678 : Return FVals(256).ToString
                Case 679 : Return FVals(258).ToString
                Case 680 : Return FVals(261).ToString
                Case 681 : Return FVals(263).ToString
                Case 682 : Return FVals(265).ToString
                Case 683 : Return FVals(268).ToString
                Case 684 : Return FVals(271).ToString
                Case 685 : Return FVals(278).ToString
                Case 686 : Return FVals(280).ToString
                Case 687 : Return FVals(282).ToString
                Case 688 : Return FVals(295).ToString
                Case 689 : Return FVals(289).ToString
                Case 690 : Return FVals(291).ToString
                Case 691 : Return FVals(293).ToString
                Case 692 : Return FVals(297).ToString
                Case 693 : Return FVals(299).ToString
                Case 694 : Return FVals(301).ToString
                Case 695 : Return FVals(304).ToString
                Case Else

                    ' Derived values: 0 is FVals(0), plus FVals(319) when Residual; 1 is
                    ' FVals(320); 2 is 0 times 1; 3 is FVals(274); 4 is 0 plus 3; 5 is 2 plus 3.
                    ' With FVals(0) 1000, FVals(320) 1.1 and FVals(274) 50, Residual off, codes
                    ' 696 to 701 give 1000, 1.1, 1100, 50, 1050 and 1150. Unlisted codes fall
                    ' through to "".
                    ReDim NewValues(6)
                    NewValues(0) = FVals(0)
                    If Residual Then
                        NewValues(0) = NewValues(0) + FVals(319)
                    End If

                    NewValues(1) = FVals(320)
                    NewValues(2) = NewValues(0) * NewValues(1)
                    NewValues(3) = FVals(274)
                    NewValues(4) = NewValues(0) + NewValues(3)
                    NewValues(5) = NewValues(2) + NewValues(3)
                    If HoldValue = 696 Then Return NewValues(0).ToString
                    If HoldValue = 697 Then Return NewValues(1).ToString
                    If HoldValue = 698 Then Return NewValues(2).ToString
                    If HoldValue = 699 Then Return NewValues(3).ToString
                    If HoldValue = 700 Then Return NewValues(4).ToString
                    If HoldValue = 701 Then Return NewValues(5).ToString
                    If HoldValue = 702 Then
                        ' Codes 702 and 703 divide by weight times cars times 20: with weight 100
                        ' and 2 cars the divisor is 4000, so 1050 gives 0.2625. ProcessMove
                        ' rejects a zero weight or car count before this.
                        TtlTons = NewValues(4) / (CostProcess.ShipmentWeight * CostProcess.NumberOfCars * 20)
                        Return TtlTons.ToString
                    End If
                    If HoldValue = 703 Then
                        TtlTons = NewValues(5) / (CostProcess.ShipmentWeight * CostProcess.NumberOfCars * 20)
                        Return TtlTons.ToString
                    End If

            End Select

        Else
            ' Other lengths match only 499A to 499D, which read positions 234 to 237, the same
            ' positions as V667 to V670.
            HoldChar = Pram.Substring(1, Pram.Length - 1)
            If HoldChar = "499A" Then Return FVals(234).ToString
            If HoldChar = "499B" Then Return FVals(235).ToString
            If HoldChar = "499C" Then Return FVals(236).ToString
            If HoldChar = "499D" Then Return FVals(237).ToString

        End If
        Return ""

    End Function

    Private Sub SetCarrierID(ByVal RR As String)
        CostProcess.CarrierID = RR
    End Sub
    ''' <summary>
    ''' Codes map to 1, 2, 3, 4, 6 and 7; any other text leaves ShipmentType unchanged.
    ''' </summary>
    Private Sub SetShipmentType(ByVal MT As String)
        If MT = "OT" Then CostProcess.ShipmentType = 1
        If MT = "OD" Then CostProcess.ShipmentType = 2
        If MT = "RT" Then CostProcess.ShipmentType = 3
        If MT = "RD" Then CostProcess.ShipmentType = 4
        If MT = "IA" Then CostProcess.ShipmentType = 6
        If MT = "IR" Then CostProcess.ShipmentType = 7

    End Sub
    Private Sub SetDistance(ByVal Value As String)
        ' CInt throws on blank or non-numeric text and rounds fractions, with halves going to the
        ' even number.
        CostProcess.Distance = CInt(Value)
    End Sub
    Private Sub SetFreightCar(ByVal FC As String)
        Dim TempE As Integer = CInt(FC)
        ' A car type of 0 or above 17 is stored as 17.
        If TempE = 0 Or TempE > 17 Then TempE = 17
        CostProcess.FreightCar = TempE

    End Sub
    Private Sub SetNumberOfCars(ByVal NC As String)

        CostProcess.NumberOfCars = CInt(NC)
    End Sub
    Private Sub SetCarOwner(ByVal OWNER As String)
        ' Only R and P change the field.
        If OWNER = "R" Then CostProcess.CarOwnership = 1
        If OWNER = "P" Then CostProcess.CarOwnership = 2

    End Sub

    ''' <summary>
    ''' Maps an STCC code to the position of its description plus one. The first two digits choose
    ''' the group, exact longer codes choose a named entry, and any other code in a group goes to
    ''' that group's Other entry: "2041" gives 15, "20999" gives 26, and "99" or blank gives 82.
    ''' </summary>
    Private Sub SetCommodity(ByVal STCC As String)
        Dim CommLength As Integer
        Dim TempCC As Integer = 0
        STCC = STCC.Trim
        CommLength = STCC.Length
        ' Codes shorter than two characters skip every group and end as 82.
        If CommLength > 1 Then
            If STCC.Substring(0, 2) = "01" Then
                If CommLength = 2 And STCC = "01" Then TempCC = 1
                If CommLength = 5 And STCC = "01195" Then TempCC = 3
                If CommLength = 4 And STCC = "0113" Then TempCC = 2
                If CommLength = 3 Then
                    If STCC = "012" Then TempCC = 4
                    If STCC = "013" Then TempCC = 5
                End If
                ' Any other code beginning 01, such as "0119", gets the Other Farm Products entry.
                If TempCC = 0 Then TempCC = 6
            End If
            If STCC.Substring(0, 2) = "10" Then TempCC = 7
            If STCC.Substring(0, 2) = "11" Then TempCC = 8
            If STCC.Substring(0, 2) = "14" Then TempCC = 9
            If STCC.Substring(0, 2) = "20" Then
                If STCC.Length = 2 Then TempCC = 10
                If STCC.Length = 3 Then
                    If STCC = "202" Then TempCC = 12
                    If STCC = "203" Then TempCC = 13
                    If STCC = "204" Then TempCC = 14
                    If STCC = "209" Then TempCC = 25
                End If
                If STCC.Length = 4 Then
                    If STCC = "2011" Then TempCC = 11
                    If STCC = "2041" Then TempCC = 15
                    If STCC = "2042" Then TempCC = 16
                    If STCC = "2043" Then TempCC = 17
                    If STCC = "2044" Then TempCC = 18
                    If STCC = "2045" Then TempCC = 19
                    If STCC = "2046" Then TempCC = 20
                    If STCC = "2062" Then TempCC = 21
                    If STCC = "2084" Then TempCC = 23
                End If
                If STCC.Length = 5 And STCC = "20821" Then TempCC = 22
                If STCC.Length = 5 And STCC = "20851" Then TempCC = 24
                If TempCC = 0 Then TempCC = 26
            End If
            If STCC.Substring(0, 2) = "21" Then TempCC = 27
            If STCC.Substring(0, 2) = "24" Then
                If STCC.Length = 2 Then TempCC = 28
                If STCC.Length = 4 Then
                    If STCC = "2421" Then TempCC = 29
                End If
                ' "2432" is matched at any length test, with the same result as a length-4 test.
                If STCC = "2432" Then TempCC = 30
                If TempCC = 0 Then TempCC = 31
            End If
            If STCC.Substring(0, 2) = "25" Then TempCC = 32
            If STCC.Substring(0, 2) = "26" Then
                If STCC.Length = 2 Then TempCC = 33
                If STCC.Length = 3 Then
                    If STCC = "263" Then TempCC = 36
                    If STCC = "264" Then TempCC = 37
                End If
                If STCC.Length = 5 Then
                    If STCC = "26211" Then TempCC = 34
                    If STCC = "26213" Then TempCC = 35
                    If STCC = "26471" Then TempCC = 38
                End If
                If TempCC = 0 Then TempCC = 39
            End If
            If STCC.Substring(0, 2) = "28" Then
                If STCC.Length = 2 Then TempCC = 40
                If STCC.Length = 3 Then
                    If STCC = "281" Then TempCC = 41
                    If STCC = "282" Then TempCC = 43
                    If STCC = "289" Then TempCC = 44
                End If
                If STCC.Length = 4 And STCC = "2812" Then TempCC = 42
                If TempCC = 0 Then TempCC = 45
            End If
            If STCC.Substring(0, 2) = "29" Then TempCC = 46
            If STCC.Substring(0, 2) = "30" Then
                If STCC.Length = 2 Then TempCC = 47
                If STCC.Length = 3 And STCC = "301" Then TempCC = 48
                If TempCC = 0 Then TempCC = 49
            End If
            If STCC.Substring(0, 2) = "32" Then
                If STCC.Length = 2 Then TempCC = 50
                If STCC.Length = 3 And STCC = "321" Then TempCC = 51
                If STCC.Length = 4 And STCC = "3295" Then TempCC = 52
                If TempCC = 0 Then TempCC = 53
            End If
            If STCC.Substring(0, 2) = "33" Then
                If STCC.Length = 2 Then TempCC = 54
                If STCC.Length = 4 Then
                    If STCC = "3312" Then TempCC = 55
                    If STCC = "3352" Then TempCC = 56
                End If
                If TempCC = 0 Then TempCC = 57
            End If
            If STCC.Substring(0, 2) = "34" Then
                If STCC.Length = 2 Then TempCC = 58
                If STCC.Length = 3 And STCC = "344" Then TempCC = 59
                If TempCC = 0 Then TempCC = 60
            End If
            If STCC.Substring(0, 2) = "35" Then
                If STCC.Length = 2 Then TempCC = 61
                If STCC.Length = 3 Then
                    If STCC = "351" Then TempCC = 62
                    If STCC = "352" Then TempCC = 63
                    If STCC = "353" Then TempCC = 64
                End If
                If TempCC = 0 Then TempCC = 65
            End If
            If STCC.Substring(0, 2) = "36" Then
                If STCC.Length = 2 Then TempCC = 66
                If STCC.Length = 3 Then
                    If STCC = "361" Then TempCC = 67
                    If STCC = "363" Then TempCC = 68
                    If STCC = "365" Then TempCC = 69
                End If
                If TempCC = 0 Then TempCC = 70

            End If
            If STCC.Substring(0, 2) = "37" Then
                If STCC.Length = 2 Then TempCC = 71
                If STCC.Length = 4 And STCC = "3714" Then TempCC = 74
                If STCC.Length = 5 Then
                    If STCC = "37111" Then TempCC = 72
                    If STCC = "37112" Then TempCC = 73
                End If
                If TempCC = 0 Then TempCC = 75
            End If
            If STCC.Substring(0, 2) = "44" Then TempCC = 76
            If STCC.Substring(0, 2) = "45" Then TempCC = 77
            If STCC.Substring(0, 2) = "46" Then
                If STCC.Length = 2 Then TempCC = 78
                If STCC.Length = 3 And STCC = "461" Then TempCC = 79
                If TempCC = 0 Then TempCC = 80
            End If
            If STCC.Substring(0, 2) = "48" Then TempCC = 81
        End If
        ' A code whose first two digits match no group gets "Other Commodities".
        If TempCC = 0 Then TempCC = 82
        CostProcess.CommodityCode = TempCC

    End Sub

    Private Sub SetWeightOfShipment(ByVal WT As String)
        ' CDbl throws on blank or non-numeric text, which ProcessMove reports as a ShipmentWeight
        ' error.
        CostProcess.ShipmentWeight = CDbl(WT)
    End Sub
    Private Sub SetTypeOfMovement(ByVal CMT As String)
        ' CInt throws on blank or non-numeric text, which ProcessMove reports as a ShipmentSize
        ' error.
        CostProcess.TypeOfMovement = CInt(CMT)
    End Sub

    ''' <summary>
    ''' Applies one numbered override. Codes outside 1 to 64, and code 34, change nothing. A code or
    ''' value that does not parse is passed on to ProcessMove, which reports the line.
    ''' </summary>
    Private Sub SetDetailedPrameter(ByVal sCommand As String, ByVal CostParm As String)
        Dim Command As Integer
        Dim Value As Double
        ' CInt rounds, so "3.6" is taken as code 4; the value is parsed only for codes inside the
        ' range.
        Command = CInt(sCommand)
        If Command > 0 And Command < 65 Then
            Value = CDbl(CostParm)
            If Command = 1 Then CostProcess.Circuity = Value
            If Command = 2 Then CostProcess.TareWeight = Value
            If Command = 3 Then CostProcess.LERatio = Value
            If Command = 4 Then CostProcess.SPRatio = Value
            If Command = 5 Then CostProcess.ThroughLoco = Value
            If Command = 6 Then CostProcess.WayLoco = Value
            If Command = 7 Then CostProcess.UnitLoco = Value
            If Command = 8 Then CostProcess.WeightThrough = Value
            If Command = 9 Then CostProcess.WeightWay = Value
            If Command = 10 Then CostProcess.WeightUnit = Value
            If Command = 11 Then CostProcess.ThroughCWages = Value
            If Command = 12 Then CostProcess.WayCWages = Value
            If Command = 13 Then CostProcess.UnitCWages = Value
            If Command = 14 Then CostProcess.ThroughMiles = Value
            If Command = 15 Then CostProcess.WayMiles = Value
            If Command = 16 Then CostProcess.UnitMiles = Value
            If Command = 17 Then CostProcess.IndustrySwitches = Value
            If Command = 18 Then CostProcess.InterChangeSwitches = Value
            If Command = 19 Then CostProcess.MilesIISW = Value
            If Command = 20 Then CostProcess.MilesInterSW = Value

            If Command = 21 Then CostProcess.CDIndSW = Value
            If Command = 22 Then CostProcess.CDIntSW = Value
            If Command = 23 Then CostProcess.CDIISW = Value
            If Command = 24 Then CostProcess.CDIASW = Value
            If Command = 25 Then CostProcess.CDIESW = Value
            If Command = 26 Then CostProcess.CDLUIndSW = Value
            If Command = 27 Then CostProcess.CDLUIASW = Value
            If Command = 28 Then CostProcess.CDLUIESW = Value
            If Command = 29 Then CostProcess.CMIndSW = Value
            If Command = 30 Then CostProcess.CMIntSW = Value
            If Command = 31 Then CostProcess.CMIISW = Value
            If Command = 32 Then CostProcess.CMIASW = Value
            If Command = 33 Then CostProcess.CMIESW = Value
            If Command = 35 Then CostProcess.FCInt = Value
            If Command = 36 Then CostProcess.FCIISW = Value
            If Command = 37 Then CostProcess.FCIASW = Value
            If Command = 38 Then CostProcess.FCIESW = Value
            If Command = 39 Then CostProcess.SWEngMinInd = Value
            If Command = 40 Then CostProcess.SWEngMinInt = Value
            If Command = 41 Then CostProcess.SWEngMinII = Value
            If Command = 42 Then CostProcess.SWEngMinIA = Value
            If Command = 43 Then CostProcess.SWEngMinIE = Value
            If Command = 44 Then CostProcess.CDRun = Value
            If Command = 45 Then CostProcess.CDYard = Value
            If Command = 46 Then CostProcess.CMCD = Value
            If Command = 47 Then CostProcess.RRCMCharge = Value
            If Command = 48 Then CostProcess.RRCDCharge = Value
            If Command = 49 Then CostProcess.CMRent = Value
            If Command = 50 Then CostProcess.GenOverhead = Value
            If Command = 51 Then
                ' Only a value of exactly 1 sets Accessorial; any other number clears it.
                If Value = 1.0# Then
                    CostProcess.Accessorial = True
                Else
                    CostProcess.Accessorial = False
                End If
            End If
            If Command = 52 Then CostProcess.TonsLake = Value
            If Command = 53 Then CostProcess.TonsCoal = Value
            If Command = 54 Then CostProcess.TonsOre = Value
            If Command = 55 Then CostProcess.TonsMarine = Value
            If Command = 56 Then CostProcess.TFCTrailers = Value
            If Command = 57 Then CostProcess.TFCperFlat = Value
            If Command = 58 Then CostProcess.TFCPlanCode = Value
            If Command = 59 Then CostProcess.TFCLineMi = Value
            If Command = 60 Then CostProcess.TFCTrailerDays = Value
            If Command = 61 Then CostProcess.TFCTareWT = Value
            If Command = 62 Then CostProcess.TFCLERatio = Value
            If Command = 63 Then
                ' As with Accessorial, only exactly 1 sets TFCIsRef.
                If Value = 1.0# Then
                    CostProcess.TFCIsRef = True
                Else : CostProcess.TFCIsRef = False
                End If
            End If
            If Command = 64 Then CostProcess.AutosShip = Value


        End If

    End Sub


    ''' <summary>
    ''' For PRAM, maps the nine fixed keys to M1 to M9 and anything else to "". For VARI, any token
    ''' becomes "V" plus its trimmed text. Any other Type gives Nothing.
    ''' </summary>
    Private Function CodeOutputString(ByVal Command As String, ByVal Type As String) As String
        If Type = "PRAM" Then
            If Command = "RR" Then Return "M1"
            If Command = "SG" Then Return "M2"
            If Command = "DIS" Then Return "M3"
            If Command = "FC" Then Return "M4"
            If Command = "NC" Then Return "M5"
            If Command = "OWN" Then Return "M6"
            If Command = "COM" Then Return "M7"
            If Command = "WT" Then Return "M8"
            If Command = "SZ" Then Return "M9"
            Return ""
        ElseIf Type = "VARI" Then
            Return "V" + Command.Trim
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Splits on one character and drops empty pieces: "MOVE  RR  UP" gives three tokens and a
    ''' blank line gives an empty array. Later comparisons on the tokens are case-sensitive.
    ''' </summary>
    Private Function DecodeRecord(ByVal Record As String, ByVal Delimiter As Char) As String()
        Dim values As New ArrayList()

        For Each part As String In Record.Split(Delimiter)
            If part <> String.Empty Then
                values.Add(part)
            End If
        Next part

        Return CType(values.ToArray(GetType(String)), String())
    End Function

End Class
