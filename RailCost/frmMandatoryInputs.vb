' Collects a rail movement and computes its variable costs from a unit-cost data file loaded into
' EtableData. The file comes from saved settings or an open-file dialog. The user then builds the
' route one segment at a time with railroad, move type and miles. Each accepted segment becomes a
' line in txtMoveSegment and an entry in UserChoices via DefSegment. Once MovementLogic ends the
' route, the freight car and shipment controls open, and their validation handlers copy values
' into UserChoices. CalculateCosts keeps one MoveCost per segment in UserChoices.URCS, and the
' results are shown inline or passed to frmDetailed and frmResults.
Option Strict Off
Option Explicit On

Imports System.Text

Public Class frmMandatoryInputs

    ''' <summary>
    ''' Move definition shared with frmDetailed and frmResults; replaced with a new instance by
    ''' every InitializeProcessing, so restart drops all segments and the cached MoveCost list.
    ''' </summary>
    Public UserChoices As clsMoveDef
    Public FileControlName As String = "MoveCost"
    ''' <summary>
    ''' Three strings, all emptied by InitializeProcessing; btnRestart empties only the first two.
    ''' </summary>
    Public OutputResults(2) As String
    Public InputDataFile As String
    Private TotalSegmentsAllowed As Integer = 5 'Range is from 0 to 4 for a total of 5 segments
    ''' <summary>
    ''' Arrays declared with this bound have indices 0 through 321, so elements 0, 274 and 319 read
    ''' in btnCosts_Click are in range.
    ''' </summary>
    Private NUMFVALS As Integer = 321
    Private FileSettings As FileCon.clsAppSettings
    Private Results As frmResults
    'URCS related data variables
    Private RailProcessingFile As String
    Private EtableData As AlleDex.UnitFactors 'This holds Unit Factors in the STB database 
    Private UnitFileisOpen As Boolean = False
    ''' <summary>
    ''' Incremented only after WriteRoute has run for the new segment, so WriteRoute sees 0 while
    ''' the first segment is written.
    ''' </summary>
    Private SegmentCount As Integer
    ''' <summary>
    ''' Set to 1 only when the first segment's move type index is above 1; FillMoveType,
    ''' MovementLogic and WriteRoute branch on it.
    ''' </summary>
    Private BasicMoveType As Integer '0=Originate & terminate; 1=Originate and deliver
    ''' <summary>
    ''' UserChoices.MoveIdx last used to build a MoveCost; a mismatch makes CalculateCosts build a
    ''' fresh one.
    ''' </summary>
    Private CurrentShipmentType As Integer
    ''' <summary>
    ''' Set by the radio button handlers and cleared after a full cost pass or on initialization;
    ''' while True, every CalculateCosts call replaces the cached MoveCost for its segment.
    ''' </summary>
    Private ownershipChanged As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' FileSettings must exist before InitializeProcessing, which reads limits from it and may open
    ''' the saved data file.
    ''' </summary>
    Private Sub MandatoryInputs_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FileSettings = New FileCon.clsAppSettings(FileControlName)
        InitializeProcessing()
    End Sub

    ''' <summary>
    ''' VerifyAllInput returns True on error, so segments are costed only when every check passes.
    ''' Each segment's line gets its own cost, and a total line is then appended.
    ''' </summary>
    Private Sub btnCosts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCosts.Click
        Dim i As Integer
        Dim Results() As Double
        Dim TotalCost As Double = 0.0
        Dim TotalShipmentCost As Double

        ReDim Results(NUMFVALS)
        If Not VerifyAllInput() Then
            For i = 1 To SegmentCount
                Results = CalculateCosts(i)
                ' A zero in element 0 is treated as a failed calculation; the loop stops before
                ' any total line is written.
                If Results(0) = 0 Then
                    MessageBox.Show("Input parameters are incorrect, program could not compute variable costs", "Railroad Costing Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    btnQuit.Focus()
                    Exit Sub
                End If
                If Not Results Is Nothing Then
                    ' With jurisdictional charges off, element 319 is zeroed before it reaches
                    ' either the segment line or the move total.
                    If Not UserChoices.JurisdictionalCharges Then Results(319) = 0.0
                    ' The segment line shows element 274 scaled by that segment's PercentSegmentMiles,
                    ' but the move total adds it once, from segment 1 only. Example: 274=200,
                    ' 0=1000, 319=50, percent 0.5 gives a line of 1150 and adds 1250 to the total
                    ' for segment 1.
                    TotalShipmentCost = (Results(274) * UserChoices.PercentSegmentMiles(i) + Results(0) + Results(319))
                    AddCostsToRoute(i, TotalShipmentCost)
                    TotalCost += Results(0) + Results(319)
                    If i = 1 Then TotalCost += Results(274)
                Else
                    btnQuit.Focus()
                    Exit Sub
                End If
            Next i
            ' Clearing here lets later calculations reuse the cached MoveCost objects instead of
            ' rebuilding them.
            ownershipChanged = False
            ' AddCostsToRoute subtracts 1, giving -2, which is outside the segment range and
            ' selects its total-line branch.
            AddCostsToRoute(-1, TotalCost)
            txtMoveSegment.Refresh()
            btnResults.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Results are discarded; the loop only refreshes each segment's cached MoveCost from the
    ''' current inputs before UserChoices is handed to frmDetailed.
    ''' </summary>
    Private Sub btnDetailed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetailed.Click
        Dim DetailedCost As frmDetailed
        Dim Results(NUMFVALS) As Double
        Dim i As Integer

        For i = 1 To SegmentCount
            Results = CalculateCosts(i)
        Next i
        DetailedCost = New frmDetailed(UserChoices)
        ' The form stays disabled while the modal dialog is open and is re-enabled when it
        ' returns.
        Me.Enabled = False
        DetailedCost.ShowDialog()
        Me.Enabled = True
        btnCosts.Focus()
    End Sub

    ''' <summary>
    ''' The segments are recalculated first. The frmResults instance is kept and reused on later
    ''' clicks until btnRestart sets it to Nothing. If ProcessForm returns False, the dialog is not
    ''' shown.
    ''' </summary>
    Private Sub btnResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResults.Click
        Dim Results(NUMFVALS) As Double
        Dim i As Integer

        For i = 1 To SegmentCount
            Results = CalculateCosts(i)
        Next i
        ' Me. is needed because the local array named Results hides the form field of the same
        ' name.
        If Me.Results Is Nothing Then
            Me.Results = New frmResults(Me, UserChoices, EtableData)
        End If
        If Me.Results.ProcessForm() Then
            Me.Enabled = False
            Me.Results.ShowDialog()
            Me.Enabled = True
        End If
        Me.Results.Hide()
        btnQuit.Focus()
    End Sub

    ''' <summary>
    ''' Clears the form, rebuilds UserChoices and the counters (possibly prompting for a data file),
    ''' restores the default list indexes, and locks the car, shipment and cost controls. Then
    ''' FillMoveType repopulates the first-segment move types.
    ''' </summary>
    Private Sub btnRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestart.Click
        ClearAllinput()
        InitializeProcessing()
        FileSettings = New FileCon.clsAppSettings(FileControlName)
        cboftType.SelectedIndex = FileSettings.GetSettingInt(FileControlName, "FtCarIndex", 5)
        cboftType.Refresh()
        cboshpComm.SelectedIndex = FileSettings.GetSettingInt(FileControlName, "CommodityIndex", 9)
        cboshpComm.Refresh()
        SetControlEnabled(False)
        btnResults.Enabled = False
        btnDetailed.Enabled = False
        btnCosts.Enabled = False
        btnRestart.Enabled = False
        btnDetailed.Enabled = False
        OutputResults(0) = ""
        OutputResults(1) = ""
        ' Forces btnResults_Click to build a new frmResults bound to the new UserChoices.
        Results = Nothing
        FillMoveType()
    End Sub

    ''' <summary>
    ''' Shows the opening screen modally with this form's window state, and closes this form only
    ''' after that dialog returns.
    ''' </summary>
    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Hide()
        Dim StartScreen As New frmOpening
        StartScreen.WindowState = Me.WindowState
        StartScreen.ShowDialog()

        Me.Close()
    End Sub

    Private Sub cboftType_Validated(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboftType.Validating
        ' FtCar is one-based, so list index 10 or 11 gives the 11 or 12 that grpShipment_Validated
        ' checks.
        UserChoices.FtCar = cboftType.SelectedIndex + 1
    End Sub

    Private Sub cboRailRoad_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRailRoad.LostFocus
    End Sub

    ''' <summary>
    ''' Commits a segment when focus leaves the move type list with valid miles. If the text is not
    ''' numeric, RailDistance stays 0 and fails the range check. With the default maximum of 3000,
    ''' 3000 is accepted and 3000.5 is rejected.
    ''' </summary>
    Private Sub cboShipType_Validated(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboShipType.Validating
        Dim MoveType As Integer
        Dim RailDistance As Double

        If UserChoices.isNumber(txtMiles.Text) Then RailDistance = CDbl(txtMiles.Text)
        If RailDistance > 0 And RailDistance <= UserChoices.MaximumNumberOfMiles Then
            MoveType = cboShipType.SelectedIndex
            ErrProd.SetError(txtMiles, "")
            ' A first segment of Intraterminal (2) or Interterminal (3) switches the route to the
            ' single-option list in FillMoveType.
            If SegmentCount = 0 And MoveType > 1 Then BasicMoveType = 1
            WriteRoute(cboRailRoad.SelectedValue, RailDistance, MoveType)
            SegmentCount += 1
            ' DefSegment is called after the count is incremented, and MovementLogic then reads
            ' the new count to decide whether another segment follows.
            UserChoices.DefSegment(cboRailRoad.SelectedValue, MoveType, RailDistance)
            MovementLogic()
        Else
            ErrProd.SetError(txtMiles, "You must input miles greater than 0 and less than " & UserChoices.MaximumNumberOfMiles.ToString)
            txtMiles.Focus()
        End If
    End Sub

    Private Sub cboshpComm_Validated(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboshpComm.Validating
        ' CommIdx is the list index plus one.
        UserChoices.CommIdx = cboshpComm.SelectedIndex + 1
    End Sub

    Private Sub grpFreightCar_Validated(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles grpFreightCar.Validating
        ' Rail gives 1 and private gives 2; if neither is checked, the previous Ownership stays.
        If rdoftRail.Checked Then UserChoices.Ownership = 1
        If rdoftPrivate.Checked Then UserChoices.Ownership = 2
    End Sub
    ''' <summary>
    ''' MoveIdx becomes 1, 2 or 3 by shipment size. The cost buttons are enabled only when
    ''' VerifyAllInput reports no error, and car types 11 or 12 send focus to the detailed button.
    ''' </summary>
    Private Sub grpShipment_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpShipment.Validated
        If rdoshpSingle.Checked Then UserChoices.MoveIdx = 1
        If rdoshpMult.Checked Then UserChoices.MoveIdx = 2
        If rdoshpUnit.Checked Then UserChoices.MoveIdx = 3
        Dim IsError As Boolean

        IsError = VerifyAllInput()
        If Not IsError Then
            btnResults.Enabled = True
            btnDetailed.Enabled = True
            btnCosts.Enabled = True
            btnRestart.Enabled = True
            If UserChoices.FtCar = 11 Or UserChoices.FtCar = 12 Then
                btnDetailed.Focus()
            Else
                btnCosts.Focus()
            End If
        End If
    End Sub

    Private Sub txtftNumber_Validated(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtftNumber.Validating
        ' Option Strict Off lets the late-bound sender.Text be converted implicitly when assigned
        ' to NumCars.
        If UserChoices.isNumber(sender.Text) Then
            UserChoices.NumCars = sender.Text
            If Not UserChoices.ValidateFtCars Then
                ErrProd.SetError(sender, UserChoices.ErrorMessage)
            Else
                ErrProd.SetError(sender, "")
            End If
        Else
            ErrProd.SetError(sender, "You must enter a valid number of freight cars")
        End If
    End Sub

    ''' <summary>
    ''' Only shows or clears an error; empty text is ignored, and the distance is stored only by
    ''' cboShipType_Validated.
    ''' </summary>
    Private Sub txtMiles_Validated(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtMiles.Validating
        Dim RailDistance As Double

        If txtMiles.Text.Length > 0 Then
            If UserChoices.isNumber(txtMiles.Text) Then
                RailDistance = CDbl(txtMiles.Text)
                If RailDistance > 0 And RailDistance <= UserChoices.MaximumNumberOfMiles Then
                    ErrProd.SetError(sender, "")
                Else
                    ErrProd.SetError(sender, "You must input miles greater than 0 and less than " & UserChoices.MaximumNumberOfMiles.ToString)
                End If
            Else
                ErrProd.SetError(sender, "You must input a valid number of miles")
            End If
        End If
    End Sub

    Private Sub txtshpTons_Validated(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtshpTons.Validating
        If UserChoices.isNumber(sender.Text) Then
            ' The text is converted implicitly to Weight; tonnage limits are checked later by
            ' ValidateTons in VerifyAllInput.
            UserChoices.Weight = sender.Text
            ErrProd.SetError(sender, "")
        Else
            ErrProd.SetError(sender, "You must enter a valid number of tons")
        End If
    End Sub

    Private Sub txtshpRate_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtshpRate.Validated
        If UserChoices.isNumber(sender.text) Then
            UserChoices.Rate = sender.text
        Else
            ' Non-numeric text stores a rate of 0; AddCostsToRoute reads txtshpRate.Text directly
            ' for the revenue ratio.
            UserChoices.Rate = 0.0
        End If
    End Sub

    Private Sub mOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mOpen.Click
        ' A successful dialog reloads EtableData and the railroad list and sets the flag True; a
        ' cancel or load failure sets it False.
        UnitFileisOpen = UserDialogFile()
    End Sub

    Private Sub mExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mExit.Click
        Me.Close()
    End Sub

    Private Sub mnuDataDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataDef.Click
        Dim UserOptions As frmOptions

        UserOptions = New frmOptions(Me)
        Me.Enabled = False
        UserOptions.ShowDialog()
        ' Settings are re-read after the options dialog closes. Default list indexes are reapplied
        ' only when the car type index is above 0.
        FileSettings = New FileCon.clsAppSettings(FileControlName)
        If cboftType.SelectedIndex > 0 Then
            cboftType.SelectedIndex = FileSettings.GetSettingInt(FileControlName, "FtCarIndex", 5)
            cboftType.Refresh()
            cboshpComm.SelectedIndex = FileSettings.GetSettingInt(FileControlName, "CommodityIndex", 9)
            cboshpComm.Refresh()
        End If
        Me.Enabled = True
    End Sub

    Private Sub mnuOutputDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOutputDef.Click
        Me.Enabled = False
        Dim OutputOptions As New frmResOutput
        OutputOptions.ShowDialog()
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Index arrives one-based. A valid segment number rewrites that segment's line with its cost,
    ''' and any other value appends the total line for the whole move.
    ''' </summary>
    Private Sub AddCostsToRoute(ByVal Index As Integer, ByVal Tcost As Double)
        'Adds the costs to the route for display

        Dim i As Integer
        Dim outBuff As New StringBuilder(1000)
        Dim Commondata() As String
        Dim data, msg As String
        Dim index1, slen As Integer
        Dim shipRev, vcpercent As Double

        Index -= 1

        If Index >= 0 And Index < SegmentCount Then
            'Add Total Cost to the Move Segment being processed
            msg = String.Concat("          Net Variable Cost:   ", String.Format("{0}", Tcost.ToString("C2")))
            Commondata = txtMoveSegment.Lines
            data = Commondata(Index)
            ' msg begins with 10 spaces, so removing from index1 - 10 to the end strips a previous
            ' cost suffix. Recalculating replaces the cost rather than stacking a second one.
            index1 = data.LastIndexOf("Net Variable Cost:")
            If index1 > 0 Then
                slen = data.Length
                data = data.Remove(index1 - 10, slen - index1 + 10)
            End If
            data += msg 'Have to append the cost back into original route
            Commondata(Index) = data
            ' Only the first SegmentCount lines are rebuilt, so a total line written by an earlier
            ' pass is dropped and the next total pass appends a fresh one.
            For i = 0 To SegmentCount - 1
                outBuff.Append(Commondata(i))
                If i <> SegmentCount - 1 Then outBuff.Append(Environment.NewLine)
            Next
            txtMoveSegment.Text = outBuff.ToString
        Else
            'Add Total Cost to the bottom of the current route
            vcpercent = 0.0
            'Write Total Costs of Entire Movement
            If Tcost > 0 Then
                outBuff.Append(txtMoveSegment.Text)
                outBuff.Append(Environment.NewLine)
                msg = String.Concat("Total Move Variable Cost:   ", String.Format("{0}", Tcost.ToString("C2")))
                outBuff.Append(msg)
                If UserChoices.isNumber(txtshpRate.Text) Then
                    shipRev = CDbl(txtshpRate.Text)
                    If shipRev > 0.0 And Tcost > 0 Then
                        ' Revenue over cost as a percentage: a rate of 1500 against a cost of 1250
                        ' gives 120.00%.
                        vcpercent = shipRev / Tcost * 100.0
                        outBuff.Append(String.Format("      Shipment R/VC Ratio {0}  ", vcpercent.ToString("N2") & "%"))
                    End If
                End If
                If vcpercent > 0.0 Or SegmentCount > 0 Then
                    txtMoveSegment.Text = outBuff.ToString
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' SegIndex is one-based. Returns Nothing when segment 1 fails VerifyAllInput, and also when
    ''' SegIndex is outside 1 to SegmentCount, because control then falls off the end of the
    ''' function.
    ''' </summary>
    Private Function CalculateCosts(ByVal SegIndex As Integer) As Double()
        Dim SegmentIndex As Integer
        Dim RailResults(NUMFVALS) As Double
        Dim ResultDef As CaldaVia.MoveCost
        Dim NewSeg As Boolean = False
        Dim ShipTypeChanged As Boolean = False

        If SegIndex = 1 Then
            If VerifyAllInput() Then
                Return Nothing
            End If
        End If

        If UserChoices.MoveIdx <> CurrentShipmentType Then ShipTypeChanged = True
        If SegIndex > 0 And SegIndex <= SegmentCount Then
            SegmentIndex = SegIndex - 1
            ' UserChoices.URCS caches one MoveCost per segment, in segment order. A new one is
            ' built when this segment has no entry yet (Count equals its zero-based index) or when
            ' the shipment size differs from the one last calculated; then it replaces the entry.
            If ShipTypeChanged Or UserChoices.URCS.Count = SegmentIndex Then
                ResultDef = New CaldaVia.MoveCost(EtableData)
                ' A new segment's object is appended only after Calculate, so Count stays equal to
                ' SegmentIndex until then.
                NewSeg = (UserChoices.URCS.Count = SegmentIndex)
                If Not NewSeg Then UserChoices.URCS(SegmentIndex) = ResultDef
                CurrentShipmentType = UserChoices.MoveIdx
            Else
                ' The flag is not cleared here, so every segment in the same pass is rebuilt;
                ' btnCosts_Click clears it afterwards.
                If ownershipChanged Then
                    ResultDef = New CaldaVia.MoveCost(EtableData)
                    UserChoices.URCS(SegmentIndex) = ResultDef
                End If
                ResultDef = CType(UserChoices.URCS(SegmentIndex), CaldaVia.MoveCost)
            End If
            'Populate Move Cost Structure 
            With ResultDef
                .CarrierID = UserChoices.Carrier(SegmentIndex)
                .ShipmentType = UserChoices.ShipType(SegmentIndex)
                .Distance = UserChoices.Distance(SegmentIndex)
                .FreightCar = UserChoices.FtCar
                .NumberOfCars = UserChoices.NumCars
                .CarOwnership = UserChoices.Ownership
                .CommodityCode = UserChoices.CommIdx
                .ShipmentWeight = UserChoices.Weight
                .TypeOfMovement = UserChoices.MoveIdx
                RailResults = .Calculate()
            End With
            If NewSeg Then UserChoices.URCS.Add(ResultDef)
            Return RailResults
        End If
    End Function

    ''' <summary>
    ''' The selected index of this list becomes the move type passed to WriteRoute and DefSegment.
    ''' For later segments, 0 means Receive &amp; Terminate and 1 means Receive &amp; Deliver. Each
    ''' call also resets the railroad selection and clears miles.
    ''' </summary>
    Private Sub FillMoveType()
        Dim movelist As New Collections.Specialized.StringCollection

        If SegmentCount = 0 Then
            movelist.Add("Originate & Terminate")
            movelist.Add("Originate & Deliver")
            movelist.Add("Intraterminal")
            movelist.Add("Interterminal")
        Else
            movelist.Clear()
            If BasicMoveType = 0 Then
                ' Once SegmentCount reaches 4, only the terminating option is offered, so the
                ' fifth segment always ends the route.
                If SegmentCount < TotalSegmentsAllowed - 1 Then
                    movelist.Add("Receive & Terminate")
                    movelist.Add("Receive & Deliver")
                Else
                    movelist.Add("Receive & Terminate")
                End If
            Else
                movelist.Add("Interminal")
            End If
        End If
        cboShipType.DataSource = movelist
        cboRailRoad.SelectedIndex = 0
        txtMiles.Text = ""
    End Sub

    ''' <summary>
    ''' Uses the saved directory and file name; GetPathName saves the directory with a trailing
    ''' backslash, so plain concatenation forms a full path. Returns False when no file name is
    ''' saved or the load fails.
    ''' </summary>
    Private Function GetInitialDataFile() As Boolean
        Dim filepath As String
        InputDataFile = FileSettings.GetSettingStr(FileControlName, "Input File", "")
        If InputDataFile.Length > 0 Then
            filepath = FileSettings.GetSettingStr(FileControlName, "Input Directory", "")
            RailProcessingFile = filepath & InputDataFile
            If OpenEtableFileLogic() Then
                SetMoveControlEnabled(True)
                Return True
            End If
        End If
        Return False
    End Function
    Private Function GetPathName(ByVal FileNameandPath As String) As String
        Dim size As Integer
        Dim outName As String
        size = FileNameandPath.LastIndexOf("\")
        outName = FileNameandPath.Substring(0, size + 1)
        Return outName
    End Function
    ''' <summary>
    ''' Resets the move state and reads the distance, tonnage and unit-train limits, each with a
    ''' default. A jurisdictional setting of 1 turns charges on, and any other value turns them off.
    ''' The saved file is tried first, then the file dialog.
    ''' </summary>
    Private Sub InitializeProcessing()
        UserChoices = New clsMoveDef
        SegmentCount = 0
        BasicMoveType = 0
        OutputResults(0) = ""
        OutputResults(1) = ""
        OutputResults(2) = ""

        SetMoveControlEnabled(False)
        btnQuit.Enabled = True
        mOpen.Enabled = True
        UserChoices.UnitTrainFreightCarRangeLow = FileSettings.GetSettingInt(FileControlName, "Low Unit Train FtCars", 50)
        UserChoices.MaximumNumberOfMiles = FileSettings.GetSettingInt(FileControlName, "Maximum Allowable Distance", 3000)
        UserChoices.MaximumTonsPerCar = FileSettings.GetSettingInt(FileControlName, "Maximum Tons Per Car", 200)
        If FileSettings.GetSettingInt(FileControlName, "Jurisdictional Calculation", 1) = 1 Then
            UserChoices.JurisdictionalCharges = True
        Else
            UserChoices.JurisdictionalCharges = False
        End If
        UnitFileisOpen = GetInitialDataFile()
        If Not UnitFileisOpen Then
            UnitFileisOpen = UserDialogFile()
        End If
        ownershipChanged = False
    End Sub
    Private Sub MovementLogic()

        Dim MovementList, Commlist As ArrayList
        Dim CCSupportFun As clsSupport


        ' After the first segment, Originate & Deliver (1) and Interterminal (3) ask for another
        ' segment, while Originate & Terminate (0) and Intraterminal (2) end the route. Later
        ' segments continue only on index 1, so the single-item lists always end it.
        If SegmentCount = 1 Then
            If cboShipType.SelectedIndex > 0 Then
                If BasicMoveType = 0 Or cboShipType.SelectedIndex = 3 Then
                    FillMoveType()
                    cboRailRoad.Focus()
                    Exit Sub
                End If
            End If
        Else
            If cboShipType.SelectedIndex = 1 Then
                FillMoveType()
                cboRailRoad.Focus()
                Exit Sub
            End If
        End If
        ' The route is complete: its controls are locked and the car and commodity lists are
        ' loaded with their saved default indexes.
        cboRailRoad.Enabled = False
        cboShipType.Enabled = False
        txtMiles.Text = ""
        txtMiles.Enabled = False

        CCSupportFun = New clsSupport
        Commlist = New ArrayList
        MovementList = New ArrayList
        CCSupportFun.FillFtCar(MovementList)
        CCSupportFun.FillComm(Commlist)
        cboftType.DataSource = MovementList
        cboftType.SelectedIndex = FileSettings.GetSettingInt(FileControlName, "FtCarIndex", 6)
        cboshpComm.DataSource = Commlist
        cboshpComm.SelectedIndex = FileSettings.GetSettingInt(FileControlName, "CommodityIndex", 9)
        SetControlEnabled(True)
        ' Opening another data file is disabled once the route is fixed.
        mOpen.Enabled = False
        txtftNumber.Focus()
    End Sub

    ''' <summary>
    ''' Loads the unit factors from RailProcessingFile and fills the railroad list and first move
    ''' types. Any exception shows its message and returns False; the cursor is reset on both paths
    ''' because UserDialogFile sets a wait cursor.
    ''' </summary>
    Private Function OpenEtableFileLogic() As Boolean
        Dim railroadlist As Collections.Specialized.StringCollection

        Try
            EtableData = New AlleDex.UnitFactors(RailProcessingFile) 'Setting up the main data file
            railroadlist = EtableData.GetRailroadAbbrev()
            cboRailRoad.DataSource = railroadlist
            SetMoveControlEnabled(True)
            cboRailRoad.SelectedIndex = 0
            FillMoveType()
            Me.Cursor = Cursors.Default
            Me.Text = "Define Rail Movement   -    Using Input File: " & _
                       FileSettings.GetSettingStr(FileControlName, "Input File", "")
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show(ex.Message, "Unit Cost File Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when a file is chosen and loads. Route controls stay disabled on cancel or
    ''' failure. The directory and file name are saved to settings before the load is tried.
    ''' </summary>
    Private Function UserDialogFile() As Boolean
        Dim myPath As String
        Dim DirectoryName As String

        SetMoveControlEnabled(False)
        Me.Enabled = False
        myPath = "C:\"
        GetInputDataFile.Title = "Choose URCS Unit Cost Data"
        GetInputDataFile.Filter = "URCS Files|*.XML|All Files|*.*"
        Try
            ' If reading the saved directory throws, the dialog starts in the user's documents
            ' folder.
            GetInputDataFile.InitialDirectory = FileSettings.GetSettingStr("MoveCost", "Input Directory", myPath)
        Catch
            GetInputDataFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        End Try
        Me.Enabled = True
        If (GetInputDataFile.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()
            RailProcessingFile = GetInputDataFile.FileName
            GetInputDataFile.Dispose()
            DirectoryName = GetPathName(RailProcessingFile)
            FileSettings.SaveSettingStr(FileControlName, "Input Directory", DirectoryName)
            Dim NameStart, PathLength As Integer, FileNameOnly As String
            NameStart = RailProcessingFile.LastIndexOf("\") + 1
            PathLength = RailProcessingFile.Length
            FileNameOnly = RailProcessingFile.Substring(NameStart, PathLength - NameStart)
            FileSettings.SaveSettingStr(FileControlName, "Input File", FileNameOnly)

            If OpenEtableFileLogic() Then
                InputDataFile = FileSettings.GetSettingStr(FileControlName, "Input File", "")
                SetMoveControlEnabled(True)
            Else
                Return False
            End If
        Else
            btnQuit.Enabled = True
            btnQuit.Select()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Shares the two group boxes with SetMoveControlEnabled, so whichever is called last decides
    ''' their state.
    ''' </summary>
    Private Sub SetControlEnabled(ByVal Status As Boolean)
        'Enables certain boxes so that one may enter the freightcar and shipment data
        grpFreightCar.Enabled = Status
        grpShipment.Enabled = Status
        txtftNumber.Enabled = Status
        cboftType.Enabled = Status
        rdoftRail.Enabled = Status
        rdoftPrivate.Enabled = Status

        txtshpTons.Enabled = Status
        cboshpComm.Enabled = Status
        txtshpRate.Enabled = Status
        rdoshpSingle.Enabled = Status
        rdoshpMult.Enabled = Status
        rdoshpUnit.Enabled = Status
    End Sub

    Private Sub SetMoveControlEnabled(ByVal Status As Boolean)
        'Enables certain boxes so that one may enter the type & direction of movement
        cboRailRoad.Enabled = Status
        cboShipType.Enabled = Status
        txtMiles.Enabled = Status
        grpFreightCar.Enabled = Status
        grpShipment.Enabled = Status
    End Sub
    ''' <summary>
    ''' Matches "east" or "west" in any case; any other name is returned unchanged.
    ''' </summary>
    Private Function SetRailroadName(ByVal Railroad As String) As String
        Dim needtoset As Boolean = False
        Dim RailroadName As String

        'This function sets default Name of Eastern & Western Regions of Railroads modeled within URCS
        If Railroad.ToUpper = "EAST" Then
            needtoset = True
            RailroadName = "Eastern Region Railroad"
        End If

        If Railroad.ToUpper = "WEST" Then
            needtoset = True
            RailroadName = "Western Region Railroad"
        End If
        If needtoset Then
            Return RailroadName
        Else
            Return Railroad
        End If
    End Function
    ''' <summary>
    ''' Builds the line by inserting pieces into 80 padding spaces and trimming trailing spaces. i
    ''' is the next insert position. Offsets larger than a piece's length leave padding spaces
    ''' between pieces, so editing a piece's text means adjusting its offset too.
    ''' </summary>
    Private Sub WriteRoute(ByVal Railroad As String, ByVal Distance As Double, ByVal TypeofMove As Integer)
        Dim i As Integer = 0
        Dim outBuff As New StringBuilder(New String(" "c, 80))

        Railroad = SetRailroadName(Railroad)
        If SegmentCount = 0 Then
            If TypeofMove < 2 Then
                outBuff.Insert(i, Railroad)
                i += Railroad.Length + 1
                outBuff.Insert(i, " Originates - ")
                i += 13
                outBuff.Insert(i, " takes shipment ")
                i += 16
                ' Distance is shown with no decimals: 250.6 becomes "251".
                outBuff.Insert(i, String.Format("{0}", Distance.ToString("N0")))
                i += String.Format("{0}", Distance.ToString("N0")).Length
                outBuff.Insert(i, " miles")
            ElseIf TypeofMove = 2 Then
                outBuff.Insert(i, "Intraterminal Move on")
                i += 23
                outBuff.Insert(i, Railroad)
                i += Railroad.Length + 1
                outBuff.Insert(i, " - takes shipment")
                i += 18
                outBuff.Insert(i, String.Format("{0}", Distance.ToString("N0")))
                i += String.Format("{0}", Distance.ToString("N0")).Length
                outBuff.Insert(i, " miles")
            Else
                outBuff.Insert(i, "Interterminal Move")
                i += 19
                outBuff.Insert(i, Railroad)
                i += Railroad.Length + 1
                outBuff.Insert(i, " Originates - takes shipment")
                i += 29
                outBuff.Insert(i, String.Format("{0}", Distance.ToString("N0")))
                i += String.Format("{0}", Distance.ToString("N0")).Length
                outBuff.Insert(i, " miles")
            End If
        Else
            outBuff.Insert(i, "Interchange with ")
            i += 18
            outBuff.Insert(i, Railroad)
            i += Railroad.Length + 1
            outBuff.Insert(i, " - takes shipment ")
            i += 18
            outBuff.Insert(i, String.Format("{0}", Distance.ToString("N0")))
            i += String.Format("{0}", Distance.ToString("N0")).Length
            outBuff.Insert(i, " miles")
            ' " miles" is 6 characters, so the 7 leaves one space, as in "250 miles and
            ' Terminates".
            i += 7
            If TypeofMove = 0 Or BasicMoveType = 1 Then outBuff.Insert(i, "and Terminates")
        End If
        ' The first line is appended with no leading newline, so line n of txtMoveSegment is
        ' zero-based segment n, which AddCostsToRoute relies on.
        If SegmentCount = 0 Then
            txtMoveSegment.AppendText(outBuff.ToString.TrimEnd)
        Else
            txtMoveSegment.AppendText(Environment.NewLine & outBuff.ToString.TrimEnd)
        End If
        txtMoveSegment.Update()
    End Sub

    ''' <summary>
    ''' Returns True when any check fails and False when all pass. Failed checks set error messages,
    ''' but passing checks do not clear them. Unit trains need at least UnitTrainFreightCarRangeLow
    ''' cars: with the default 50, 49 is rejected and the message reads "greater than 49".
    ''' </summary>
    Private Function VerifyAllInput() As Boolean
        Dim ErrorCode As Boolean = False
        Dim message As String
        Dim temp As Integer

        If Not UserChoices.ValidateFtCars() Then
            ErrProd.SetError(txtftNumber, UserChoices.ErrorMessage)
            ErrorCode = True
        End If
        If Not UserChoices.ValidateTons() Then
            ErrProd.SetError(txtshpTons, UserChoices.ErrorMessage)
            ErrorCode = True
        End If
        If rdoshpUnit.Checked Then
            If UserChoices.NumCars < UserChoices.UnitTrainFreightCarRangeLow Then
                temp = UserChoices.UnitTrainFreightCarRangeLow - 1
                message = String.Format("The number of freight cars must be greater than {0} for a unit train", temp.ToString)
                ErrProd.SetError(txtftNumber, message)
                ErrorCode = True
            End If
        End If
        Return ErrorCode
    End Function

    ''' <summary>
    ''' Resetting the radio buttons can raise their CheckedChanged handlers and set
    ''' ownershipChanged; InitializeProcessing clears it again during restart.
    ''' </summary>
    Private Sub ClearAllinput()
        txtMiles.Text = ""
        txtMoveSegment.Text = ""
        txtftNumber.Text = ""
        rdoftRail.Checked = True
        txtshpTons.Text = ""
        txtshpRate.Text = ""
        rdoshpSingle.Checked = True
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        My.Forms.frmAbout.Show()
    End Sub

    Private Sub rdoftPrivate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoftPrivate.CheckedChanged
        ' CheckedChanged fires on both the button that gains and the one that loses the check, so
        ' any switch between rail and private sets the flag.
        ownershipChanged = True
    End Sub

    Private Sub rdoftRail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoftRail.CheckedChanged
        ownershipChanged = True
    End Sub

    Private Sub rdoshpSingle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoshpSingle.CheckedChanged
        ' A change to the single-shipment choice also forces the cached MoveCost objects to be
        ' rebuilt on the next calculation.
        ownershipChanged = True
    End Sub

End Class
