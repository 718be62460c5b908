' Computes a variable-cost breakdown for one rail shipment from a per-carrier factor table. The
' constructor receives the table source, and CarrierID loads that carrier's factors into dEdata
' once. The shipment properties validate their indexes and raise the sticky Problem flag on any
' bad value. Most other properties read or overwrite one dEdata slot, found from a block base plus
' the car type, or a plain field, and only while the current move, cost type, owner or car type
' makes them apply. Calculate clears the output array and, when nothing was flagged, Calculations
' runs the helper formulas in a fixed order, writes cost amounts to RESULT and factors, counts and
' amounts to FVALS, and puts the sum of RESULT 1 to 95 in FVALS(0). Later runs on the same object
' keep the first run's table adjustments and counts, and honour values the caller changed in
' between; these are found by comparing against values saved when each run ends.
Option Explicit On

Imports System.Math
Imports AlleDex

''' <summary>
''' One instance carries state from run to run: NCALL, the values saved at the end of each run, and
''' every table slot written by a property or by UNITADJ. Nothing shown resets any of these, so a
''' new shipment that needs the first-run defaults again needs a new instance.
''' </summary>
Public Class MoveCost
    ''' <summary>
    ''' Highest index of the initial dEdata array. Loading a carrier replaces that array with the
    ''' one the table returns. The highest slot Calculations reads is 973, the last RESIDL rate.
    ''' </summary>
    Private Const ETableCells As Integer = 974
    ''' <summary>
    ''' Highest index of FVALS, the array callers receive. Calculations and ClearFVals both work on
    ''' slots 0 to 320 only, so slot 321 keeps its initial zero.
    ''' </summary>
    Public Const FValCells As Integer = 321
    ''' <summary>
    ''' Highest index of RESULT. Slots 1 to 95 feed TotalVariableCost. Slot 96 takes the CLOSS
    ''' amount, which is reported in FVALS(274) but is outside that sum.
    ''' </summary>
    Private Const ResCells As Integer = 96
    ''' <summary>
    ''' Sticky error flag. The constructor sets it when no table is given, and Problem sets it when
    ''' a setter rejects a value. Nothing shown clears it, so from then on Calculate returns only
    ''' zeros.
    ''' </summary>
    Private bProblems As Boolean
    Private bDataLoaded As Boolean
    ''' <summary>
    ''' Apart from the constructor, only CheckCalc reads or sets this. It lets CheckCalc skip
    ''' recalculating once a run has produced a positive total.
    ''' </summary>
    Private bCostCalc As Boolean
    ''' <summary>
    ''' Decides whether the accessorial steps run for owner 1. The first counted run sets it from
    ''' OwnIdx, so a False assigned through Accessorial before that run is replaced by True.
    ''' </summary>
    Private bAccessorial As Boolean
    ''' <summary>
    ''' True when CMRent was given a rent that differs from the table default for the car type. PLCR
    ''' then multiplies the rent amount by the GenOverhead factor.
    ''' </summary>
    Private bPrvCarRent As Boolean
    Private ETable As UnitFactors
    ''' <summary>
    ''' Carrier factor table. Per-car-type values sit in 18-slot blocks read as base + FtCarIdx
    ''' (bases 421, 439, 457 up to 925). Ownership rates sit in 21-slot blocks from 66 to 318, read
    ''' as base + LNCALL. Commodity factors are read as 339 + ComIdx. Single factors sit below 66
    ''' and from 944 up.
    ''' </summary>
    Private dEdata(ETableCells) As Double
    ''' <summary>
    ''' Cost amounts written by the helper subs. Calculations zeroes slots 1 to 96 at the start of
    ''' every run, so any step that does not run leaves its slots at zero.
    ''' </summary>
    Private RESULT(ResCells) As Double
    ''' <summary>
    ''' Calculate returns this array itself, not a copy, so the next Calculate overwrites what an
    ''' earlier caller holds. Slot 0 holds the total; most other slots pair a factor with the amount
    ''' it produced.
    ''' </summary>
    Private FVALS(FValCells) As Double
    ''' <summary>
    ''' Slots 1 to 8 hold ThrMile, UTmile, WayMile, FtCIISW, CDRunning, CDayYard, circuity and ELRAT
    ''' as they stood when the last run ended.
    ''' </summary>
    Private SaveVar(10) As Double
    ''' <summary>
    ''' Set at the start of every later run, slots 1 to 8, when the current value differs from
    ''' SaveVar. A True flag makes MILES, IIIISW or the car-day steps keep the caller's value
    ''' instead of recomputing it.
    ''' </summary>
    Private VarChanged(10) As Boolean
    ''' <summary>
    ''' Distance input. MILES multiplies it by circuity, e.g. 500 × 1.1 = 550.
    ''' </summary>
    Private SLMiles As Double
    ''' <summary>
    ''' Tons per car. Calculations multiplies it by the car count into ShipWT, e.g. 90 tons and 4
    ''' cars give 360.
    ''' </summary>
    Private ShipTons As Double
    Private NumInterSW As Double
    ''' <summary>
    ''' Through, unit and way mileages before ELRAT is applied. MILES writes them on each move 1 to
    ''' 5 run, and the ThroughMiles, UnitMiles and WayMiles setters let the caller override them for
    ''' the next run.
    ''' </summary>
    Private ThrMile As Double
    Private UTmile As Double
    Private WayMile As Double
    ''' <summary>
    ''' Each mileage above multiplied by ELRAT; TotMileER is their sum. TotMileER drives CARmil and
    ''' the tare ton-miles.
    ''' </summary>
    Private ThrMileER As Double
    Private TotMileER As Double
    ''' <summary>
    ''' Computed by the car-day charge step or by ROCDAY unless the caller changed CDYard since the
    ''' last run. The move 6 and 7 accessorial step also overwrites it.
    ''' </summary>
    Private CDayYard As Double
    Private UtMileER As Double
    Private WayMileER As Double
    Private AutoShip As Double
    ''' <summary>
    ''' Plan code used with car type 11; a run defaults it to 2 while it is still zero. A value of 4
    ''' zeroes the ownership amounts, and TCUPDS, OPSTCO and OPSTCR branch on exact code values.
    ''' </summary>
    Private TfcPlan As Double
    ''' <summary>
    ''' Unit count for car type 11. A run fills it with TFCperFlat × cars while it is still zero.
    ''' </summary>
    Private ShipTCU As Double
    ''' <summary>
    ''' Computed from CARmil and the CMCD divisor unless the caller changed CDRun since the last
    ''' run.
    ''' </summary>
    Private CDRunning As Double
    Private UtWage As Double
    Private WayWage As Double
    Private ThrWage As Double
    Private OtrMarine As Double
    Private FCInterSW As Double
    ''' <summary>
    ''' Car count kept as a Double. For car type 11, Calculations uses the derived NfuTCU in its
    ''' place once CMTOFC has run.
    ''' </summary>
    Private FtCars As Double
    ''' <summary>
    ''' IIIISW rewrites this on every move 1 to 5 run as InterChanges × cars × ELRAT, so a value set
    ''' through FCInt is replaced there.
    ''' </summary>
    Private FCInterChangeSW As Double
    Private FCIntraSW As Double
    ''' <summary>
    ''' IIIISW recomputes this as CARmil over the MilesIISW slot unless the caller changed it since
    ''' the last run.
    ''' </summary>
    Private FtCIISW As Double
    ''' <summary>
    ''' IIIISW rewrites this on every move 1 to 5 run as CLOT × the SPRatio slot.
    ''' </summary>
    Private Nidswe As Double
    ''' <summary>
    ''' Owner 1 charges. A nonzero PdCarMile or PdCarDy makes ACROCM or ACROCD price the cost
    ''' instead of the table-rate ROCMIL or ROCDAY.
    ''' </summary>
    Private PdCarMile As Double
    Private PdCarDy As Double
    ''' <summary>
    ''' Owner 2 rent. PLCR receives it ByRef and prices CARmil with it.
    ''' </summary>
    Private PdCarRent As Double
    Private TonLake As Double
    Private TonCoal As Double
    Private TonOre As Double
    ''' <summary>
    ''' Set on the first run inside IIIISW by move type: 0, 1, 1 and 2 for moves 1 to 4. Later runs
    ''' use it as the caller left it.
    ''' </summary>
    Private InterChanges As Double
    ''' <summary>
    ''' These indexes are zero until set. ParametersSet refuses a run while any of them is out of
    ''' range, and FtCarIdx selects the slot inside every 18-slot block.
    ''' </summary>
    Private FtCarIdx As Integer
    Private CostMoveIdx As Integer
    Private MoveIdx As Integer
    Private OwnIdx As Integer
    Private ComIdx As Integer
    ''' <summary>
    ''' Counts only runs that passed ParametersSet. Run 1 applies defaults and table adjustments;
    ''' later runs keep the values the caller changed in between.
    ''' </summary>
    Private NCALL As Integer
    ''' <summary>
    ''' For car type 11, selects the tare in slot 946 instead of 947, and the OPSTCR cost path
    ''' instead of OPSTCO.
    ''' </summary>
    Private RefTCU As Boolean
    Private sCarrierID As String

    ''' <summary>
    ''' A Nothing table flags the object for good. Otherwise the run counter starts at zero, and
    ''' nothing can be calculated until CarrierID loads a carrier.
    ''' </summary>
    Public Sub New(ByVal ETableData As UnitFactors)
        If ETableData IsNot Nothing Then
            ETable = ETableData
            bProblems = False
            bDataLoaded = False
            bCostCalc = False
            NCALL = 0
            For i As Integer = 0 To 8 Step 1
                VarChanged(i) = False
            Next
        Else
            bProblems = True
        End If
    End Sub
    ''' <summary>
    ''' sCarrierID is assigned before the read is tried, so the getter returns the id even when
    ''' loading failed.
    ''' </summary>
    Public Property CarrierID() As String
        Get
            Return sCarrierID
        End Get
        Set(ByVal value As String)
            ' The table loads only once, so later CarrierID assignments are ignored. An id missing
            ' from the table flags the object; with no table the object is flagged already.
            If Not bDataLoaded And ETable IsNot Nothing Then
                If ETable.RailroadAbbrevExists(value) Then
                    sCarrierID = value
                    ' A read failure leaves bDataLoaded False, so ParametersSet fails and Calculate
                    ' returns zeros without raising.
                    Try
                        dEdata = ETable.GetETableData(value)
                        bDataLoaded = True
                    Catch
                        Dim sMessage As String = String.Format("Error Reading Unit Costs for {0} Data does not exist for railroad", value)
                    End Try
                Else
                    Problem = True
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' Move type 1 to 7. Types 1 to 5 take the MILES path of Calculations; 6 and 7 take the CCIAIR
    ''' and IITERM path. Many gated properties below test it, so set it before them.
    ''' </summary>
    Public Property ShipmentType() As Integer
        Get
            Return MoveIdx
        End Get
        Set(ByVal value As Integer)
            If (value > 0) And (value < 8) Then
                MoveIdx = value
            Else
                Problem = True
            End If
        End Set

    End Property
    ''' <summary>
    ''' Rejects zero and negatives. ParametersSet refuses a run while the distance is still zero.
    ''' </summary>
    Public Property Distance() As Double
        Get
            Return SLMiles
        End Get
        Set(ByVal value As Double)
            If value > 0 Then
                SLMiles = value
            Else
                Problem = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Car type 1 to 18. It chooses the slot in each per-car block and the Calculations branch: 11
    ''' and 12 have their own formulas, and every other type shares CM, GTM and LUM.
    ''' </summary>
    Public Property FreightCar() As Integer
        Get
            Return FtCarIdx
        End Get
        Set(ByVal value As Integer)
            If (value > 0) And (value < 19) Then
                FtCarIdx = value
            Else
                Problem = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored as a Double in FtCars; the getter rounds it with CInt.
    ''' </summary>
    Public Property NumberOfCars() As Integer
        Get
            Return CInt(FtCars)
        End Get
        Set(ByVal value As Integer)
            If value > 0 Then
                FtCars = value
            Else
                Problem = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Owner 1 or 2. Owner 1 gets the car-mile, car-day and accessorial steps, owner 2 the PLCR
    ''' rent step. RESIDL picks the first or second rate of each pair by this value.
    ''' </summary>
    Public Property CarOwnership() As Integer
        Get
            Return OwnIdx
        End Get
        Set(ByVal value As Integer)
            If (value > 0) And (value < 3) Then
                OwnIdx = value
            Else
                Problem = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Commodity 1 to 82, read as dEdata(339 + code), so the codes map to slots 340 to 421.
    ''' </summary>
    Public Property CommodityCode() As Integer
        Get
            Return ComIdx
        End Get
        Set(ByVal value As Integer)
            If (value > 0) And (value < 83) Then
                ComIdx = value
            Else
                Problem = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Tons per car. The setter takes any positive amount, but ParametersSet refuses values below
    ''' 1, e.g. 0.5.
    ''' </summary>
    Public Property ShipmentWeight() As Double
        Get
            Return ShipTons
        End Get
        Set(ByVal value As Double)
            If value > 0 Then
                ShipTons = value
            Else
                Problem = True
            End If
        End Set
    End Property
    ''' <summary>
    ''' Cost type 1 to 3. Type 3 puts all mileage in unit miles in MILES. Types 2 and 3 let UNITADJ
    ''' rescale table slots on the first run.
    ''' </summary>
    Public Property TypeOfMovement() As Integer
        Get
            Return CostMoveIdx
        End Get
        Set(ByVal value As Integer)
            If (value > 0) And (value < 4) Then
                CostMoveIdx = value
            Else
                Problem = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Applies only to owner 1. For owner 2 the getter reports False and the setter does nothing.
    ''' </summary>
    Public Property Accessorial() As Boolean
        Get
            If OwnIdx = 1 Then
                Return bAccessorial
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If OwnIdx = 1 Then
                bAccessorial = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Car type 12 only; zero and negatives are ignored. If the value is still zero when a run
    ''' starts, it becomes half of tons × cars, e.g. 20 tons and 3 cars give 30.
    ''' </summary>
    Public Property AutosShip() As Double
        Get
            If FtCarIdx = 12 Then
                Return AutoShip
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If FtCarIdx = 12 Then
                If value > 0.0 Then AutoShip = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Like the other table-backed properties, this reads or overwrites one dEdata slot at base +
    ''' FtCarIdx only while the move type applies; otherwise it returns 0 and ignores the value. Set
    ''' CarrierID first, because loading replaces the array. Set FreightCar first too: with FtCarIdx
    ''' still 0 the slot is 601 itself, which CDIntSW uses for car type 18.
    ''' </summary>
    Public Property CDIASW() As Double
        Get
            If MoveIdx = 6 Then
                Return dEdata(601 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx = 6 Then
                If value > 0 Then dEdata(601 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' ROIICD multiplies this move 7 factor by NiRcie.
    ''' </summary>
    Public Property CDIESW() As Double
        Get
            If MoveIdx = 7 Then
                Return dEdata(619 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx = 7 Then
                If value > 0 Then dEdata(619 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' ROCDAY multiplies this factor by FtCIISW. On the first run of cost type 3, UNITADJ sets the
    ''' slot to zero.
    ''' </summary>
    Public Property CDIISW() As Double
        Get
            If MoveIdx < 6 And CostMoveIdx < 3 Then
                Return dEdata(637 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx < 6 And CostMoveIdx < 3 Then
                If value > 0 Then dEdata(637 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' ROCDAY and the car-day charge step multiply it by Nidswe. UNITADJ halves it on the first run
    ''' of cost type 2 or 3 with moves 1 to 3, so a value set before that run is halved too.
    ''' </summary>
    Public Property CDIndSW() As Double
        Get
            If MoveIdx <= 3 Then
                Return dEdata(565 + FtCarIdx)
            Else
                Return 0.0
            End If

        End Get
        Set(ByVal value As Double)
            If MoveIdx <= 3 Then
                If value > 0 Then dEdata(565 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The car-day steps multiply it by FCInterChangeSW. UNITADJ halves it on the first run of cost
    ''' type 3.
    ''' </summary>
    Public Property CDIntSW() As Double
        Get
            If MoveIdx > 1 And MoveIdx < 6 Then
                Return dEdata(583 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx > 1 And MoveIdx < 6 Then
                If value > 0 Then dEdata(583 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' ROIICD multiplies this move 6 factor by FCIntraSW.
    ''' </summary>
    Public Property CDLUIASW() As Double
        Get
            If MoveIdx = 6 Then
                Return dEdata(673 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx = 6 Then
                If value > 0 Then dEdata(673 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' ROIICD multiplies this move 7 factor by FCInterSW.
    ''' </summary>
    Public Property CDLUIESW() As Double
        Get
            If MoveIdx = 7 Then
                Return dEdata(691 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx = 7 Then
                If value > 0 Then dEdata(691 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The car-day steps multiply it by CLOT. UNITADJ halves it on the first run of cost type 2 or
    ''' 3 with moves 1 to 3.
    ''' </summary>
    Public Property CDLUIndSW() As Double
        Get
            If MoveIdx <= 3 Then
                Return dEdata(655 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx <= 3 Then
                If value > 0 Then dEdata(655 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Overrides CDRunning for owner 1. A value that differs from the one saved at the end of the
    ''' last run is kept by the car-day steps instead of being recomputed.
    ''' </summary>
    Public Property CDRun() As Double
        Get
            Return CDRunning
        End Get
        Set(ByVal value As Double)
            If value > 0 Then
                CDRunning = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same rule as CDRun, for CDayYard.
    ''' </summary>
    Public Property CDYard() As Double
        Get
            Return CDayYard
        End Get
        Set(ByVal value As Double)
            If value > 0 Then
                CDayYard = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads slots 494 to 511 for moves 1 and 6 and slots 512 to 529 otherwise. On the first run of
    ''' cost type 3, UNITADJ sets the matching slot to 1.
    ''' </summary>
    Public Property Circuity() As Double
        Get
            If MoveIdx = 1 Or MoveIdx = 6 Then
                Return dEdata(493 + FtCarIdx)
            Else
                Return dEdata(511 + FtCarIdx)
            End If
        End Get
        Set(ByVal value As Double)
            If value > 0 Then
                If MoveIdx = 1 Or MoveIdx = 6 Then
                    dEdata(493 + FtCarIdx) = value
                Else
                    dEdata(511 + FtCarIdx) = value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Owner 1 only. CARmil divided by this slot gives CDRunning, e.g. 3300 over 55 gives 60.
    ''' </summary>
    Public Property CMCD() As Double
        Get
            If OwnIdx = 1 Then
                Return dEdata(799 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If (value > 0) And (OwnIdx = 1) Then
                dEdata(799 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' ROIICM multiplies this move 6 factor by NiAcie.
    ''' </summary>
    Public Property CMIASW() As Double
        Get
            If MoveIdx = 6 Then
                Return dEdata(745 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx = 6 Then
                If value > 0 Then dEdata(745 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' ROIICM multiplies this move 7 factor by NiRcie.
    ''' </summary>
    Public Property CMIESW() As Double
        Get
            If MoveIdx = 7 Then
                Return dEdata(763 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx = 7 Then
                If value > 0 Then dEdata(763 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' ROCMIL multiplies it by FtCIISW. It is gated by cost type only, and UNITADJ zeroes it on the
    ''' first run of cost type 3.
    ''' </summary>
    Public Property CMIISW() As Double
        Get
            If CostMoveIdx < 3 Then
                Return dEdata(781 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx < 3 Then
                If value > 0 Then dEdata(781 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' ROCMIL multiplies it by Nidswe. UNITADJ halves it on the first run of cost type 2 or 3 with
    ''' moves 1 to 3.
    ''' </summary>
    Public Property CMIndSW() As Double
        Get
            If MoveIdx <= 3 Then
                Return dEdata(709 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx <= 3 Then
                If value > 0 Then dEdata(709 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Ungated. ROCMIL multiplies it by FCInterChangeSW, and UNITADJ halves it on the first run of
    ''' cost type 3.
    ''' </summary>
    Public Property CMIntSW() As Double
        Get
            Return dEdata(727 + FtCarIdx)
        End Get
        Set(ByVal value As Double)
            If value > 0 Then dEdata(727 + FtCarIdx) = value
        End Set
    End Property
    ''' <summary>
    ''' Owner 2 only. Unlike most setters, this one accepts zero.
    ''' </summary>
    Public Property CMRent() As Double
        Get
            If OwnIdx = 2 Then
                Return PdCarRent
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If (OwnIdx = 2) And (value >= 0) Then
                PdCarRent = value
                bPrvCarRent = True
                ' A rent equal to the table default counts as not private, so PLCR applies no
                ' overhead factor. On the first run PLCR replaces PdCarRent with the table rent,
                ' so a value set here before the first Calculate is lost. Car type 18 has its
                ' default in slot 20, as PLCR reads it.
                If PdCarRent = dEdata(318 + If(FtCarIdx = 18, 20, FtCarIdx)) Then bPrvCarRent = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' IITERM counts this many cars for move 6. A zero at run time becomes the car count.
    ''' </summary>
    Public Property FCIASW() As Double
        Get
            If MoveIdx = 6 Then
                Return FCIntraSW
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If (MoveIdx = 6) And (value > 0) Then
                FCIntraSW = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Move 7 counterpart of FCIASW, defaulted to the car count the same way.
    ''' </summary>
    Public Property FCIESW() As Double
        Get
            If MoveIdx = 7 Then
                Return FCInterSW
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx = 7 Then
                If value > 0 Then FCInterSW = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Overrides FtCIISW for the next run. A value different from the saved one makes IIIISW keep
    ''' it instead of dividing CARmil again.
    ''' </summary>
    Public Property FCIISW() As Double
        Get
            If CostMoveIdx < 3 Then
                Return FtCIISW
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If (CostMoveIdx < 3) And (value > 0) Then
                FtCIISW = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Exposes FCInterChangeSW for moves 2 to 5. IIIISW recomputes it on every move 1 to 5 run.
    ''' </summary>
    Public Property FCInt() As Double
        Get
            If MoveIdx > 1 And MoveIdx < 6 Then
                Return FCInterChangeSW
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx > 1 And MoveIdx < 6 Then
                If value > 0 Then FCInterChangeSW = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Multiplier applied by ACROCM and ACROCD, and by PLCR for a rent that is not the default,
    ''' e.g. 3300 car-miles × 0.2 × 1.1 = 726.
    ''' </summary>
    Public Property GenOverhead() As Double
        Get
            Return dEdata(962)
        End Get
        Set(ByVal value As Double)
            If value > 0.0 Then
                dEdata(962) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' IIIISW rewrites Nidswe on every move 1 to 5 run, which replaces a value set here.
    ''' </summary>
    Public Property IndustrySwitches() As Double
        Get
            Return Nidswe
        End Get
        Set(ByVal value As Double)
            If value > 0 Then
                Nidswe = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Accepts zero. The first run overwrites it by move type; from the second run on, the entered
    ''' count feeds IIIISW.
    ''' </summary>
    Public Property InterChangeSwitches() As Double
        Get
            Return InterChanges
        End Get
        Set(ByVal value As Double)
            If value >= 0 Then
                InterChanges = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Owner 1 reads slots 440 to 457, owner 2 slots 458 to 475. On the first run of cost type 3,
    ''' UNITADJ sets the slot to 2.
    ''' </summary>
    Public Property LERatio() As Double
        Get
            If OwnIdx = 1 Then
                Return dEdata(439 + FtCarIdx)
            Else
                Return dEdata(457 + FtCarIdx)
            End If
        End Get
        Set(ByVal value As Double)
            If value > 0 Then
                If OwnIdx = 1 Then
                    dEdata(439 + FtCarIdx) = value
                Else
                    dEdata(457 + FtCarIdx) = value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' IIIISW divides CARmil by this slot to get FtCIISW, e.g. 3300 / 275 = 12; a zero slot gives
    ''' zero cars.
    ''' </summary>
    Public Property MilesIISW() As Double
        Get
            If MoveIdx < 6 And CostMoveIdx < 3 Then
                Return dEdata(817 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx < 6 And CostMoveIdx < 3 Then
                If value > 0 Then dEdata(817 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reported in FVALS(106); readable only for moves 2 to 5.
    ''' </summary>
    Public Property MilesInterSW() As Double
        Get
            If MoveIdx > 1 And MoveIdx < 6 Then
                Return dEdata(835 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx > 1 And MoveIdx < 6 Then
                If value > 0 Then dEdata(835 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' A nonzero charge makes owner 1 car-day cost come from ACROCD instead of ROCDAY.
    ''' </summary>
    Public Property RRCDCharge() As Double
        Get
            If OwnIdx = 1 Then
                Return PdCarDy
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If (value > 0) And Not (OwnIdx <> 1) Then
                PdCarDy = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' A nonzero charge makes owner 1 car-mile cost come from ACROCM instead of ROCMIL.
    ''' </summary>
    Public Property RRCMCharge() As Double
        Get
            If OwnIdx = 1 Then
                Return PdCarMile
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If (value > 0) And (OwnIdx = 1) Then
                PdCarMile = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' IIIISW multiplies CLOT by it to get Nidswe, and IITERM multiplies cars switched by it. On
    ''' the first run of cost type 3, UNITADJ sets it to 2 except for car type 11.
    ''' </summary>
    Public Property SPRatio() As Double
        Get
            Return dEdata(547 + FtCarIdx)
        End Get
        Set(ByVal value As Double)
            If value > 0 Then dEdata(547 + FtCarIdx) = value
        End Set
    End Property
    ''' <summary>
    ''' IITERM multiplies NiAcie by this move 6 slot, e.g. 6 × 20 = 120.
    ''' </summary>
    Public Property SWEngMinIA() As Double
        Get
            If MoveIdx = 6 Then
                Return dEdata(889 + FtCarIdx)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx = 6 Then
                If value > 0 Then dEdata(889 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' IITERM multiplies NiRcie by this move 7 slot.
    ''' </summary>
    Public Property SWEngMinIE() As Double
        Get
            If MoveIdx = 7 Then
                Return dEdata(907 + FtCarIdx)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx = 7 Then
                If value > 0 Then dEdata(907 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' IIIISW multiplies FtCIISW by it. UNITADJ zeroes it on the first run of cost type 3.
    ''' </summary>
    Public Property SWEngMinII() As Double
        Get
            If MoveIdx < 6 And CostMoveIdx < 3 Then
                Return dEdata(925 + FtCarIdx)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx < 6 And CostMoveIdx < 3 Then
                If value > 0 Then dEdata(925 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' IIIISW multiplies Nidswe by it. On the first run of moves 1 to 3, UNITADJ halves it for cost
    ''' type 2 and quarters it for cost type 3.
    ''' </summary>
    Public Property SWEngMinInd() As Double
        Get
            If MoveIdx <= 3 Then
                Return dEdata(853 + FtCarIdx)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx <= 3 Then
                If value > 0 Then dEdata(853 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' IIIISW multiplies FCInterChangeSW by it. UNITADJ halves it on the first run of cost type 3.
    ''' </summary>
    Public Property SWEngMinInt() As Double
        Get
            If MoveIdx > 1 And MoveIdx < 6 Then
                Return dEdata(871 + FtCarIdx)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If MoveIdx > 1 And MoveIdx < 6 Then
                If value > 0 Then dEdata(871 + FtCarIdx) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Per-car tare read by GTM, GTAUTO and GTTOFC and by the LUM subs.
    ''' </summary>
    Public Property TareWeight() As Double
        Get
            Return dEdata(421 + FtCarIdx)
        End Get
        Set(ByVal value As Double)
            If value > 0 Then dEdata(421 + FtCarIdx) = value
        End Set
    End Property
    ''' <summary>
    ''' Car type 11 only. It chooses slot 946 over 947 as the unit tare, and OPSTCR over OPSTCO.
    ''' </summary>
    Public Property TFCIsRef() As Boolean
        Get
            If FtCarIdx = 11 Then
                Return RefTCU
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            If FtCarIdx = 11 Then
                RefTCU = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Applied to the car type 11 units in GTTOFC, in LUMTFC and in the OPSTC subs.
    ''' </summary>
    Public Property TFCLERatio() As Double
        Get
            If FtCarIdx = 11 Then
                Return dEdata(950)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            If FtCarIdx = 11 Then
                If value > 0 Then dEdata(950) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The OPSTC subs divide unit miles by this slot, e.g. 6600 / 300 = 22.
    ''' </summary>
    Public Property TFCLineMi() As Double
        Get
            If FtCarIdx = 11 Then
                Return dEdata(948)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            If FtCarIdx = 11 Then
                If value > 0 Then dEdata(948) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' CMTOFC divides the unit count by this slot. A run also sets the unit count to this value ×
    ''' cars while the count is still zero.
    ''' </summary>
    Public Property TFCperFlat() As Double
        Get
            If FtCarIdx = 11 Then
                Return dEdata(945)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            If FtCarIdx = 11 Then
                If value > 0 Then dEdata(945) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only positive codes are stored; 2 is the run-time default.
    ''' </summary>
    Public Property TFCPlanCode() As Double
        Get
            If FtCarIdx = 11 Then
                Return TfcPlan
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            If FtCarIdx = 11 Then
                If value > 0 Then TfcPlan = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unit tare used when TFCIsRef is False.
    ''' </summary>
    Public Property TFCTareWT() As Double
        Get
            If FtCarIdx = 11 Then
                Return dEdata(947)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            If FtCarIdx = 11 Then
                If value > 0 Then dEdata(947) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The property reaches slot 949 only for moves 2 to 4, but the OPSTC subs read that slot for
    ''' every move of car type 11.
    ''' </summary>
    Public Property TFCTrailerDays() As Double
        Get
            If MoveIdx = 2 Or MoveIdx = 3 Or MoveIdx = 4 Then
                If FtCarIdx = 11 Then
                    Return dEdata(949)
                End If
            End If
            Return 0
        End Get
        Set(ByVal value As Double)
            If FtCarIdx = 11 Then
                If MoveIdx = 2 Or MoveIdx = 3 Or MoveIdx = 4 Then
                    If value > 0 Then dEdata(949) = value
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unit count for car type 11. A zero at run time becomes TFCperFlat × cars.
    ''' </summary>
    Public Property TFCTrailers() As Double
        Get
            If FtCarIdx = 11 Then
                Return ShipTCU
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            If FtCarIdx = 11 Then
                If value > 0 Then ShipTCU = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' TRNMIL divides this wage by the table wage in slot 961 to scale through costs, e.g. 30 / 25
    ''' = 1.2.
    ''' </summary>
    Public Property ThroughCWages() As Double
        Get
            If CostMoveIdx < 3 Then
                Return ThrWage
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx < 3 Then
                If value > 0 Then ThrWage = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The LUM subs multiply through miles by this slot.
    ''' </summary>
    Public Property ThroughLoco() As Double
        Get
            If CostMoveIdx < 3 Then
                Return dEdata(953)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx < 3 Then
                If value > 0 Then dEdata(953) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' No positivity check, so any value is stored. A value different from the saved one makes
    ''' MILES take through plus way miles as the total and set circuity to 1.
    ''' </summary>
    Public Property ThroughMiles() As Double
        Get
            If CostMoveIdx < 3 Then
                Return ThrMile
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx < 3 Then
                ThrMile = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' COALTM prices these tons. The step is skipped while the value is zero.
    ''' </summary>
    Public Property TonsCoal() As Double
        Get
            Return TonCoal
        End Get
        Set(ByVal value As Double)
            If value > 0 Then TonCoal = value
        End Set
    End Property
    ''' <summary>
    ''' LAKTRN prices these tons. The setter stores only positive amounts.
    ''' </summary>
    Public Property TonsLake() As Double
        Get
            Return TonLake
        End Get
        Set(ByVal value As Double)
            If value > 0 Then TonLake = value

        End Set
    End Property
    Public Property TonsMarine() As Double
        Get
            Return OtrMarine
        End Get
        Set(ByVal value As Double)
            If value > 0 Then OtrMarine = value
        End Set
    End Property
    Public Property TonsOre() As Double
        Get
            Return TonOre
        End Get
        Set(ByVal value As Double)
            If value > 0 Then TonOre = value

        End Set
    End Property
    ''' <summary>
    ''' TRNMIL divides this wage by the table wage to scale unit costs for cost type 3.
    ''' </summary>
    Public Property UnitCWages() As Double
        Get
            If CostMoveIdx = 3 Then
                Return UtWage
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx = 3 Then
                If value > 0 Then UtWage = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The LUM subs multiply unit miles by this slot.
    ''' </summary>
    Public Property UnitLoco() As Double
        Get
            If CostMoveIdx = 3 Then
                Return dEdata(951)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx = 3 Then
                If value > 0 Then dEdata(951) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Any value is stored. A changed value makes MILES multiply it by the current circuity on the
    ''' next run.
    ''' </summary>
    Public Property UnitMiles() As Double
        Get
            If CostMoveIdx = 3 Then
                Return UTmile
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx = 3 Then
                UTmile = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' TRNMIL divides this wage by the table wage to scale way costs.
    ''' </summary>
    Public Property WayCWages() As Double
        Get
            If CostMoveIdx < 3 Then
                Return WayWage
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx < 3 Then
                If value > 0 Then WayWage = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The LUM subs multiply way miles by this slot.
    ''' </summary>
    Public Property WayLoco() As Double
        Get
            If CostMoveIdx < 3 Then
                Return dEdata(952)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx < 3 Then
                If value > 0 Then dEdata(952) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Any value is stored. As with ThroughMiles, a change makes MILES take through plus way miles
    ''' as the total.
    ''' </summary>
    Public Property WayMiles() As Double
        Get
            If CostMoveIdx < 3 Then
                Return WayMile
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx < 3 Then
                WayMile = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Calculations multiplies it by ELRAT into TRLCO, and the LUM subs divide GTONcc by that
    ''' product.
    ''' </summary>
    Public Property WeightThrough() As Double
        Get
            If CostMoveIdx < 3 Then
                Return dEdata(956)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx < 3 Then
                If value > 0 Then dEdata(956) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Calculations multiplies it by ELRAT into WTLCO for the unit share in the LUM subs.
    ''' </summary>
    Public Property WeightUnit() As Double
        Get
            If CostMoveIdx = 3 Then
                Return dEdata(954)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx = 3 Then
                If value > 0 Then dEdata(954) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Calculations multiplies it by ELRAT into WYLCO for the way share in the LUM subs.
    ''' </summary>
    Public Property WeightWay() As Double
        Get
            If CostMoveIdx < 3 Then
                Return dEdata(955)
            Else
                Return 0.0
            End If
        End Get
        Set(ByVal value As Double)
            If CostMoveIdx < 3 Then
                If value > 0 Then dEdata(955) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gives derived classes the whole table. Assigning replaces the array that every slot-based
    ''' member reads.
    ''' </summary>
    Protected Property EData() As Double()
        Get
            Return dEdata
        End Get
        Set(ByVal value As Double())
            dEdata = value
        End Set
    End Property
    ''' <summary>
    ''' Clears the outputs first, so a flagged object returns an array of zeros rather than the
    ''' previous run's figures.
    ''' </summary>
    Public Function Calculate() As Double()
        ClearFVals()
        If Not bProblems Then Calculations()
        Return FVALS
    End Function
    ''' <summary>
    ''' Each helper writes through ByRef arguments, including fields and dEdata elements, so the
    ''' order of calls matters: CARmil, CLOT, Nidswe and the switch counts from earlier steps feed
    ''' the later ones.
    ''' </summary>
    Private Sub Calculations()
        Dim AMICIR, TRLCO, WTLCO, WYLCO, CDRTOT As Double
        Dim LNCALL As Integer
        Dim CARmil, CDyIC, CDyID, CDyII, CDyLUL, Circty, CLOR, CLOT As Double
        Dim CMYIC, CMYID, CMYII, CMYTOT, FctTM As Double
        Dim ACART As Integer
        Dim GTONcc, ELRAT, LhdTCU, LhmTCU, Lrcm, LULMM, NetTM, ACAUTO, NfuTCU As Double
        Dim NiAcie, NiRcie, NtPD As Double
        Dim RESIND, RESSTC, RESIDS, RESIII, RESMIL, RESSW, RESCL, RESISW, RESIIS, RESCM, RESTL As Double
        Dim Sot, SstlTM, SstrTM, SsutTM, SswyTM, TCDyIA, TCDyIR, TCluer, TCMyIA, TCMyIR, TCUtTM, TgtMIL As Double
        Dim TiaSEM, TicSEM, TiiSEM, TirSEM, TiySEM, TlLUMA, TRadj, LAMT, TrlUMA, TRsSHR, TtcUD, TtcUOT, TtlSEM, TvTmCo As Double
        Dim X, UTadj, LAMU, UtlUMA, UTsSHR, TCLODY, ShipWT, WYadj, LAMW, WYlUMA, WYsSHR As Double
        Dim I As Integer

        For I = 1 To ResCells
            RESULT(I) = 0.0
        Next
        For I = 1 To FValCells
            FVALS(I) = 0.0
        Next

        ' An incomplete setup returns with every output zero, and the run is not counted.
        If ParametersSet() = False Then Exit Sub
        NCALL += 1

        ' Only the first counted run sets bAccessorial: True for owner 1, False for owner 2.
        If NCALL = 1 Then
            If OwnIdx = 1 Then
                bAccessorial = True
            Else
                bAccessorial = False
            End If
        End If
        ' The ownership rate blocks hold 21 slots. Car type 18 reads position 20 of each, e.g.
        ' dEdata(66 + 20). Position 19 holds the accessorial rates read at 85, 106 and so on up to
        ' 316.
        LNCALL = FtCarIdx
        If FtCarIdx = 18 Then LNCALL = 20
        ' ACAUTO starts as the car count. For car type 11 it is later replaced by the derived
        ' count NfuTCU.
        ACART = FtCarIdx
        ACAUTO = FtCars



        ' These defaults fill fields, so they persist into later runs, e.g. 2 units per car and 5
        ' cars give 10 units.
        If ACART = 11 Then
            If TfcPlan = 0.0 Then TfcPlan = 2.0
            If ShipTCU = 0.0 Then ShipTCU = dEdata(945) * ACAUTO
        End If
        If ACART = 12 Then
            If AutoShip = 0.0 Then AutoShip = 0.5 * ShipTons * ACAUTO
        End If

        ' Move 1 reads circuity from slots 494 to 511; every other move reads slots 512 to 529.
        If MoveIdx = 1 Then
            Circty = dEdata(493 + FtCarIdx)
        Else
            Circty = dEdata(511 + FtCarIdx)
        End If
        ' Base way mileage for MILES: slot 944 over slot 547, scaled by circuity over slot 493.
        ' Example: 60 / 1.2 × 1.1 / 1.1 = 50.
        TCLODY = dEdata(944) / dEdata(547)
        TCLODY = TCLODY * Circty / dEdata(493)

        ' Picks ELRAT by owner. ParametersSet admits only owners 1 and 2.
        If OwnIdx = 1 Then
            ELRAT = dEdata(439 + FtCarIdx)
        End If
        If OwnIdx = 2 Then
            ELRAT = dEdata(457 + FtCarIdx)
        End If
        If OwnIdx = 3 Then
            ELRAT = dEdata(475 + FtCarIdx)
        End If
        ' UNITADJ acts only on the first run and takes table slots ByRef, so its scaling is
        ' written into dEdata and lasts for the object's life. It can also set the local ELRAT to
        ' 2 and Circty to 1.
        If CostMoveIdx >= 2 Then
            UNITADJ(NCALL, FtCarIdx, OwnIdx, MoveIdx, CostMoveIdx, ACAUTO, Circty, ELRAT, dEdata(547 + FtCarIdx), dEdata(655 + FtCarIdx), dEdata(565 + FtCarIdx), dEdata(709 + FtCarIdx), dEdata(853 + FtCarIdx), dEdata(10), dEdata(9), dEdata(7), dEdata(583 + FtCarIdx), dEdata(727 + FtCarIdx), dEdata(871 + FtCarIdx), dEdata(637 + FtCarIdx), dEdata(781 + FtCarIdx), dEdata(925 + FtCarIdx))
        End If

        ' Train weights times ELRAT, e.g. 3000 × 1.5 = 4500. The LUM subs divide GTONcc by these
        ' products.
        WTLCO = (dEdata(954) * ELRAT)
        WYLCO = (dEdata(955) * ELRAT)
        TRLCO = (dEdata(956) * ELRAT)
        ShipWT = ShipTons * ACAUTO
        ' From the second run on, each flag records whether the caller changed that value since
        ' the last run ended. Entries 7 and 8 catch changes made through Circuity and LERatio.
        If NCALL > 1 Then
            VarChanged(1) = IsDifferent(ThrMile, SaveVar(1))
            VarChanged(2) = IsDifferent(UTmile, SaveVar(2))
            VarChanged(3) = IsDifferent(WayMile, SaveVar(3))
            VarChanged(4) = IsDifferent(FtCIISW, SaveVar(4))
            VarChanged(5) = IsDifferent(CDRun, SaveVar(5))
            VarChanged(6) = IsDifferent(CDYard, SaveVar(6))
            VarChanged(7) = IsDifferent(Circty, SaveVar(7))
            VarChanged(8) = IsDifferent(ELRAT, SaveVar(8))
        End If
        ' Moves 1 to 5 take the mileage, car-mile and switching path. Moves 6 and 7 go to the
        ' CCIAIR branch below, where AMICIR stays zero.
        If MoveIdx < 6 Then
            ' MILES writes ThrMile, WayMile and UTmile and their ELRAT versions. It may set Circty
            ' to 1 when the caller changed through or way miles, and FVALS(2) reports that value.
            MILES(MoveIdx, CostMoveIdx, TfcPlan, SLMiles, ELRAT, Circty, TCLODY, UTmile, FtCarIdx, NCALL, AMICIR, WayMile, ThrMile, UtMileER, WayMileER, ThrMileER, TotMileER, VarChanged(1), VarChanged(3), VarChanged(2), VarChanged(7))

            FVALS(1) = SLMiles
            FVALS(2) = Circty
            FVALS(3) = AMICIR
            FVALS(4) = UTmile
            FVALS(5) = ELRAT
            FVALS(6) = WayMile
            FVALS(7) = ThrMile
            FVALS(8) = UtMileER
            FVALS(9) = WayMileER
            FVALS(10) = ThrMileER
            FVALS(11) = TotMileER

            ' Cases 1 to 10, 11, 12 and 13 to 18 cover every car type ParametersSet admits.
            Select Case FtCarIdx
                Case 1 To 10, 13 To 18
                    ' CM sets CARmil to cars × TotMileER, e.g. 4 × 825 = 3300, and prices it with
                    ' three rates.
                    CM(ACAUTO, TotMileER, dEdata(2), dEdata(24), dEdata(46), CARmil, RESULT(1), RESULT(2), RESULT(3))

                    FVALS(12) = ACAUTO
                    FVALS(13) = 0.0
                    FVALS(14) = 0.0
                    FVALS(15) = 0.0
                    FVALS(16) = CARmil
                    FVALS(17) = dEdata(2)
                    FVALS(18) = RESULT(1)
                    FVALS(19) = dEdata(24)
                    FVALS(20) = RESULT(2)
                    FVALS(21) = dEdata(46)
                    FVALS(22) = RESULT(3)
                    ' GTM scales tare ton-miles by TotMileER and net ton-miles by AMICIR. Example:
                    ' 825 × 30 × 4 = 99000 plus 550 × 360 = 198000.
                    GTM(ACAUTO, AMICIR, TotMileER, dEdata(421 + FtCarIdx), ShipWT, dEdata(1), dEdata(23), dEdata(45), FctTM, NetTM, TgtMIL, RESULT(4), RESULT(5), RESULT(6))

                    FVALS(23) = dEdata(421 + FtCarIdx)
                    FVALS(24) = FctTM
                    FVALS(25) = 0.0
                    FVALS(26) = 0.0
                    FVALS(27) = 0.0
                    FVALS(28) = ShipWT
                    FVALS(29) = NetTM
                    FVALS(30) = TgtMIL
                    FVALS(31) = dEdata(1)
                    FVALS(32) = RESULT(4)
                    FVALS(33) = dEdata(23)
                    FVALS(34) = RESULT(5)
                    FVALS(35) = dEdata(45)
                    FVALS(36) = RESULT(6)
                    ' LUM gives the shipment each train's per-mile factor times miles, multiplied
                    ' by GTONcc over that train's weight.
                    LUM(dEdata(951), dEdata(952), dEdata(953), UtMileER, WayMileER, ThrMileER, WTLCO, WYLCO, TRLCO, ACAUTO, dEdata(421 + FtCarIdx), ELRAT, ShipWT, dEdata(5), dEdata(27), dEdata(49), LAMU, LAMW, LAMT, GTONcc, UTsSHR, WYsSHR, TRsSHR, UtlUMA, WYlUMA, TrlUMA, TlLUMA, RESULT(7), RESULT(8), RESULT(9))

                    FVALS(37) = dEdata(951)
                    FVALS(38) = dEdata(952)
                    FVALS(39) = dEdata(953)
                    FVALS(40) = LAMU
                    FVALS(41) = LAMW
                    FVALS(42) = LAMT
                    FVALS(43) = WTLCO
                    FVALS(44) = WYLCO
                    FVALS(45) = TRLCO
                    FVALS(46) = GTONcc
                    FVALS(47) = UTsSHR
                    FVALS(48) = WYsSHR
                    FVALS(49) = TRsSHR
                    FVALS(50) = UtlUMA
                    FVALS(51) = WYlUMA
                    FVALS(52) = TrlUMA
                    FVALS(53) = TlLUMA
                    FVALS(54) = dEdata(5)
                    FVALS(55) = RESULT(7)
                    FVALS(56) = dEdata(27)
                    FVALS(57) = RESULT(8)
                    FVALS(58) = dEdata(49)
                    FVALS(59) = RESULT(9)

                Case 11
                    ' CMTOFC sets NfuTCU to units over units per car, e.g. 10 / 2 = 5 cars, and
                    ' CARmil uses that count.
                    CMTOFC(ShipTCU, dEdata(945), TotMileER, dEdata(2), dEdata(24), dEdata(46), NfuTCU, CARmil, RESULT(1), RESULT(2), RESULT(3))

                    FVALS(12) = 0.0
                    FVALS(13) = dEdata(945)
                    FVALS(14) = ShipTCU
                    FVALS(15) = NfuTCU
                    FVALS(16) = CARmil
                    FVALS(17) = dEdata(2)
                    FVALS(18) = RESULT(1)
                    FVALS(19) = dEdata(24)
                    FVALS(20) = RESULT(2)
                    FVALS(21) = dEdata(46)
                    FVALS(22) = RESULT(3)

                    ' From here on ACAUTO holds the derived count, so CLCLER, IIIISW and the later
                    ' steps count car type 11 cars this way.
                    ACAUTO = NfuTCU
                    ' GTTOFC adds the units' own ton-miles: AMICIR × units × unit tare × the
                    ' TFCLERatio slot.
                    GTTOFC(ShipTCU, NfuTCU, AMICIR, TotMileER, dEdata(421 + FtCarIdx), RefTCU, dEdata(947), dEdata(946), dEdata(950), ShipWT, dEdata(1), dEdata(23), dEdata(45), FctTM, TCUtTM, NetTM, TgtMIL, RESULT(4), RESULT(5), RESULT(6))

                    FVALS(23) = dEdata(421 + FtCarIdx)
                    FVALS(24) = FctTM
                    ' FVALS(25) reports the same tare that GTTOFC chose.
                    If Not RefTCU Then
                        FVALS(25) = dEdata(947)
                    Else
                        FVALS(25) = dEdata(946)
                    End If
                    FVALS(26) = dEdata(950)
                    FVALS(27) = TCUtTM
                    FVALS(28) = ShipWT
                    FVALS(29) = NetTM
                    FVALS(30) = TgtMIL
                    FVALS(31) = dEdata(1)
                    FVALS(32) = RESULT(4)
                    FVALS(33) = dEdata(23)
                    FVALS(34) = RESULT(5)
                    FVALS(35) = dEdata(45)
                    FVALS(36) = RESULT(6)
                    ' LUMTFC takes WTLCO ByRef. When unit miles are nonzero, it sets WTLCO to
                    ' GTONcc, so the unit share is 1 and FVALS(43) below reports that value.
                    LUMTFC(dEdata(951), dEdata(952), dEdata(953), UtMileER, WayMileER, ThrMileER, WTLCO, WYLCO, TRLCO, dEdata(421 + FtCarIdx), ELRAT, NfuTCU, ShipTCU, RefTCU, dEdata(947), dEdata(946), dEdata(950), ShipWT, dEdata(5), dEdata(27), dEdata(49), LAMU, LAMW, LAMT, GTONcc, UTsSHR, WYsSHR, TRsSHR, UtlUMA, WYlUMA, TrlUMA, TlLUMA, RESULT(7), RESULT(8), RESULT(9))

                    FVALS(37) = dEdata(951)
                    FVALS(38) = dEdata(952)
                    FVALS(39) = dEdata(953)
                    FVALS(40) = LAMU
                    FVALS(41) = LAMW
                    FVALS(42) = LAMT
                    FVALS(43) = WTLCO
                    FVALS(44) = WYLCO
                    FVALS(45) = TRLCO
                    FVALS(46) = GTONcc
                    FVALS(47) = UTsSHR
                    FVALS(48) = WYsSHR
                    FVALS(49) = TRsSHR
                    FVALS(50) = UtlUMA
                    FVALS(51) = WYlUMA
                    FVALS(52) = TrlUMA
                    FVALS(53) = TlLUMA
                    FVALS(54) = dEdata(5)
                    FVALS(55) = RESULT(7)
                    FVALS(56) = dEdata(27)
                    FVALS(57) = RESULT(8)
                    FVALS(58) = dEdata(49)
                    FVALS(59) = RESULT(9)


                Case 12
                    ' CMAUTO and GTAUTO use the same formulas as CM and GTM. FVALS(14) reports the
                    ' auto count.
                    CMAUTO(ACAUTO, TotMileER, dEdata(2), dEdata(24), dEdata(46), CARmil, RESULT(1), RESULT(2), RESULT(3))

                    FVALS(12) = ACAUTO
                    FVALS(13) = 0.0
                    FVALS(14) = AutoShip
                    FVALS(15) = 0.0
                    FVALS(16) = CARmil
                    FVALS(17) = dEdata(2)
                    FVALS(18) = RESULT(1)
                    FVALS(19) = dEdata(24)
                    FVALS(20) = RESULT(2)
                    FVALS(21) = dEdata(46)
                    FVALS(22) = RESULT(3)

                    GTAUTO(ACAUTO, AMICIR, TotMileER, dEdata(421 + FtCarIdx), ShipWT, dEdata(1), dEdata(23), dEdata(45), FctTM, NetTM, TgtMIL, RESULT(4), RESULT(5), RESULT(6))

                    FVALS(23) = dEdata(421 + FtCarIdx)
                    FVALS(24) = FctTM
                    FVALS(25) = 0.0
                    FVALS(26) = 0.0
                    FVALS(27) = 0.0
                    FVALS(28) = ShipWT
                    FVALS(29) = NetTM
                    FVALS(30) = TgtMIL
                    FVALS(31) = dEdata(1)
                    FVALS(32) = RESULT(4)
                    FVALS(33) = dEdata(23)
                    FVALS(34) = RESULT(5)
                    FVALS(35) = dEdata(45)
                    FVALS(36) = RESULT(6)
                    LUMAUT(dEdata(951), dEdata(952), dEdata(953), UtMileER, WayMileER, ThrMileER, WTLCO, WYLCO, TRLCO, dEdata(421 + FtCarIdx), ELRAT, ACAUTO, ShipWT, dEdata(5), dEdata(27), dEdata(49), LAMU, LAMW, LAMT, GTONcc, UTsSHR, WYsSHR, TRsSHR, UtlUMA, WYlUMA, TrlUMA, TlLUMA, RESULT(7), RESULT(8), RESULT(9))

                    FVALS(37) = dEdata(951)
                    FVALS(38) = dEdata(952)
                    FVALS(39) = dEdata(953)
                    FVALS(40) = LAMU
                    FVALS(41) = LAMW
                    FVALS(42) = LAMT
                    FVALS(43) = WTLCO
                    FVALS(44) = WYLCO
                    FVALS(45) = TRLCO
                    FVALS(46) = GTONcc
                    FVALS(47) = UTsSHR
                    FVALS(48) = WYsSHR
                    FVALS(49) = TRsSHR
                    FVALS(50) = UtlUMA
                    FVALS(51) = WYlUMA
                    FVALS(52) = TrlUMA
                    FVALS(53) = TlLUMA
                    FVALS(54) = dEdata(5)
                    FVALS(55) = RESULT(7)
                    FVALS(56) = dEdata(27)
                    FVALS(57) = RESULT(8)
                    FVALS(58) = dEdata(49)
                    FVALS(59) = RESULT(9)

            End Select
            ' CLCLER sets Sot by move (2, 1, 1 and 0 for moves 1 to 4; move 5 leaves it zero),
            ' CLOT = Sot × cars and CLOR = cars, then prices each. Example: move 1 with 4 cars
            ' gives a CLOT of 8.
            CLCLER(MoveIdx, ACAUTO, CARmil, dEdata(10), dEdata(9), dEdata(7), dEdata(8), dEdata(6), dEdata(28), dEdata(50), Sot, CLOT, CLOR, RESULT(10), RESULT(11), RESULT(12), RESULT(13), RESULT(14), RESULT(15), RESULT(16))

            FVALS(60) = Sot
            ' A zero plan code reports CLOT and CLOR in slots 62 and 64; any other code reports
            ' them in 61 and 63.
            If TfcPlan = 0.0 Then
                FVALS(62) = CLOT
                FVALS(64) = CLOR
            Else
                FVALS(61) = CLOT
                FVALS(63) = CLOR
            End If

            FVALS(65) = dEdata(10)
            FVALS(66) = RESULT(10)
            FVALS(67) = dEdata(9)
            FVALS(68) = RESULT(11)
            FVALS(69) = dEdata(7)
            FVALS(70) = RESULT(12)
            FVALS(71) = dEdata(8)
            FVALS(72) = RESULT(13)
            FVALS(73) = dEdata(6)
            FVALS(74) = RESULT(14)
            FVALS(75) = dEdata(28)
            FVALS(76) = RESULT(15)
            FVALS(77) = dEdata(50)
            FVALS(78) = RESULT(16)
            ' TRNMIL counts unit miles in full and way and through miles by the LUM shares, e.g.
            ' 150 × 0.12 = 18, then applies the wage ratios.
            TRNMIL(UtMileER, WayMileER, ThrMileER, WYsSHR, TRsSHR, UtWage, WayWage, ThrWage, dEdata(961), dEdata(4), dEdata(3), dEdata(25), dEdata(47), SsutTM, SswyTM, SstrTM, SstlTM, RESULT(17), RESULT(18), RESULT(19), TvTmCo, RESULT(20), RESULT(21), RESULT(22), UTadj, WYadj, TRadj)

            FVALS(79) = SsutTM
            FVALS(80) = SswyTM
            FVALS(81) = SstrTM
            FVALS(82) = SstlTM
            FVALS(83) = UtWage
            FVALS(84) = WayWage
            FVALS(85) = ThrWage
            FVALS(86) = dEdata(961)
            FVALS(87) = UTadj
            FVALS(88) = WYadj
            FVALS(89) = TRadj
            FVALS(90) = dEdata(4)
            FVALS(91) = RESULT(17)
            FVALS(92) = RESULT(18)
            FVALS(93) = RESULT(19)
            FVALS(94) = TvTmCo
            FVALS(95) = dEdata(3)
            ' ResCells is 96, so this fills slot 96 in the run of consecutive slots.
            FVALS(ResCells) = RESULT(20)
            FVALS(97) = dEdata(25)
            FVALS(98) = RESULT(21)
            FVALS(99) = dEdata(47)
            FVALS(100) = RESULT(22)
            ' IIIISW rewrites InterChanges (first run only), FCInterChangeSW, Nidswe and, unless
            ' the caller changed it, FtCIISW. The ownership steps below read these fields.
            IIIISW(MoveIdx, dEdata(853 + FtCarIdx), dEdata(871 + FtCarIdx), dEdata(925 + FtCarIdx), dEdata(547 + FtCarIdx), CLOT, CARmil, dEdata(835 + FtCarIdx), dEdata(817 + FtCarIdx), dEdata(11), dEdata(33), dEdata(55), ACAUTO, NCALL, ELRAT, TotMileER, InterChanges, FCInterChangeSW, FtCIISW, Nidswe, TiySEM, TicSEM, TiiSEM, TtlSEM, RESULT(23), RESULT(24), RESULT(25), VarChanged(4))


            FVALS(101) = dEdata(853 + FtCarIdx)
            FVALS(102) = dEdata(871 + FtCarIdx)
            FVALS(103) = dEdata(925 + FtCarIdx)
            FVALS(104) = dEdata(547 + FtCarIdx)
            FVALS(105) = Nidswe
            FVALS(106) = dEdata(835 + FtCarIdx)
            FVALS(107) = InterChanges
            FVALS(108) = FCInterChangeSW
            FVALS(109) = dEdata(817 + FtCarIdx)
            FVALS(110) = FtCIISW
            FVALS(111) = TiySEM
            FVALS(112) = TicSEM
            FVALS(113) = TiiSEM
            FVALS(114) = TtlSEM
            FVALS(115) = dEdata(11)
            FVALS(116) = RESULT(23)
            FVALS(117) = dEdata(33)
            FVALS(118) = RESULT(24)
            FVALS(119) = dEdata(55)
            FVALS(120) = RESULT(25)

            ' Owner 1 pays car-mile and car-day costs from either caller charges or table rates;
            ' owner 2 pays rent through PLCR.
            If OwnIdx = 1 Then
                ' A nonzero charge replaces the ROCMIL step. CMYTOT then stays zero for the
                ' accessorial step.
                If PdCarMile <> 0.0 Then
                    ACROCM(CARmil, PdCarMile, dEdata(962), RESULT(33))

                    FVALS(140) = CARmil
                    FVALS(141) = PdCarMile
                    FVALS(142) = dEdata(962)
                    ' Plan code 4 zeroes every ownership amount in this block and in the blocks
                    ' below.
                    If TfcPlan = 4.0 Then RESULT(33) = 0.0
                    FVALS(143) = RESULT(33)
                Else
                    ' ROCMIL prices CARmil at the LNCALL rates and adds switching car-miles:
                    ' Nidswe, FCInterChangeSW and FtCIISW each times its per-car slot.
                    ROCMIL(CARmil, dEdata(66 + LNCALL), dEdata(87 + LNCALL), dEdata(108 + LNCALL), Nidswe, FCInterChangeSW, FtCIISW, dEdata(709 + FtCarIdx), dEdata(727 + FtCarIdx), dEdata(781 + FtCarIdx), dEdata(129 + LNCALL), dEdata(150 + LNCALL), dEdata(171 + LNCALL), RESULT(34), RESULT(35), RESULT(36), CMYID, CMYIC, CMYII, CMYTOT, RESULT(37), RESULT(38), RESULT(39))

                    FVALS(140) = CARmil
                    FVALS(144) = dEdata(66 + LNCALL)
                    If TfcPlan = 4.0 Then
                        RESULT(34) = 0.0
                        RESULT(35) = 0.0
                        RESULT(36) = 0.0
                        RESULT(37) = 0.0
                        RESULT(38) = 0.0
                        RESULT(39) = 0.0
                    End If
                    FVALS(145) = RESULT(34)
                    FVALS(146) = dEdata(87 + LNCALL)
                    FVALS(147) = RESULT(35)
                    FVALS(148) = dEdata(108 + LNCALL)
                    FVALS(149) = RESULT(36)
                    ' Slots 150 to 152 repeat the counts already reported in 105, 108 and 110.
                    FVALS(150) = FVALS(105)
                    FVALS(151) = FVALS(108)
                    FVALS(152) = FVALS(110)
                    FVALS(153) = dEdata(709 + FtCarIdx)
                    FVALS(154) = dEdata(727 + FtCarIdx)
                    FVALS(155) = dEdata(781 + FtCarIdx)
                    FVALS(156) = CMYID
                    FVALS(157) = CMYIC
                    FVALS(158) = CMYII
                    FVALS(159) = CMYTOT
                    FVALS(160) = dEdata(129 + LNCALL)
                    FVALS(161) = RESULT(37)
                    FVALS(162) = dEdata(150 + LNCALL)
                    FVALS(163) = RESULT(38)
                    FVALS(164) = dEdata(171 + LNCALL)
                    FVALS(165) = RESULT(39)
                End If

                ' Charge path: the total is CDRunning plus CDayYard, each recomputed unless the
                ' caller changed it since the last run.
                If PdCarDy <> 0.0 Then
                    If NCALL = 1 Then
                        ' Example: 3300 car-miles / 55 = 60.
                        CDRunning = CARmil / dEdata(799 + FtCarIdx)
                        ' Each switch count times its per-car slot, plus CLOT times the CDLUIndSW
                        ' slot.
                        CDayYard = Nidswe * dEdata(565 + FtCarIdx) + FCInterChangeSW * dEdata(583 + FtCarIdx) + FtCIISW * dEdata(637 + FtCarIdx) + CLOT * dEdata(655 + FtCarIdx)
                    Else
                        If VarChanged(5) = False Then
                            CDRunning = CARmil / dEdata(799 + FtCarIdx)
                        End If
                        If VarChanged(6) = False Then
                            CDayYard = Nidswe * dEdata(565 + FtCarIdx) + FCInterChangeSW * dEdata(583 + FtCarIdx) + FtCIISW * dEdata(637 + FtCarIdx) + CLOT * dEdata(655 + FtCarIdx)
                        End If
                    End If
                    CDRTOT = CDRunning + CDayYard
                    ACROCD(CDRTOT, PdCarDy, dEdata(962), RESULT(40))

                    FVALS(142) = dEdata(962)
                    FVALS(167) = CDRTOT
                    FVALS(166) = PdCarDy
                    If TfcPlan = 4.0 Then RESULT(40) = 0.0
                    FVALS(168) = RESULT(40)
                Else
                    ' Zeroing makes ROCDAY recompute the value. A value the caller changed stays
                    ' nonzero, and ROCDAY keeps it.
                    If NCALL = 1 Then
                        CDRunning = 0.0
                        CDayYard = 0.0
                    Else
                        If VarChanged(5) = False Then
                            CDRunning = 0.0
                        End If
                        If VarChanged(6) = False Then
                            CDayYard = 0.0
                        End If
                    End If
                    ' ROCDAY fills CDRunning and CDayYard only when they are zero. When it keeps a
                    ' yard value, the components CDyID to CDyLUL stay zero.
                    ROCDAY(dEdata(799 + FtCarIdx), CARmil, dEdata(192 + LNCALL), dEdata(213 + LNCALL), dEdata(234 + LNCALL), dEdata(565 + FtCarIdx), dEdata(583 + FtCarIdx), dEdata(637 + FtCarIdx), Nidswe, FCInterChangeSW, FtCIISW, dEdata(655 + FtCarIdx), CLOT, dEdata(255 + LNCALL), dEdata(276 + LNCALL), dEdata(297 + LNCALL), CDRunning, RESULT(41), RESULT(42), RESULT(43), CDyID, CDyIC, CDyII, CDyLUL, CDayYard, RESULT(44), RESULT(45), RESULT(46))

                    If TfcPlan = 4.0 Then
                        RESULT(41) = 0.0
                        RESULT(42) = 0.0
                        RESULT(43) = 0.0
                        RESULT(44) = 0.0
                        RESULT(45) = 0.0
                        RESULT(46) = 0.0
                    End If
                    FVALS(169) = dEdata(799 + FtCarIdx)
                    FVALS(170) = CDRunning
                    FVALS(171) = dEdata(192 + LNCALL)
                    FVALS(172) = RESULT(41)
                    FVALS(173) = dEdata(213 + LNCALL)
                    FVALS(174) = RESULT(42)
                    FVALS(175) = dEdata(234 + LNCALL)
                    FVALS(176) = RESULT(43)
                    FVALS(177) = dEdata(565 + FtCarIdx)
                    FVALS(178) = dEdata(583 + FtCarIdx)
                    FVALS(179) = dEdata(637 + FtCarIdx)
                    FVALS(180) = CDyID
                    FVALS(181) = CDyIC
                    FVALS(182) = CDyII
                    FVALS(183) = dEdata(655 + FtCarIdx)
                    FVALS(184) = CDyLUL
                    FVALS(185) = CDayYard
                    FVALS(186) = dEdata(255 + LNCALL)
                    FVALS(187) = RESULT(44)
                    FVALS(188) = dEdata(276 + LNCALL)
                    FVALS(189) = RESULT(45)
                    FVALS(190) = dEdata(297 + LNCALL)
                    FVALS(191) = RESULT(46)
                End If
                ' The accessorial step prices CARmil, CMYTOT, CDRunning and CDayYard with the
                ' position-19 rates of the 21-slot blocks.
                If (OwnIdx = 1 And bAccessorial) Then
                    ROCACC(CARmil, CMYTOT, CDRunning, CDayYard, dEdata(85), dEdata(106), dEdata(127), dEdata(148), dEdata(169), dEdata(190), dEdata(211), dEdata(232), dEdata(253), dEdata(274), dEdata(295), dEdata(316), RESULT(47), RESULT(48), RESULT(49), RESULT(50), RESULT(51), RESULT(52), RESULT(53), RESULT(54), RESULT(55), RESULT(56), RESULT(57), RESULT(58))

                    If TfcPlan = 4.0 Then
                        RESULT(47) = 0.0
                        RESULT(48) = 0.0
                        RESULT(49) = 0.0
                        RESULT(50) = 0.0
                        RESULT(51) = 0.0
                        RESULT(52) = 0.0
                        RESULT(53) = 0.0
                        RESULT(54) = 0.0
                        RESULT(55) = 0.0
                        RESULT(56) = 0.0
                        RESULT(57) = 0.0
                        RESULT(58) = 0.0
                    End If
                    FVALS(192) = dEdata(85)
                    FVALS(193) = RESULT(47)
                    FVALS(194) = dEdata(106)
                    FVALS(195) = RESULT(48)
                    FVALS(196) = dEdata(127)
                    FVALS(197) = RESULT(49)
                    FVALS(198) = dEdata(148)
                    FVALS(199) = RESULT(50)
                    FVALS(200) = dEdata(169)
                    FVALS(201) = RESULT(51)
                    FVALS(202) = dEdata(190)
                    FVALS(203) = RESULT(52)
                    FVALS(204) = dEdata(211)
                    FVALS(205) = RESULT(53)
                    FVALS(206) = dEdata(232)
                    FVALS(207) = RESULT(54)
                    FVALS(208) = dEdata(253)
                    FVALS(209) = RESULT(55)
                    FVALS(210) = dEdata(274)
                    FVALS(211) = RESULT(56)
                    FVALS(212) = dEdata(295)
                    FVALS(213) = RESULT(57)
                    FVALS(214) = dEdata(316)
                    FVALS(215) = RESULT(58)
                End If
            Else
                ' PLCR multiplies CARmil by PdCarRent, e.g. 3300 × 0.2 = 660, and adds the
                ' overhead factor only when bPrvCarRent is set.
                PLCR(CARmil, PdCarRent, dEdata(962), NCALL, dEdata(318 + LNCALL), RESULT(32))

                FVALS(135) = CARmil
                FVALS(136) = PdCarRent
                FVALS(137) = dEdata(962)
                FVALS(138) = dEdata(318 + LNCALL)
                If TfcPlan = 4.0 Then
                    RESULT(32) = 0.0
                End If
                FVALS(139) = RESULT(32)
            End If
        Else
            ' Moves 6 and 7 skip MILES. CCIAIR sets Sot to 2 or 1 and prices only RESULT(11) and
            ' RESULT(13); the other RESULT slots reported here stay at the zero they were cleared
            ' to.
            CCIAIR(MoveIdx, ACAUTO, dEdata(9), dEdata(8), Sot, CLOT, RESULT(11), RESULT(13))

            FVALS(60) = Sot
            FVALS(61) = CLOT
            FVALS(62) = 0.0
            FVALS(63) = 0.0
            FVALS(64) = 0.0
            FVALS(65) = 0.0
            FVALS(66) = RESULT(10)
            FVALS(67) = dEdata(9)
            FVALS(68) = RESULT(11)
            FVALS(69) = 0.0
            FVALS(70) = RESULT(12)
            FVALS(71) = dEdata(8)
            FVALS(72) = RESULT(13)
            FVALS(73) = 0.0
            FVALS(74) = RESULT(14)
            FVALS(75) = 0.0
            FVALS(76) = RESULT(15)
            FVALS(77) = 0.0
            FVALS(78) = RESULT(16)
            ' A zero switched-car count defaults to the car count only for its own move, so the
            ' other move's count stays as it was set.
            If MoveIdx = 6 And FCIntraSW = 0.0 Then FCIntraSW = ACAUTO
            If MoveIdx = 7 And FCInterSW = 0.0 Then FCInterSW = ACAUTO
            ' IITERM: NiAcie = cars × SPRatio slot, then minutes = NiAcie × SWEngMinIA slot, e.g.
            ' 4 × 1.5 = 6 and 6 × 20 = 120; NiRcie is handled the same way.
            IITERM(FCIntraSW, FCInterSW, dEdata(547 + FtCarIdx), dEdata(889 + FtCarIdx), dEdata(907 + FtCarIdx), dEdata(11), dEdata(33), dEdata(55), NiAcie, NiRcie, TiaSEM, TirSEM, RESULT(26), RESULT(27), RESULT(28), RESULT(29), RESULT(30), RESULT(31))


            FVALS(12) = ACAUTO
            FVALS(28) = ShipWT
            FVALS(121) = FCIntraSW
            FVALS(122) = FCInterSW
            FVALS(123) = NiAcie
            FVALS(124) = NiRcie
            FVALS(125) = dEdata(889 + FtCarIdx)
            FVALS(126) = dEdata(907 + FtCarIdx)
            FVALS(127) = TiaSEM
            FVALS(128) = TirSEM
            FVALS(129) = RESULT(26)
            FVALS(130) = RESULT(27)
            FVALS(131) = RESULT(28)
            FVALS(132) = RESULT(29)
            FVALS(133) = RESULT(30)
            FVALS(134) = RESULT(31)

            FVALS(115) = dEdata(11)
            FVALS(117) = dEdata(33)
            FVALS(119) = dEdata(55)
            FVALS(104) = dEdata(547 + FtCarIdx)
            If OwnIdx = 1 Then

                ' ROIICM multiplies NiAcie and NiRcie by their CMIASW and CMIESW slots and prices
                ' the products at the LNCALL rates.
                ROIICM(dEdata(745 + FtCarIdx), dEdata(763 + FtCarIdx), NiAcie, NiRcie, dEdata(129 + LNCALL), dEdata(150 + LNCALL), dEdata(171 + LNCALL), TCMyIA, TCMyIR, RESULT(59), RESULT(60), RESULT(61), RESULT(62), RESULT(63), RESULT(64))

                FVALS(216) = dEdata(745 + FtCarIdx)
                FVALS(217) = dEdata(763 + FtCarIdx)
                FVALS(218) = TCMyIA
                FVALS(219) = TCMyIR
                FVALS(220) = RESULT(59)
                FVALS(221) = RESULT(60)
                FVALS(222) = RESULT(61)
                FVALS(223) = RESULT(62)
                FVALS(224) = RESULT(63)
                FVALS(225) = RESULT(64)
                FVALS(160) = dEdata(129 + LNCALL)
                FVALS(162) = dEdata(150 + LNCALL)
                FVALS(164) = dEdata(171 + LNCALL)
                ' ROIICD adds each per-switch slot times NiAcie or NiRcie to each per-car slot
                ' times cars switched.
                ROIICD(dEdata(601 + FtCarIdx), dEdata(673 + FtCarIdx), dEdata(619 + FtCarIdx), dEdata(691 + FtCarIdx), FCIntraSW, NiAcie, FCInterSW, NiRcie, dEdata(255 + LNCALL), dEdata(276 + LNCALL), dEdata(297 + LNCALL), TCDyIA, TCDyIR, RESULT(65), RESULT(66), RESULT(67), RESULT(68), RESULT(69), RESULT(70))

                FVALS(226) = dEdata(601 + FtCarIdx)
                FVALS(227) = dEdata(673 + FtCarIdx)
                FVALS(228) = dEdata(619 + FtCarIdx)
                FVALS(229) = dEdata(691 + FtCarIdx)
                FVALS(230) = TCDyIA
                FVALS(231) = TCDyIR
                FVALS(232) = RESULT(65)
                FVALS(233) = RESULT(66)
                FVALS(234) = RESULT(67)
                FVALS(235) = RESULT(68)
                FVALS(236) = RESULT(69)
                FVALS(237) = RESULT(70)
                FVALS(186) = dEdata(255 + LNCALL)
                FVALS(188) = dEdata(276 + LNCALL)
                FVALS(190) = dEdata(297 + LNCALL)
            End If
            ' Uses the current move's totals. CayYard is overwritten here, and SaveVar(6) then
            ' records that value.
            If (OwnIdx = 1 And bAccessorial) Then
                If MoveIdx = 6 Then
                    CMYTOT = TCMyIA
                    CDayYard = TCDyIA
                End If
                If MoveIdx = 7 Then
                    CMYTOT = TCMyIR
                    CDayYard = TCDyIR
                End If
                ROCAII(CMYTOT, CDayYard, dEdata(148), dEdata(169), dEdata(190), dEdata(274), dEdata(295), dEdata(316), RESULT(50), RESULT(51), RESULT(52), RESULT(56), RESULT(57), RESULT(58))

                If TfcPlan = 4.0 Then
                    RESULT(50) = 0.0
                    RESULT(51) = 0.0
                    RESULT(52) = 0.0
                    RESULT(56) = 0.0
                    RESULT(57) = 0.0
                    RESULT(58) = 0.0
                End If

                FVALS(198) = dEdata(148)
                FVALS(199) = RESULT(50)
                FVALS(200) = dEdata(169)
                FVALS(201) = RESULT(51)
                FVALS(202) = dEdata(190)
                FVALS(203) = RESULT(52)
                FVALS(210) = dEdata(274)
                FVALS(211) = RESULT(56)
                FVALS(212) = dEdata(295)
                FVALS(213) = RESULT(57)
                FVALS(214) = dEdata(316)
                FVALS(215) = RESULT(58)
            End If
        End If


        ' TonsLake stores only positive amounts, so this test acts like the greater-than-zero
        ' tests below.
        If (TonLake <> 0.0) Then
            LAKTRN(TonLake, dEdata(12), dEdata(34), dEdata(56), RESULT(71), RESULT(72), RESULT(73))

            FVALS(238) = TonLake
            FVALS(239) = dEdata(12)
            FVALS(240) = RESULT(71)
            FVALS(241) = dEdata(34)
            FVALS(242) = RESULT(72)
            FVALS(243) = dEdata(56)
            FVALS(244) = RESULT(73)
        End If
        If (TonCoal > 0.0) Then
            COALTM(TonCoal, dEdata(13), dEdata(35), dEdata(57), RESULT(74), RESULT(75), RESULT(76))

            FVALS(245) = TonCoal
            FVALS(246) = dEdata(13)
            FVALS(247) = RESULT(74)
            FVALS(248) = dEdata(35)
            FVALS(249) = RESULT(75)
            FVALS(250) = dEdata(57)
            FVALS(251) = RESULT(76)
        End If

        If TonOre > 0.0 Then
            ORETRM(TonOre, dEdata(14), dEdata(36), dEdata(58), RESULT(77), RESULT(78), RESULT(79))

            FVALS(252) = TonOre
            FVALS(253) = dEdata(14)
            FVALS(254) = RESULT(77)
            FVALS(255) = dEdata(36)
            FVALS(256) = RESULT(78)
            FVALS(257) = dEdata(58)
            FVALS(258) = RESULT(79)
        End If
        If OtrMarine > 0.0 Then
            OMTERM(OtrMarine, dEdata(15), dEdata(37), dEdata(59), RESULT(80), RESULT(81), RESULT(82))

            FVALS(259) = OtrMarine
            FVALS(260) = dEdata(15)
            FVALS(261) = RESULT(80)
            FVALS(262) = dEdata(37)
            FVALS(263) = RESULT(81)
            FVALS(264) = dEdata(59)
            FVALS(265) = RESULT(82)
        End If
        ' LULMVU counts autos by move: twice for moves 1 and 6, once for 2, 3 and 7, none for 4.
        ' Example: 30 autos on move 1 give 60.
        If AutoShip > 0.0 And ACART = 12 Then
            LULMVU(MoveIdx, AutoShip, dEdata(21), LULMM, RESULT(83))

            FVALS(266) = LULMM
            FVALS(267) = dEdata(21)
            FVALS(268) = RESULT(83)
        End If
        ' RCPS prices AMICIR × cars. For moves 6 and 7 AMICIR is zero, so the amount is zero.
        If ACART = 9 Then
            RCPS(AMICIR, ACAUTO, dEdata(16), Lrcm, RESULT(84))

            FVALS(269) = Lrcm
            FVALS(270) = dEdata(16)
            FVALS(271) = RESULT(84)
        End If
        ' Car type 11 with a plan code: TCULUL prices units × Sot, then OPSTCR or OPSTCO prices
        ' unit-days.
        If ACART = 11 And TfcPlan > 0.0 Then
            TCULUL(ShipTCU, dEdata(20), dEdata(42), dEdata(64), Sot, TCluer, RESULT(85), RESULT(86), RESULT(87))

            FVALS(275) = ShipTCU
            FVALS(276) = TCluer
            FVALS(277) = dEdata(20)
            FVALS(278) = RESULT(85)
            FVALS(279) = dEdata(42)
            FVALS(280) = RESULT(86)
            FVALS(281) = dEdata(64)
            FVALS(282) = RESULT(87)
            If RefTCU Then
                ' Unit-days = AMICIR × units × TFCLERatio / the TFCLineMi slot, plus the slot 949
                ' value × units × Sot, e.g. 6600 / 300 + 1 × 10 × 2 = 42.
                OPSTCR(TfcPlan, ShipTCU, AMICIR, dEdata(950), dEdata(948), dEdata(949), dEdata(18), dEdata(40), dEdata(62), dEdata(17), Sot, LhmTCU, LhdTCU, TtcUOT, TtcUD, RESULT(89), RESULT(90), RESULT(91), RESULT(88))


                FVALS(283) = LhmTCU
                FVALS(284) = LhdTCU
                FVALS(285) = dEdata(949)
                FVALS(286) = TtcUOT
                FVALS(287) = TtcUD
                FVALS(288) = dEdata(18)
                FVALS(289) = RESULT(89)
                FVALS(290) = dEdata(40)
                FVALS(291) = RESULT(90)
                FVALS(292) = dEdata(62)
                FVALS(293) = RESULT(91)
                FVALS(294) = dEdata(17)
                FVALS(295) = RESULT(88)
            Else
                OPSTCO(TfcPlan, ShipTCU, AMICIR, dEdata(950), dEdata(948), dEdata(949), dEdata(19), dEdata(41), dEdata(63), Sot, LhmTCU, LhdTCU, TtcUOT, TtcUD, RESULT(92), RESULT(93), RESULT(94))
                FVALS(283) = LhmTCU
                FVALS(284) = LhdTCU
                FVALS(285) = dEdata(949)
                FVALS(286) = TtcUOT
                FVALS(287) = TtcUD
                FVALS(296) = dEdata(19)
                FVALS(297) = RESULT(92)
                FVALS(298) = dEdata(41)
                FVALS(299) = RESULT(93)
                FVALS(300) = dEdata(63)
                FVALS(301) = RESULT(94)
            End If


            ' TCUPDS counts units by plan and move, e.g. plan 2 on move 1 gives 10 × 2 = 20.
            TCUPDS(MoveIdx, TfcPlan, ShipTCU, NtPD, dEdata(22), Sot, RESULT(95))

            FVALS(302) = NtPD
            FVALS(303) = dEdata(22)
            FVALS(304) = RESULT(95)
        End If

        ' ParametersSet already limits ComIdx to 1 to 82, and this guard keeps the index inside the
        ' table. Example: 900 tons × 0.5 = 450.
        If ComIdx <= 0 Or ComIdx > 82 Then
            X = 0
        Else
            X = dEdata(339 + ComIdx)
        End If
        CLOSS(ShipWT, X, RESULT(96))

        FVALS(272) = ShipWT
        FVALS(273) = X
        FVALS(274) = RESULT(96)

        ' RESIDL runs for every car type except 11 and receives CostMoveIdx as its move type. Its
        ' amounts go only to FVALS 305 to 319, not into RESULT or the total.
        If Not ACART = 11 Then
            RESIDL(OwnIdx, CostMoveIdx, Nidswe, CLOT, FCInterChangeSW, CARmil, dEdata(964), dEdata(969), dEdata(965), dEdata(970), dEdata(966), dEdata(971), dEdata(967), dEdata(972), dEdata(968), dEdata(973), RESIND, RESSTC, RESIDS, RESIII, RESMIL, RESSW, RESCL, RESISW, RESIIS, RESCM, RESTL)
            FVALS(305) = Nidswe
            FVALS(306) = RESIND
            FVALS(307) = RESSW
            FVALS(308) = CLOT
            FVALS(309) = RESSTC
            FVALS(310) = RESCL
            FVALS(311) = FCInterChangeSW
            FVALS(312) = RESIDS
            FVALS(313) = RESISW
            FVALS(314) = CARmil
            FVALS(315) = RESIII
            FVALS(316) = RESIIS
            FVALS(317) = RESMIL
            FVALS(318) = RESCM
            FVALS(319) = RESTL
        End If

        ' Sum of RESULT 1 to 95, taken after every step has written its slots.
        FVALS(0) = TotalVariableCost()
        FVALS(320) = dEdata(963)

        ' Saved after all steps, so the next run compares against the values this run ended with,
        ' including those MILES, IIIISW and the car-day steps recomputed.
        SaveVar(1) = ThrMile
        SaveVar(2) = UTmile
        SaveVar(3) = WayMile
        SaveVar(4) = FtCIISW
        SaveVar(5) = CDRun
        SaveVar(6) = CDYard
        SaveVar(7) = Circty
        SaveVar(8) = ELRAT
    End Sub
    ''' <summary>
    ''' Days × charge × overhead, e.g. 60 × 2 × 1.1 = 132.
    ''' </summary>
    Private Sub ACROCD(ByVal CarDay As Double, ByVal ACPCD As Double, ByVal GENOHR As Double, ByRef VCDTOT As Double)
        VCDTOT = CarDay * ACPCD * GENOHR
    End Sub
    ''' <summary>
    ''' CARmil × charge × overhead, e.g. 3300 × 0.1 × 1.1 = 363.
    ''' </summary>
    Private Sub ACROCM(ByVal CARmil As Double, ByVal ACPCM As Double, ByVal GENOHR As Double, ByRef VCMTOT As Double)
        VCMTOT = CARmil * ACPCM * GENOHR
    End Sub
    ''' <summary>
    ''' Move 6 counts two per car, move 7 one; any other move leaves Sot as it was passed in.
    ''' </summary>
    Private Sub CCIAIR(ByVal TYMOVE As Integer, ByVal NFCARS As Double, ByVal UOTCO As Double, ByVal UOTOO As Double, ByRef Sot As Double, ByRef ClOT As Double, ByRef VOTCO As Double, ByRef VOTOO As Double)
        If TYMOVE = 6 Then Sot = 2.0
        If TYMOVE = 7 Then Sot = 1.0
        ClOT = Sot * NFCARS
        VOTCO = ClOT * UOTCO
        VOTOO = ClOT * UOTOO
    End Sub
    ''' <summary>
    ''' Prices CARmil with one rate, CLOT with two and CLOR with four. CLOR always equals the car
    ''' count passed in.
    ''' </summary>
    Private Sub CLCLER(ByVal TYMOVE As Integer, ByVal NFCARS As Double,
                       ByVal CARmil As Double, ByVal UCMCO As Double,
                       ByVal UOTCO As Double, ByVal UORCO As Double,
                       ByVal UOTOO As Double, ByVal UOROO As Double,
                       ByVal UOROD As Double, ByVal UOROR As Double,
                       ByRef Sot As Double, ByRef ClOT As Double, ByRef ClOR As Double,
                       ByRef VCMCO As Double, ByRef VOTCO As Double, ByRef VORCO As Double,
                       ByRef VOTOO As Double, ByRef VOROO As Double, ByRef VOROD As Double, ByRef VOROR As Double)

        If TYMOVE = 1 Then Sot = 2.0
        If TYMOVE = 2 Then Sot = 1.0
        If TYMOVE = 3 Then Sot = 1.0
        If TYMOVE = 4 Then Sot = 0.0
        ClOT = Sot * NFCARS
        ClOR = NFCARS
        VCMCO = CARmil * UCMCO
        VOTCO = ClOT * UOTCO
        VORCO = ClOR * UORCO
        VOTOO = ClOT * UOTOO
        VOROO = ClOR * UOROO
        VOROD = ClOR * UOROD
        VOROR = ClOR * UOROR
    End Sub
    ''' <summary>
    ''' Total weight × per-ton commodity factor, e.g. 360 × 0.5 = 180.
    ''' </summary>
    Private Sub CLOSS(ByVal WEIGHT As Double, ByVal UcptLD As Double, ByRef LDCEXP As Double)
        LDCEXP = WEIGHT * UcptLD
    End Sub
    Private Sub CM(ByVal NFCARS As Double, ByVal TTMILE As Double,
                   ByVal UCMOPR As Double, ByVal UCMDRL As Double, ByVal UCMROI As Double,
                    ByRef CARmil As Double, ByRef VCMOPR As Double, ByRef VCMDRL As Double, ByRef VCMROI As Double)

        CARmil = NFCARS * TTMILE
        VCMOPR = UCMOPR * CARmil
        VCMDRL = UCMDRL * CARmil
        VCMROI = UCMROI * CARmil
    End Sub
    Private Sub CMAUTO(ByVal NFCARS As Double, ByVal TTMILE As Double,
                       ByVal UCMOPR As Double, ByVal UCMDRL As Double, ByVal UCMROI As Double,
                       ByRef CARmil As Double, ByRef VCMOPR As Double, ByRef VCMDRL As Double, ByRef VCMROI As Double)

        CARmil = NFCARS * TTMILE
        VCMOPR = UCMOPR * CARmil
        VCMDRL = UCMDRL * CARmil
        VCMROI = UCMROI * CARmil
    End Sub
    ''' <summary>
    ''' NfuTCU can be fractional, e.g. 7 units at 2 per car give 3.5 cars.
    ''' </summary>
    Private Sub CMTOFC(ByVal NTCUS As Double, ByVal NUPFC As Double, ByVal TTMILE As Double,
                       ByVal UCMOPR As Double, ByVal UCMDRL As Double, ByVal UCMROI As Double,
                       ByRef NfuTCU As Double, ByRef CARmil As Double, ByRef VCMOPR As Double, ByRef VCMDRL As Double, ByRef VCMROI As Double)

        NfuTCU = NTCUS / NUPFC
        CARmil = NfuTCU * TTMILE
        VCMOPR = UCMOPR * CARmil
        VCMDRL = UCMDRL * CARmil
        VCMROI = UCMROI * CARmil
    End Sub
    ''' <summary>
    ''' Tons × each of three rates, the same pattern as LAKTRN, ORETRM and OMTERM.
    ''' </summary>
    Private Sub COALTM(ByVal THACT As Double, ByVal UCTTO As Double, ByVal UCTTD As Double,
                       ByVal UCTTR As Double, ByRef VCTTO As Double, ByRef VCTTD As Double, ByRef VCTTR As Double)

        VCTTO = THACT * UCTTO
        VCTTD = THACT * UCTTD
        VCTTR = THACT * UCTTR
    End Sub
    ''' <summary>
    ''' Same arithmetic as GTM: tare ton-miles use TTMILE, net ton-miles use AMICIR.
    ''' </summary>
    Private Sub GTAUTO(ByVal NFCARS As Double, ByVal AMICIR As Double,
                         ByVal TTMILE As Double, ByVal FCTARE As Double, ByVal WEIGHT As Double,
                         ByVal UCGTMO As Double, ByVal UCGTMD As Double, ByVal UCGTMR As Double,
                         ByRef FctTM As Double, ByRef NetTM As Double,
                         ByRef TgtMIL As Double, ByRef VGTMO As Double, ByRef VGTMD As Double, ByRef VGTMR As Double)

        FctTM = TTMILE * FCTARE * NFCARS
        NetTM = AMICIR * WEIGHT
        TgtMIL = FctTM + NetTM
        VGTMO = TgtMIL * UCGTMO
        VGTMD = TgtMIL * UCGTMD
        VGTMR = TgtMIL * UCGTMR
    End Sub
    Private Sub GTM(ByVal NFCARS As Double, ByVal AMICIR As Double,
                         ByVal TTMILE As Double, ByVal FCTARE As Double, ByVal WEIGHT As Double,
                         ByVal UCGTMO As Double, ByVal UCGTMD As Double, ByVal UCGTMR As Double,
                         ByRef FctTM As Double, ByRef NetTM As Double,
                         ByRef TgtMIL As Double, ByRef VGTMO As Double, ByRef VGTMD As Double, ByRef VGTMR As Double)

        FctTM = TTMILE * FCTARE * NFCARS
        NetTM = AMICIR * WEIGHT
        TgtMIL = FctTM + NetTM
        VGTMO = TgtMIL * UCGTMO
        VGTMD = TgtMIL * UCGTMD
        VGTMR = TgtMIL * UCGTMR
    End Sub
    ''' <summary>
    ''' The unit tare is chosen by RefTCU before the unit ton-miles are added to the car and net
    ''' ton-miles.
    ''' </summary>
    Private Sub GTTOFC(ByVal NTCUS As Double, ByVal NfuTCU As Double, ByVal AMICIR As Double,
                         ByVal TTMILE As Double, ByVal FCTARE As Double, ByVal RefTCU As Boolean, ByVal TCUTAR As Double, ByVal TCURT As Double, ByVal TCULER As Double,
                         ByVal WEIGHT As Double,
                         ByVal UCGTMO As Double, ByVal UCGTMD As Double, ByVal UCGTMR As Double,
                         ByRef FctTM As Double, ByRef TCUtTM As Double, ByRef NetTM As Double,
                         ByRef TgtMIL As Double, ByRef VGTMO As Double, ByRef VGTMD As Double, ByRef VGTMR As Double)

        Dim TCUTare As Double
        FctTM = TTMILE * FCTARE * NfuTCU
        If Not RefTCU Then
            TCUTare = TCUTAR
        Else
            TCUTare = TCURT
        End If
        TCUtTM = AMICIR * NTCUS * TCUTare * TCULER
        NetTM = AMICIR * WEIGHT
        TgtMIL = FctTM + TCUtTM + NetTM
        VGTMO = TgtMIL * UCGTMO
        VGTMD = TgtMIL * UCGTMD
        VGTMR = TgtMIL * UCGTMR
    End Sub
    ''' <summary>
    ''' NICEVT is set only on the first run and only for moves 1 to 4. Later runs, and move 5, use
    ''' the count as it stands.
    ''' </summary>
    Private Sub IIIISW(ByVal TYMOVE As Integer, ByVal SEMIDY As Double, ByVal SEMIC As Double,
                           ByVal SEMII As Double, ByVal SPRAT As Double, ByVal ClOT As Double,
                           ByVal CARmil As Double, ByVal AMBICE As Double, ByVal AMBIIE As Double,
                           ByVal UCSEMO As Double, ByVal UCSEMD As Double, ByVal UCSEMR As Double,
                           ByVal NFCARS As Double, ByVal NCALL As Integer, ByVal Lerat As Double,
                           ByVal TTMILE As Double, ByRef NICEVT As Double,
                           ByRef NCARIC As Double, ByRef NCARII As Double, ByRef Nidswe As Double,
                           ByRef TiySEM As Double, ByRef TicSEM As Double, ByRef TiiSEM As Double, ByRef TtlSEM As Double,
                           ByRef VCSEMO As Double, ByRef VCSEMD As Double, ByRef VCSEMR As Double, ByVal bCarsChanged As Boolean)

        If NCALL = 1 Then
            If TYMOVE = 1 Then NICEVT = 0.0
            If TYMOVE = 2 Then NICEVT = 1.0
            If TYMOVE = 3 Then NICEVT = 1.0
            If TYMOVE = 4 Then NICEVT = 2.0
        End If
        ' Example: 1 interchange × 4 cars × ELRAT 1.5 = 6.
        NCARIC = NICEVT * NFCARS * Lerat
        ' Example: CLOT 8 × SPRatio 1.5 = 12.
        Nidswe = ClOT * SPRAT
        ' A caller change to FtCIISW is kept; otherwise CARmil over the MilesIISW slot, with a
        ' zero slot giving zero cars.
        If Not bCarsChanged Then
            If AMBIIE = 0.0 Then
                NCARII = 0.0
            Else
                NCARII = CARmil / AMBIIE
            End If
        End If

        ' Minutes per kind of switch times its count, summed and priced with three rates.
        TiySEM = SEMIDY * Nidswe
        TicSEM = SEMIC * NCARIC
        TiiSEM = SEMII * NCARII
        TtlSEM = TiySEM + TicSEM + TiiSEM
        VCSEMO = TtlSEM * UCSEMO
        VCSEMD = TtlSEM * UCSEMD
        VCSEMR = TtlSEM * UCSEMR
    End Sub
    Private Sub IITERM(ByVal NCIASW As Double, ByVal NCIRSW As Double,
                       ByVal SPRAT As Double, ByVal SEMIAS As Double, ByVal SEMIRS As Double,
                       ByVal UCSEMO As Double, ByVal UCSEMD As Double, ByVal UCSEMR As Double,
                       ByRef NiAcie As Double, ByRef NiRcie As Double, ByRef TiaSEM As Double, ByRef TirSEM As Double,
                       ByRef VIASO As Double, ByRef VIASD As Double, ByRef VIASR As Double,
                       ByRef VIRSO As Double, ByRef VIRSD As Double, ByRef VIRSR As Double)
        ' Cars switched × SPRatio give the counts; both moves' terms are computed, and a zero
        ' count gives zero amounts.
        NiAcie = NCIASW * SPRAT
        NiRcie = NCIRSW * SPRAT
        TiaSEM = NiAcie * SEMIAS
        TirSEM = NiRcie * SEMIRS
        VIASO = TiaSEM * UCSEMO
        VIASD = TiaSEM * UCSEMD
        VIASR = TiaSEM * UCSEMR
        VIRSO = TirSEM * UCSEMO
        VIRSD = TirSEM * UCSEMD
        VIRSR = TirSEM * UCSEMR
    End Sub
    ''' <summary>
    ''' The rates are ByRef but only read.
    ''' </summary>
    Private Sub LAKTRN(ByVal TMILTS As Double, ByRef ULTTMO As Double, ByRef ULTTMD As Double, ByRef ULTTMR As Double, ByRef VLTTMO As Double, ByRef VLTTMD As Double, ByRef VLTTMR As Double)
        VLTTMO = TMILTS * ULTTMO
        VLTTMD = TMILTS * ULTTMD
        VLTTMR = TMILTS * ULTTMR
    End Sub
    ''' <summary>
    ''' Move 5 leaves the count as it was passed in.
    ''' </summary>
    Private Sub LULMVU(ByVal TYMOVE As Integer, ByVal NAUTO As Double, ByVal UCOPMV As Double, ByRef MVulul As Double, ByRef VCOPMV As Double)
        If TYMOVE = 1 Then MVulul = NAUTO * 2.0
        If TYMOVE = 2 Then MVulul = NAUTO
        If TYMOVE = 3 Then MVulul = NAUTO
        If TYMOVE = 4 Then MVulul = 0.0
        If TYMOVE = 6 Then MVulul = NAUTO * 2.0
        If TYMOVE = 7 Then MVulul = NAUTO
        VCOPMV = UCOPMV * MVulul
    End Sub


    ''' <summary>
    ''' Unit share is computed only when unit miles are nonzero; way and through shares are zero
    ''' when their train weight is zero. Example: 4 × 30 × 1.5 + 360 = 540 over 4500 gives 0.12.
    ''' </summary>
    Private Sub LUM(ByVal ALUPUT As Double, ByVal ALUPWY As Double,
                         ByVal ALUPTR As Double, ByVal UTmile As Double, ByVal WYMILE As Double, ByVal TRMILE As Double, ByVal ATGTUT As Double, ByVal ATGTWY As Double, ByVal ATGTTR As Double,
                         ByVal NFCARS As Double, ByVal FCTARE As Double, ByVal FCLER As Double, ByVal WEIGHT As Double, ByVal UCLUMO As Double, ByVal UCLUMD As Double, ByVal UCLUMR As Double,
                         ByRef UtLUM As Double, ByRef WyLUM As Double, ByRef TrLUM As Double, ByRef GTONcc As Double,
                         ByRef UTsSHR As Double, ByRef WYsSHR As Double, ByRef TrSSHR As Double, ByRef UtlUMA As Double,
                         ByRef WylUMA As Double, ByRef TrlUMA As Double, ByRef TllUMA As Double,
                         ByRef VLUMO As Double, ByRef VLUMD As Double, ByRef VLUMR As Double)

        UtLUM = ALUPUT * UTmile
        WyLUM = ALUPWY * WYMILE
        TrLUM = ALUPTR * TRMILE
        GTONcc = NFCARS * FCTARE * FCLER + WEIGHT
        UTsSHR = 0.0
        If Not UtLUM = 0.0 Then UTsSHR = GTONcc / ATGTUT
        If (ATGTWY = 0.0) Then
            WYsSHR = 0.0
        Else : WYsSHR = GTONcc / ATGTWY : End If
        If (ATGTTR = 0.0) Then TrSSHR = 0.0 Else TrSSHR = GTONcc / ATGTTR
        UtlUMA = UtLUM * UTsSHR
        WylUMA = WyLUM * WYsSHR
        TrlUMA = TrLUM * TrSSHR
        TllUMA = UtlUMA + WylUMA + TrlUMA
        VLUMO = TllUMA * UCLUMO
        VLUMD = TllUMA * UCLUMD
        VLUMR = TllUMA * UCLUMR
    End Sub
    ''' <summary>
    ''' Same as LUM, except that each share tests its own train weight for zero.
    ''' </summary>
    Private Sub LUMAUT(ByVal ALUPUT As Double, ByVal ALUPWY As Double,
                       ByVal ALUPTR As Double, ByVal UTmile As Double, ByVal WYMILE As Double, ByVal TRMILE As Double, ByVal ATGTUT As Double, ByVal ATGTWY As Double, ByVal ATGTTR As Double,
                       ByVal FCTARE As Double, ByVal FCLER As Double, ByVal NFCARS As Double, ByVal WEIGHT As Double, ByVal UCLUMO As Double, ByVal UCLUMD As Double, ByVal UCLUMR As Double,
                       ByRef UtLUM As Double, ByRef WyLUM As Double, ByRef TrLUM As Double, ByRef GTONcc As Double,
                       ByRef UTsSHR As Double, ByRef WYsSHR As Double, ByRef TrSSHR As Double, ByRef UtlUMA As Double,
                       ByRef WylUMA As Double, ByRef TrlUMA As Double, ByRef TllUMA As Double,
                       ByRef VLUMO As Double, ByRef VLUMD As Double, ByRef VLUMR As Double)

        UtLUM = ALUPUT * UTmile
        WyLUM = ALUPWY * WYMILE
        TrLUM = ALUPTR * TRMILE
        GTONcc = NFCARS * FCTARE * FCLER + WEIGHT

        If ATGTUT = 0.0 Then UTsSHR = 0.0 Else UTsSHR = GTONcc / ATGTUT
        If ATGTWY = 0.0 Then WYsSHR = 0.0 Else WYsSHR = GTONcc / ATGTWY
        If ATGTTR = 0.0 Then TrSSHR = 0.0 Else TrSSHR = GTONcc / ATGTTR
        UtlUMA = UtLUM * UTsSHR
        WylUMA = WyLUM * WYsSHR
        TrlUMA = TrLUM * TrSSHR
        TllUMA = UtlUMA + WylUMA + TrlUMA

        VLUMO = TllUMA * UCLUMO
        VLUMD = TllUMA * UCLUMD
        VLUMR = TllUMA * UCLUMR

    End Sub

    ''' <summary>
    ''' ATGTUT is ByRef here, unlike in LUM and LUMAUT, so the caller's unit train weight can be
    ''' changed.
    ''' </summary>
    Private Sub LUMTFC(ByVal ALUPUT As Double, ByVal ALUPWY As Double,
                       ByVal ALUPTR As Double, ByVal UTmile As Double, ByVal WYMILE As Double, ByVal TRMILE As Double, ByRef ATGTUT As Double, ByVal ATGTWY As Double, ByVal ATGTTR As Double,
                       ByVal FCTARE As Double, ByVal FCLER As Double, ByVal NfuTCU As Double, ByVal NTCUS As Double, ByVal RefTCU As Boolean, ByVal TCUTAR As Double, ByVal TCURT As Double, ByVal TCULER As Double, ByVal WEIGHT As Double,
                       ByVal UCLUMO As Double, ByVal UCLUMD As Double, ByVal UCLUMR As Double,
                       ByRef UtLUM As Double, ByRef WyLUM As Double, ByRef TrLUM As Double, ByRef GTONcc As Double,
                       ByRef UTsSHR As Double, ByRef WYsSHR As Double, ByRef TrSSHR As Double, ByRef UtlUMA As Double,
                       ByRef WylUMA As Double, ByRef TrlUMA As Double, ByRef TllUMA As Double,
                       ByRef VLUMO As Double, ByRef VLUMD As Double, ByRef VLUMR As Double)
        Dim TCUTare As Double
        UtLUM = ALUPUT * UTmile
        WyLUM = ALUPWY * WYMILE
        TrLUM = ALUPTR * TRMILE
        If Not RefTCU Then
            TCUTare = TCUTAR
        Else
            TCUTare = TCURT
        End If

        ' Adds the units' tare times the TFCLERatio slot to the cars' tare and the load.
        GTONcc = NfuTCU * FCTARE * FCLER + NTCUS * TCUTare * TCULER + WEIGHT

        UTsSHR = 0.0
        If Not UtLUM = 0.0 Then
            ATGTUT = GTONcc
            UTsSHR = GTONcc / ATGTUT
        End If

        If ATGTWY = 0.0 Then WYsSHR = 0.0 Else WYsSHR = GTONcc / ATGTWY
        If ATGTTR = 0.0 Then TrSSHR = 0.0 Else TrSSHR = GTONcc / ATGTTR

        UtlUMA = UtLUM * UTsSHR
        WylUMA = WyLUM * WYsSHR
        TrlUMA = TrLUM * TrSSHR
        TllUMA = UtlUMA + WylUMA + TrlUMA
        VLUMO = TllUMA * UCLUMO
        VLUMD = TllUMA * UCLUMD
        VLUMR = TllUMA * UCLUMR

    End Sub
    ''' <summary>
    ''' For cost types 1 and 2, splits circuity mileage into through and way miles; for cost type 3,
    ''' puts it all in unit miles. It then scales each by ELRAT.
    ''' </summary>
    Private Sub MILES(ByVal TYMOVE As Integer, ByVal CostType As Integer,
                      ByVal PLAN As Double, ByVal SLINED As Double, ByVal Lerat As Double,
                      ByRef Circty As Double, ByVal AWAYM As Double, ByRef UTMCIR As Double,
                      ByVal RCART As Double, ByVal NCALL As Integer,
                      ByRef AMICIR As Double, ByRef WYMCIR As Double, ByRef TRMCIR As Double, ByRef UTmile As Double,
                      ByRef WYMILE As Double, ByRef TRMILE As Double, ByRef TTMILE As Double, ByVal bThrMi As Boolean, ByVal bWayMi As Boolean, ByVal bUntMi As Boolean, ByVal bCircuity As Boolean)
        Dim X As Integer
        Select Case CostType
            Case 1, 2
                ' Later runs start from distance × current circuity.
                If NCALL > 1 Then
                    AMICIR = SLINED * Circty
                    ' The caller changed through or way miles: their sum becomes the total, and
                    ' circuity becomes 1 in the caller's variable.
                    If bThrMi Or bWayMi Then
                        AMICIR = TRMCIR + WYMCIR
                        Circty = 1.0
                    Else
                        ' Otherwise the split is redone only when the total, rounded to whole
                        ' miles, no longer matches through plus way, e.g. after Distance changed.
                        X = CInt(TRMCIR + WYMCIR)
                        If Not CInt(AMICIR) = X Then
                            WYMCIR = AWAYM
                            If PLAN > 0.0 Or RCART = 11 Then WYMCIR = 0.0
                            If TYMOVE = 1 Then WYMCIR = WYMCIR * 2.0
                            If TYMOVE = 4 Then WYMCIR = 0.0
                            TRMCIR = AMICIR - WYMCIR
                        End If
                    End If
                Else
                    ' Example: 500 × 1.1 = 550; a way base of 50 doubled on move 1 gives 100,
                    ' leaving 450 through.
                    AMICIR = SLINED * Circty
                    WYMCIR = AWAYM
                    If TYMOVE = 1 Then WYMCIR = WYMCIR * 2.0
                    If TYMOVE = 4 Then WYMCIR = 0.0
                    If PLAN > 0.0 Or RCART = 11 Then WYMCIR = 0.0
                    TRMCIR = AMICIR - WYMCIR
                End If
                ' A split that leaves no through miles puts the whole total in way miles.
                If TRMCIR <= 0.0 Then
                    TRMCIR = 0.0
                    WYMCIR = AMICIR
                End If
            ' Cost type 3 has no way or through miles.
            Case 3
                WYMCIR = 0.0
                TRMCIR = 0.0
                If NCALL = 1 Then
                    UTMCIR = SLINED * Circty
                Else
                    ' Later runs keep an entered unit mileage and recompute it only when it is
                    ' zero.
                    If UTMCIR = 0.0 Then UTMCIR = SLINED * Circty
                End If
                ' Example: 400 entered miles × circuity 1.05 = 420.
                If bCircuity Or bUntMi Then UTMCIR = UTMCIR * Circty
                AMICIR = UTMCIR
        End Select
        ' Example: way 100 × 1.5 = 150, through 450 × 1.5 = 675, total 825.
        WYMILE = WYMCIR * Lerat
        TRMILE = TRMCIR * Lerat
        UTmile = UTMCIR * Lerat
        TTMILE = UTmile + WYMILE + TRMILE
    End Sub
    Private Sub OMTERM(ByVal THAOMT As Double, ByVal UOMTTO As Double, ByVal UOMTTD As Double,
                       ByVal UOMTTR As Double,
                       ByRef VOMTTO As Double, ByRef VOMTTD As Double, ByRef VOMTTR As Double)
        VOMTTO = THAOMT * UOMTTO
        VOMTTD = THAOMT * UOMTTD
        VOMTTR = THAOMT * UOMTTR

    End Sub
    Private Sub OPSTCO(ByVal PLAN As Double, ByVal NTCUS As Double, ByVal AMICIR As Double,
                       ByVal TCULER As Double, ByVal LHDAYS As Double, ByVal OTDAYS As Double,
                       ByVal UOTCUO As Double, ByVal UOTCUD As Double, ByVal UOTCUR As Double, ByVal Sot As Double,
                       ByRef LhmTCU As Double, ByRef LhdTCU As Double,
                       ByRef TtcUOT As Double, ByRef TtcUD As Double, ByRef VOTCUO As Double,
                       ByRef VOTCUD As Double, ByRef VOTCUR As Double)

        ' Unit miles over the line-mile slot, plus slot 949 days per unit per Sot.
        LhmTCU = AMICIR * NTCUS * TCULER
        LhdTCU = LhmTCU / LHDAYS
        TtcUOT = OTDAYS * NTCUS * Sot
        TtcUD = LhdTCU + TtcUOT
        VOTCUO = TtcUD * UOTCUO
        VOTCUD = TtcUD * UOTCUD
        VOTCUR = TtcUD * UOTCUR

        ' These plan codes keep the day counts but zero the three amounts.
        If PLAN = 1.0 OrElse PLAN = 3.0 OrElse PLAN = 4.0 OrElse PLAN = 5.3 OrElse PLAN = 5.4 OrElse PLAN = 5.5 Then
            VOTCUO = 0.0
            VOTCUD = 0.0
            VOTCUR = 0.0
        End If
    End Sub
    ''' <summary>
    ''' Like OPSTCO, with a fourth amount priced at URTPS into RESULT(88).
    ''' </summary>
    Private Sub OPSTCR(ByVal PLAN As Double, ByVal NTCUS As Double, ByVal AMICIR As Double,
                       ByVal TCULER As Double, ByVal LHDAYS As Double, ByVal OTDAYS As Double,
                       ByVal URTCUO As Double, ByVal URTCUD As Double, ByVal URTCUR As Double, ByVal URTPS As Double,
                       ByVal Sot As Double,
                       ByRef LhmTCU As Double, ByRef LhdTCU As Double,
                       ByRef TtcUOT As Double, ByRef TtcUD As Double, ByRef VRTCUO As Double,
                       ByRef VRTCUD As Double, ByRef VRTCUR As Double, ByRef VRTPS As Double)

        LhmTCU = AMICIR * NTCUS * TCULER
        LhdTCU = LhmTCU / LHDAYS
        TtcUOT = OTDAYS * NTCUS * Sot
        TtcUD = LhdTCU + TtcUOT
        VRTCUO = TtcUD * URTCUO
        VRTCUD = TtcUD * URTCUD
        VRTCUR = TtcUD * URTCUR
        VRTPS = TtcUD * URTPS
        If PLAN = 1.0 OrElse PLAN = 3.0 OrElse PLAN = 4.0 OrElse PLAN = 5.3 OrElse PLAN = 5.4 OrElse PLAN = 5.5 Then
            VRTCUO = 0.0 : VRTCUD = 0.0 : VRTCUR = 0.0 : VRTPS = 0.0
        End If
    End Sub
    Private Sub ORETRM(ByVal THAOT As Double, ByVal UOTTO As Double, ByVal UOTTD As Double,
                       ByVal UOTTR As Double, ByRef VOTTO As Double, ByRef VOTTD As Double, ByRef VOTTR As Double)

        VOTTO = THAOT * UOTTO
        VOTTD = THAOT * UOTTD
        VOTTR = THAOT * UOTTR
    End Sub
    ''' <summary>
    ''' ARCPCM is PdCarRent passed ByRef, so later runs price with whatever value it then holds.
    ''' </summary>
    Private Sub PLCR(ByVal CARmil As Double, ByRef ARCPCM As Double, ByVal GENOHR As Double,
                     ByVal NCALL As Integer, ByRef UCMREN As Double, ByRef VCMREN As Double)

        If NCALL = 1 Then ARCPCM = UCMREN
        If bPrvCarRent Then
            VCMREN = CARmil * ARCPCM * GENOHR
        Else
            VCMREN = CARmil * ARCPCM
        End If
    End Sub
    ''' <summary>
    ''' AMICIR × cars, priced with one rate.
    ''' </summary>
    Private Sub RCPS(ByVal AMICIR As Double, ByVal NFCARS As Double, ByVal URCM As Double, ByRef Lrcm As Double, ByRef VRCM As Double)
        Lrcm = AMICIR * NFCARS
        VRCM = Lrcm * URCM
    End Sub
    ''' <summary>
    ''' Owner 1 takes the first rate of each pair (964 to 968); any other owner takes the second.
    ''' Cost type 1 adds the switch and CLOT terms, type 2 only the interchange and per-thousand
    ''' car-mile terms, and type 3 leaves every amount zero. Example: 3300 / 1000 × 4 = 13.2.
    ''' </summary>
    Private Sub RESIDL(ByVal OWNER As Double, ByVal TYMOVE As Integer, ByVal ISWE As Double,
                       ByVal ClOT As Double, ByVal CINTER As Double,
                       ByVal CARmil As Double, ByVal USWR As Double, ByVal USWP As Double,
                       ByVal UCLOTR As Double, ByVal UCLOTP As Double,
                       ByVal UISWR As Double, ByVal UISWP As Double,
                       ByVal UIISWR As Double, ByVal UIISWP As Double,
                       ByVal UCMR As Double, ByVal UCMP As Double,
                       ByRef RESIND As Double, ByRef RESSTC As Double,
                       ByRef RESIDS As Double, ByRef RESIII As Double, ByRef RESMIL As Double,
                       ByRef RESSW As Double, ByRef RESCL As Double, ByRef RESISW As Double, ByRef RESIIS As Double, ByRef RESCM As Double, ByRef RESTL As Double)

        RESSW = 0.0 : RESCL = 0.0 : RESISW = 0.0 : RESIIS = 0.0
        RESCM = 0.0 : RESTL = 0.0

        If OWNER = 1.0 Then
            RESIND = USWR
            RESSTC = UCLOTR
            RESIDS = UISWR
            RESIII = UIISWR
            RESMIL = UCMR
        Else
            RESIND = USWP
            RESSTC = UCLOTP
            RESIDS = UISWP
            RESIII = UIISWP
            RESMIL = UCMP
        End If
        If TYMOVE < 3 Then
            If TYMOVE = 1 Then
                RESSW = ISWE * RESIND
                RESCL = ClOT * RESSTC
            End If
            RESISW = CINTER * RESIDS
            RESIIS = CARmil / 1000.0 * RESIII
            RESCM = CARmil / 1000.0 * RESMIL
            RESTL = RESSW + RESCL + RESISW + RESIIS + RESCM
        End If
    End Sub
    ''' <summary>
    ''' Four bases, each times three rates: CARmil, CMyTOT, CDRTOT and CDYTOT.
    ''' </summary>
    Private Sub ROCACC(ByVal CARmil As Double, ByVal CMyTOT As Double, ByVal CDRTOT As Double, ByVal CDYTOT As Double, ByVal UARCMO As Double, ByVal UARCMD As Double, ByVal UARCMR As Double, ByVal UAYCMO As Double, ByVal UAYCMD As Double, ByVal UAYCMR As Double, ByVal UARCDO As Double, ByVal UARCDD As Double, ByVal UARCDR As Double, ByVal UAYCDO As Double, ByVal UAYCDD As Double, ByVal UAYCDR As Double, ByRef VARCMO As Double, ByRef VARCMD As Double, ByRef VARCMR As Double, ByRef VAYCMO As Double, ByRef VAYCMD As Double, ByRef VAYCMR As Double, ByRef VARCDO As Double, ByRef VARCDD As Double, ByRef VARCDR As Double, ByRef VAYCDO As Double, ByRef VAYCDD As Double, ByRef VAYCDR As Double)
        VARCMO = CARmil * UARCMO
        VARCMD = CARmil * UARCMD
        VARCMR = CARmil * UARCMR
        VAYCMO = CMyTOT * UAYCMO
        VAYCMD = CMyTOT * UAYCMD
        VAYCMR = CMyTOT * UAYCMR
        VARCDO = CDRTOT * UARCDO
        VARCDD = CDRTOT * UARCDD
        VARCDR = CDRTOT * UARCDR
        VAYCDO = CDYTOT * UAYCDO
        VAYCDD = CDYTOT * UAYCDD
        VAYCDR = CDYTOT * UAYCDR
    End Sub
    ''' <summary>
    ''' Only the CMyTOT and CDYTOT parts of ROCACC, for moves 6 and 7.
    ''' </summary>
    Private Sub ROCAII(ByVal CMyTOT As Double, ByVal CDYTOT As Double, ByVal UAYCMO As Double, ByVal UAYCMD As Double, ByVal UAYCMR As Double, ByVal UAYCDO As Double, ByVal UAYCDD As Double, ByVal UAYCDR As Double, ByRef VAYCMO As Double, ByRef VAYCMD As Double, ByRef VAYCMR As Double, ByRef VAYCDO As Double, ByRef VAYCDD As Double, ByRef VAYCDR As Double)
        VAYCMO = CMyTOT * UAYCMO
        VAYCMD = CMyTOT * UAYCMD
        VAYCMR = CMyTOT * UAYCMR
        VAYCDO = CDYTOT * UAYCDO
        VAYCDD = CDYTOT * UAYCDD
        VAYCDR = CDYTOT * UAYCDR
    End Sub
    ''' <summary>
    ''' Recomputes each total only when the caller-side value is zero. A zero ACMPCD gives zero
    ''' rather than a division.
    ''' </summary>
    Private Sub ROCDAY(ByVal ACMPCD As Double, ByVal CARmil As Double, ByVal UCDRO As Double, ByVal UCDRD As Double, ByVal UCDRR As Double, ByVal CDYPID As Double, ByVal CDYPIC As Double, ByVal CDYPII As Double, ByVal Nidswe As Double, ByVal NCARIC As Double, ByVal NCARII As Double, ByVal CDYPLL As Double, ByVal ClOT As Double, ByVal UCDYO As Double, ByVal UCDYD As Double, ByVal UCDYR As Double, ByRef CDRUN As Double, ByRef VCDRO As Double, ByRef VCDRD As Double, ByRef VCDRR As Double, ByRef CDyID As Double, ByRef CDyIC As Double, ByRef CDyII As Double, ByRef CDyLUL As Double, ByRef CDYTOT As Double, ByRef VCDYO As Double, ByRef VCDYD As Double, ByRef VCDYR As Double)
        If CDRUN = 0.0 Then
            If ACMPCD = 0.0 Then
                CDRUN = 0.0
            Else
                CDRUN = CARmil / ACMPCD
            End If
        End If
        VCDRO = CDRUN * UCDRO
        VCDRD = CDRUN * UCDRD
        VCDRR = CDRUN * UCDRR
        If CDYTOT = 0.0 Then
            CDyID = CDYPID * Nidswe
            CDyIC = CDYPIC * NCARIC
            CDyII = CDYPII * NCARII
            CDyLUL = CDYPLL * ClOT
            CDYTOT = CDyID + CDyIC + CDyII + CDyLUL
        End If

        VCDYO = CDYTOT * UCDYO
        VCDYD = CDYTOT * UCDYD
        VCDYR = CDYTOT * UCDYR

    End Sub
    ''' <summary>
    ''' CARmil × three rates, plus switching car-miles summed from the three switch counts and
    ''' priced with three more.
    ''' </summary>
    Private Sub ROCMIL(ByVal CARmil As Double, ByVal UCMRO As Double, ByVal UCMRD As Double, ByVal UCMRR As Double, ByVal Nidswe As Double, ByVal NCARIC As Double, ByVal NCARII As Double, ByVal CMYPID As Double, ByVal CMYPIC As Double, ByVal CMYPII As Double, ByVal UCMYO As Double, ByVal UCMYD As Double, ByVal UCMYR As Double, ByRef VCMRO As Double, ByRef VCMRD As Double, ByRef VCMRR As Double, ByRef CMyID As Double, ByRef CMyIC As Double, ByRef CMyII As Double, ByRef CMyTOT As Double, ByRef VCMYO As Double, ByRef VCMYD As Double, ByRef VCMYR As Double)
        VCMRO = CARmil * UCMRO
        VCMRD = CARmil * UCMRD
        VCMRR = CARmil * UCMRR
        CMyID = Nidswe * CMYPID
        CMyIC = NCARIC * CMYPIC
        CMyII = NCARII * CMYPII
        CMyTOT = CMyID + CMyIC + CMyII
        VCMYO = CMyTOT * UCMYO
        VCMYD = CMyTOT * UCMYD
        VCMYR = CMyTOT * UCMYR
    End Sub
    ''' <summary>
    ''' Per-switch slot × switch count plus per-car slot × cars switched, for each move.
    ''' </summary>
    Private Sub ROIICD(ByVal CDYPIA As Double, ByVal CDLLIA As Double, ByVal CDYPIR As Double, ByVal CDLLIR As Double, ByVal NCIASW As Double, ByVal NiAcie As Double, ByVal NCIRSW As Double, ByVal NiRcie As Double, ByVal UCDYO As Double, ByVal UCDYD As Double, ByVal UCDYR As Double, ByRef TCDyia As Double, ByRef TCDyir As Double, ByRef VCDIAO As Double, ByRef VCDIAD As Double, ByRef VCDIAR As Double, ByRef VCDIRO As Double, ByRef VCDIRD As Double, ByRef VCDIRR As Double)
        TCDyia = NiAcie * CDYPIA + NCIASW * CDLLIA
        TCDyir = NiRcie * CDYPIR + NCIRSW * CDLLIR
        VCDIAO = TCDyia * UCDYO
        VCDIAD = TCDyia * UCDYD
        VCDIAR = TCDyia * UCDYR
        VCDIRO = TCDyir * UCDYO
        VCDIRD = TCDyir * UCDYD
        VCDIRR = TCDyir * UCDYR
    End Sub
    ''' <summary>
    ''' Per-switch slot × switch count for each move, each priced with three rates.
    ''' </summary>
    Private Sub ROIICM(ByVal CMYPIA As Double, ByVal CMYPIR As Double,
                       ByVal NiAcie As Double, ByVal NiRcie As Double,
                       ByVal UCMYO As Double, ByVal UCMYD As Double, ByVal UCMYR As Double,
                       ByRef TCMyia As Double, ByRef TCMyir As Double, ByRef VCMIAO As Double, ByRef VCMIAD As Double, ByRef VCMIAR As Double, ByRef VCMIRO As Double, ByRef VCMIRD As Double, ByRef VCMIRR As Double)
        TCMyia = CMYPIA * NiAcie
        TCMyir = CMYPIR * NiRcie

        VCMIAO = TCMyia * UCMYO
        VCMIAD = TCMyia * UCMYD
        VCMIAR = TCMyia * UCMYR
        VCMIRO = TCMyir * UCMYO
        VCMIRD = TCMyir * UCMYD
        VCMIRR = TCMyir * UCMYR
    End Sub
    ''' <summary>
    ''' Units × Sot, priced with three rates.
    ''' </summary>
    Private Sub TCULUL(ByVal NTCUS As Double, ByVal ULUOP As Double, ByVal ULUDR As Double, ByVal ULURO As Double, ByVal Sot As Double, ByRef TCluer As Double, ByRef VLUOP As Double, ByRef VLUDR As Double, ByRef VLURO As Double)
        TCluer = NTCUS * Sot
        VLUOP = TCluer * ULUOP
        VLUDR = TCluer * ULUDR
        VLURO = TCluer * ULURO
    End Sub
    ''' <summary>
    ''' A plan code not listed here leaves NtPD as it was passed in. Example: plan 5.2 on move 3
    ''' counts every unit once.
    ''' </summary>
    Private Sub TCUPDS(ByVal TYMOVE As Integer, ByVal PLAN As Double, ByVal NTCUS As Double, ByRef NtPD As Double, ByVal UPDSO As Double, ByVal Sot As Double, ByRef VPDSO As Double)

        If PLAN = 1.0 Then NtPD = 0.0
        If PLAN = 2.0 Then NtPD = NTCUS * Sot
        If PLAN = 2.25 Then
            If TYMOVE = 1 Then NtPD = NTCUS
            If TYMOVE = 2 Then NtPD = NTCUS
            If TYMOVE = 3 Then NtPD = 0.0
            If TYMOVE = 4 Then NtPD = 0.0
        End If
        If PLAN = 2.5 Then NtPD = 0.0
        If PLAN = 3.0 Then NtPD = 0.0
        If PLAN = 4.0 Then NtPD = 0.0
        If PLAN = 5.1 Then NtPD = 0.0
        If PLAN = 5.2 Then
            If TYMOVE = 1 Then NtPD = NTCUS
            If TYMOVE = 2 Then NtPD = 0.0
            If TYMOVE = 3 Then NtPD = NTCUS
            If TYMOVE = 4 Then NtPD = 0.0
        End If

        If PLAN = 5.3 Then
            If TYMOVE = 1 Then NtPD = NTCUS * Sot
            If TYMOVE = 2 Then NtPD = NTCUS
            If TYMOVE = 3 Then NtPD = NTCUS
            If TYMOVE = 4 Then NtPD = 0.0
        End If

        If PLAN = 5.4 Then
            If TYMOVE = 1 Then NtPD = NTCUS
            If TYMOVE = 2 Then NtPD = NTCUS
            If TYMOVE = 3 Then NtPD = 0.0
            If TYMOVE = 4 Then NtPD = 0.0
        End If
        If PLAN = 5.5 Then
            If TYMOVE = 1 Then NtPD = NTCUS
            If TYMOVE = 2 Then NtPD = 0.0
            If TYMOVE = 3 Then NtPD = NTCUS
            If TYMOVE = 4 Then NtPD = 0.0
        End If
        VPDSO = NtPD * UPDSO
    End Sub
    ''' <summary>
    ''' Through and way mileages count only by their shares; wage ratios scale the first rate only.
    ''' </summary>
    Private Sub TRNMIL(ByVal UTmile As Double, ByVal WYMILE As Double, ByVal TRMILE As Double,
                        ByVal WTSSHR As Double, ByVal TrSSHR As Double, ByVal AUTWAG As Double,
                        ByVal AWYWAG As Double, ByVal ATRWAG As Double, ByVal ACWAGE As Double,
                        ByVal UCTMCO As Double, ByVal UCTMOO As Double, ByVal UCTMOD As Double,
                        ByVal UCTMOR As Double,
                        ByRef SsutTM As Double, ByRef SswyTM As Double, ByRef SstrTM As Double, ByRef SstlTM As Double, ByRef VTMCOU As Double, ByRef VTMCOW As Double, ByRef VTMCOT As Double, ByRef TvTmCo As Double,
                        ByRef VTMOO As Double, ByRef VTMOD As Double, ByRef VTMOR As Double, ByRef UTadj As Double, ByRef WYadj As Double, ByRef TRadj As Double)

        Dim ALUT As Double
        Dim ALWY As Double
        Dim ALTR As Double

        SsutTM = UTmile * 1.0
        SswyTM = WYMILE * WTSSHR
        SstrTM = TRMILE * TrSSHR
        SstlTM = SsutTM + SswyTM + SstrTM
        ' UTadj is 1 when no unit wage was entered; otherwise it is the entered wage over the
        ' table wage, e.g. 30 / 25 = 1.2, or 1 when the table wage is zero.
        If AUTWAG = 0.0 Then UTadj = 1.0
        ALUT = ACWAGE

        If Not AUTWAG = 0.0 Then
            If ALUT = 0.0 Then ALUT = AUTWAG
            UTadj = AUTWAG / ALUT
        Else
            WYadj = 1.0
        End If

        ALWY = ACWAGE
        ' Same ratio rule for an entered way wage.
        If Not AWYWAG = 0.0 Then
            If ALWY = 0.0 Then ALWY = AWYWAG
            WYadj = AWYWAG / ALWY
        End If

        ' TRadj is 1 for a through wage of zero or less; otherwise it is the wage over the table
        ' wage, or 1 when the table wage is zero.
        If ATRWAG <= 0.0 Then TRadj = 1.0

        ALTR = ACWAGE
        If Not ATRWAG = 0.0 And ALTR = 0.0 Then ALTR = ATRWAG
        If ATRWAG > 0.0 Then TRadj = ATRWAG / ALTR

        VTMCOU = SsutTM * UTadj * UCTMCO
        VTMCOW = SswyTM * WYadj * UCTMCO
        VTMCOT = SstrTM * TRadj * UCTMCO
        TvTmCo = VTMCOU + VTMCOW + VTMCOT
        VTMOO = SstlTM * UCTMOO
        VTMOD = SstlTM * UCTMOD
        VTMOR = SstlTM * UCTMOR
    End Sub
    Private Sub UNITADJ(ByVal NCALL As Integer, ByVal ACART As Integer, ByVal AOWN As Integer,
                        ByVal MVTS As Integer, ByVal ATYPE As Integer, ByVal ANUMC As Double,
                        ByRef CIRCTY As Double, ByRef ELRAT As Double, ByRef ESPRAT As Double,
                        ByRef EDLLRY As Double, ByRef EDNDUS As Double, ByRef EMNDUS As Double, ByRef ENDSEM As Double,
                        ByRef EOPCMC As Double, ByRef EOPLTC As Double, ByRef EOPCLC As Double,
                        ByRef EDNTCH As Double, ByRef EMERCH As Double, ByRef ECHSEM As Double,
                        ByRef ECDII As Double, ByRef ECMII As Double, ByRef EIISEM As Double)

        ' First run only, so repeated runs do not compound the scaling.
        If NCALL > 1 Then Exit Sub
        ' Cost type 3 sets SPRatio and ELRAT to 2 and circuity to 1, in both the table slots and
        ' the caller's variables.
        If ATYPE = 3 Then
            'unit/manifest assumptions
            If Not ACART = 11 Then ESPRAT = 2.0
            If AOWN = 1 Then
                dEdata(439 + ACART) = 2.0
            Else
                dEdata(457 + ACART) = 2.0
            End If

            ELRAT = 2.0
            If MVTS = 1 Or MVTS = 6 Then
                dEdata(493 + ACART) = 1.0
            Else
                dEdata(511 + ACART) = 1.0
            End If
            CIRCTY = 1.0
        End If
        If ATYPE >= 2 Then
            ' Moves 1 to 3 with cost type 2 or 3 halve the per-switch factors, e.g. 0.4 becomes
            ' 0.2.
            If MVTS >= 1 And MVTS <= 3 Then
                'store door issue with originating load service
                EDLLRY = EDLLRY * 0.5
                EDNDUS = EDNDUS * 0.5
                EMNDUS = EMNDUS * 0.5
                If ATYPE = 2 Then ENDSEM = ENDSEM * 0.5 'manifest service 1 unit & manifest divided by nunit customer switched
                If ATYPE = 3 Then ENDSEM = ENDSEM * 0.25
                ' Three quarters of the cost stays and one quarter is spread over the cars, e.g. 8
                ' with 4 cars gives 6 + 0.5 = 6.5. ParametersSet guarantees ANUMC is at least 1.
                EOPCMC = EOPCMC * 0.75 + EOPCMC * 0.25 / ANUMC
                EOPLTC = EOPLTC * 0.75 + EOPLTC * 0.25 / ANUMC
                EOPCLC = EOPCLC * 0.75 + EOPCLC * 0.25 / ANUMC
            End If
            ' Cost type 3 also halves the interchange factors and zeroes the three slots used for
            ' FtCIISW.
            If ATYPE = 3 Then
                EDNTCH = EDNTCH * 0.5
                EMERCH = EMERCH * 0.5
                ECHSEM = ECHSEM * 0.5

                ECDII = 0.0 : ECMII = 0.0 : EIISEM = 0.0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs Calculate until one run yields a positive total, then answers True without
    ''' recalculating.
    ''' </summary>
    Private Function CheckCalc() As Boolean
        If bCostCalc Then Return True
        FVALS = Calculate()
        If FVALS(0) > 0.0 Then
            bCostCalc = True
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub ClearFVals()
        For intCount As Integer = 0 To 320
            FVALS(intCount) = 0.0
        Next
    End Sub

    ''' <summary>
    ''' Compares at hundredths through CLng of value × 100, e.g. 12.344 and 12.341 both give 1234
    ''' and count as unchanged. It only ever sets flags to True.
    ''' </summary>
    Private Sub CompareComputedVariables(ByVal Circty As Double, ByVal Lerat As Double)
        If Not CLng(ThrMile * 100) = CLng(SaveVar(1) * 100) Then VarChanged(1) = True
        If Not CLng(UTmile * 100) = CLng(SaveVar(2) * 100) Then VarChanged(2) = True
        If Not CLng(WayMile * 100) = CLng(SaveVar(3) * 100) Then VarChanged(3) = True
        If Not CLng(FtCIISW * 100) = CLng(SaveVar(4) * 100) Then VarChanged(4) = True
        If Not CLng(CDRun * 100) = CLng(SaveVar(5) * 100) Then VarChanged(5) = True
        If Not CLng(CDYard * 100) = CLng(SaveVar(6) * 100) Then VarChanged(6) = True
        If Not CLng(Circty * 100) = CLng(SaveVar(7) * 100) Then VarChanged(7) = True
        If Not CLng(Lerat * 100) = CLng(SaveVar(8) * 100) Then VarChanged(8) = True
    End Sub
    ''' <summary>
    ''' Compares the default string forms, so two values that format the same count as unchanged.
    ''' </summary>
    Private Function IsDifferent(ByVal NewVar As Double, ByVal OldVar As Double) As Boolean
        Dim sOld As String = OldVar.ToString().Trim()
        Dim sNew As String = NewVar.ToString().Trim()
        If sOld = sNew Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Checks every index range and that the amounts were set. A zero distance, fewer than 1 car or
    ''' fewer than 1 ton refuses the run.
    ''' </summary>
    Private Function ParametersSet() As Boolean
        Dim bState As Boolean = True
        If bProblems Then bState = False
        If Not bDataLoaded Then bState = False
        If (MoveIdx < 1) Or (MoveIdx > 7) Then bState = False
        If SLMiles = 0.0 Then bState = False
        If (FtCarIdx < 1) Or (FtCarIdx > 18) Then bState = False
        If FtCars < 1.0 Then bState = False
        If (OwnIdx < 1) Or (OwnIdx > 2) Then bState = False
        If (ComIdx < 1) Or (ComIdx > 82) Then bState = False
        If ShipTons < 1.0 Then bState = False
        If (CostMoveIdx < 1) Or (CostMoveIdx > 3) Then bState = False
        Return bState
    End Function
    ''' <summary>
    ''' Only ever raises the flag; assigning False afterwards cannot clear it.
    ''' </summary>
    Private WriteOnly Property Problem() As Boolean
        Set(ByVal value As Boolean)
            If Not bProblems Then
                bProblems = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Sums RESULT 1 to 95, which leaves out slot 96 and every RESIDL amount.
    ''' </summary>
    Private Function TotalVariableCost() As Double
        Dim VarCost As Double
        Dim I As Integer
        For I = 1 To 95
            VarCost += RESULT(I)
        Next I
        Return VarCost
    End Function
End Class
