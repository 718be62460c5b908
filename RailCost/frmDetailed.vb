Public Class frmDetailed

    'Window Size variables will be set to allow
    'for the dynamic nature of the program and microsoft's
    'attempts to adjust the programs size so it fits evenly
    'into the user's screen
    Dim dUserChoices As clsMoveDef
    ''' <summary>
    ''' These sizes, fonts, origins and offsets are read by every SetUp routine through ColumnTitle,
    ''' LineTitle, InputTextBox and AddLoc. They have to be assigned before Initialize builds the
    ''' pages.
    ''' </summary>
    Dim szC_Label As System.Drawing.Size
    Dim fntC_Label As System.Drawing.Font
    Dim szL_Label As System.Drawing.Size
    Dim fntL_Label As System.Drawing.Font
    Dim szT_TextBox As System.Drawing.Size
    Dim fntT_TextBox As System.Drawing.Font
    Dim fntTb_Tab As System.Drawing.Font
    Dim lblTitleOriginPoint As System.Drawing.Point
    Dim lblColOriginPoint As System.Drawing.Point
    Dim txtOriginPoint As System.Drawing.Point
    ''' <summary>
    ''' ColMoveOffset steps from one segment's column to the next. ColObjectOffset steps from one
    ''' parameter row to the next.
    ''' </summary>
    Dim ColObjectOffset As System.Drawing.Point
    Dim ColMoveOffset As System.Drawing.Point
    Dim SegmentCosts As ArrayList
    Dim NumSegments As Integer

    Public Sub New(ByVal UserChoices As clsMoveDef)
        dUserChoices = UserChoices
        InitializeComponent()
        fntC_Label = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)
        fntL_Label = New Font("Microsoft Sans Serif", 8.25!)
        fntT_TextBox = fntL_Label
        fntTb_Tab = fntL_Label
        szC_Label = New Size(100, 20)
        szL_Label = New Size(230, 20)
        szT_TextBox = New Size(100, 20)
        lblColOriginPoint = New Point(240, 8)
        lblTitleOriginPoint = New Point(5, 34)
        txtOriginPoint = New Point(240, 34)
        ColMoveOffset = New Point(110, 0)
        ColObjectOffset = New Point(0, 26)
        Initialize()
    End Sub
    ''' <summary>
    ''' The designer turns off the control box, so this button is the form's visible way to close.
    ''' Clicking it takes focus off the tab control, so the page being edited raises Validated and
    ''' writes back its values before the form closes.
    ''' </summary>
    Private Sub btnReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReturn.Click

        Me.Close()

    End Sub

    Private Sub Initialize()

        ' NumSegments sets how many columns every page gets and bounds the loops in the validation
        ' handlers. Carrier and URCS must each have at least this many entries, and dUserChoices
        ' must be assigned before Initialize runs.
        NumSegments = dUserChoices.Segments
        ' Tabs appear in the order their pages are added, so the Intermodal page, when present, is
        ' the first tab. The designer adds no pages to tabDetailed, so a page not added here is
        ' never shown and its Validated handler never runs.
        If dUserChoices.FtCar = 11 Or dUserChoices.FtCar = 12 Then
            'Intermodal selected so add hidden pages from Detailed screen
            tabDetailed.Controls.Add(tpIntermodal)
            ' SetUpIntermodal also makes ckRef visible for trailer moves. That checkbox and the
            ' intermodal page are only reachable through this branch.
            Call SetUpIntermodal()
        End If

        'These pages have fields visible at all times.
        'The hidden = false causes them to be built prior
        'to the need for them being built
        tabDetailed.Controls.Add(tpGeneral)
        tabDetailed.Controls.Add(tpSwitching)
        tabDetailed.Controls.Add(tpStats)
        tabDetailed.Controls.Add(tpFTCarMi)
        tabDetailed.Controls.Add(tpFtCarDays)
        tabDetailed.Controls.Add(tpFtCrRental)
        tabDetailed.Controls.Add(tpAccessorial)

        'Sub routines will dynamically add objects to each page
        'as required.
        SetUpGeneral()
        SetUpStatistics()
        SetUpSwitching()
        SetUpAccessorial()
        SetUpFtCarMiles()
        SetUpFtCarDays()
        SetUpFtCarRental()
    End Sub

    ''' <summary>
    ''' Converts the 1-based segment number used in control names to the 0-based URCS position, so
    ''' GetSegment(1) returns URCS(0). A number out of range, including 0, returns Nothing. Every
    ''' caller uses the result straight away, so URCS must hold at least NumSegments entries.
    ''' </summary>
    Private Function GetSegment(ByVal Index As Integer) As CaldaVia.MoveCost

        'Returns the cost segment (chunk of move)
        'from the URCS array list. Adjusts for the
        'zero based index of arrays.
        Index = Index - 1
        If Index >= 0 And Index < dUserChoices.URCS.Count Then
            GetSegment = dUserChoices.URCS(Index)
        Else
            GetSegment = Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds one column per segment and one row per parameter. ObjPt walks along the current row,
    ''' MvPt remembers where that row starts, and TaxPt places the row caption. TCount numbers the
    ''' boxes so that Tab moves across a row and then down to the next.
    ''' </summary>
    Private Sub SetUpGeneral()

        Dim TabLoc As New System.Drawing.Point
        Dim SCount As Integer
        Dim Segment As CaldaVia.MoveCost
        Dim TCount As Integer = 0
        Dim PassValue As Double
        Dim TaxPt As New System.Drawing.Point
        Dim ObjPt As New System.Drawing.Point
        Dim MvPt As New System.Drawing.Point

        ' Column titles step by the same ColMoveOffset as the boxes, so each title sits above its
        ' segment's column.
        TabLoc = lblColOriginPoint
        MvPt = txtOriginPoint

        'First part of code builds a
        'column of labels for identifiying
        'columns for each railroad in the move

        For SCount = 1 To NumSegments

            'Build each label, specifing the tab, location and sequence in
            'the tab control. Add it to the tab control
            tpGeneral.Controls.Add(ColumnTitle("Lbl" + SCount.ToString(), dUserChoices.Carrier(SCount - 1), TabLoc))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            TabLoc = AddLoc(TabLoc, ColMoveOffset)
        Next

        'Next set of code builds a
        'row for each parameter set then builds a textbox for
        'each railroad in the move
        TaxPt = lblTitleOriginPoint
        ObjPt = MvPt
        'Circuity parameter
        tpGeneral.Controls.Add(LineTitle("lblCir", "Circuity", TaxPt))
        Dim TbVisible As Boolean = True
        For SCount = 1 To NumSegments

            'Get the object that will be
            'actually updated from the move definition
            Segment = GetSegment(SCount)
            ' PassValue is passed as text while InputTextBox takes a Double, so it is converted
            ' back before being formatted into the box. Box names are txt plus a two-letter field
            ' code plus the segment number, and tpGeneral_Validated decodes exactly that pattern,
            ' so a name changed here must be changed there too.
            PassValue = Segment.Circuity

            'Add the object to the tabpage
            tpGeneral.Controls.Add(InputTextBox("txtCR" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))
            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
        Next

        'EL ratio
        TaxPt = AddLoc(TaxPt, ColObjectOffset)
        tpGeneral.Controls.Add(LineTitle("lblEL", "Empty Loaded Ratio", TaxPt))
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        MvPt = AddLoc(MvPt, ColObjectOffset)
        ObjPt = MvPt
        TbVisible = True
        For SCount = 1 To NumSegments
            
            Segment = GetSegment(SCount)
            PassValue = Segment.LERatio
            tpGeneral.Controls.Add(InputTextBox("txtEL" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
        Next

        'OH ratio
        TaxPt = AddLoc(TaxPt, ColObjectOffset)
        tpGeneral.Controls.Add(LineTitle("lblOH", "General Overhead Ratio", TaxPt))
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        MvPt = AddLoc(MvPt, ColObjectOffset)
        ObjPt = MvPt
        TbVisible = True
        For SCount = 1 To NumSegments
            
            Segment = GetSegment(SCount)
            PassValue = Segment.GenOverhead
            tpGeneral.Controls.Add(InputTextBox("txtOH" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
        Next

        'Tare Weight
        TaxPt = AddLoc(TaxPt, ColObjectOffset)
        tpGeneral.Controls.Add(LineTitle("lblTW", "Tare Weight", TaxPt))
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        MvPt = AddLoc(MvPt, ColObjectOffset)
        ObjPt = MvPt
        For SCount = 1 To NumSegments
            
            Segment = GetSegment(SCount)
            PassValue = Segment.TareWeight

            'Always update the origin car's tare weight
            If SCount = 1 Then
                ' Later segments still get a box, hidden, so every segment has a txtTW control. On
                ' validation they all receive the first segment's value.
                TbVisible = True
            Else
                TbVisible = False
            End If

            tpGeneral.Controls.Add(InputTextBox("txtTW" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
        Next
    End Sub

    ''' <summary>
    ''' Same grid layout as SetUpGeneral, with rows for locomotives, train weight, crew wages and
    ''' train miles.
    ''' </summary>
    Private Sub SetUpStatistics()
        Dim TabLoc As New System.Drawing.Point
        Dim SCount As Integer
        Dim Segment As CaldaVia.MoveCost
        Dim TCount As Integer = 0
        Dim PassValue As Double
        Dim TbVisible As Boolean

        Dim TaxPt As New System.Drawing.Point
        Dim ObjPt As New System.Drawing.Point
        Dim MvPt As New System.Drawing.Point

        TabLoc = lblColOriginPoint
        MvPt = txtOriginPoint

        'First part of code builds a
        'column of Railroad names to delimit the
        'cost parameters based on methodology and its structure
        For SCount = 1 To NumSegments

            'Build each label, specifing the tab, location and sequence in
            'the tab control. Add it to the tab control
            tpStats.Controls.Add(ColumnTitle("Lbl" + SCount.ToString(), dUserChoices.Carrier(SCount - 1), TabLoc))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            TabLoc = AddLoc(TabLoc, ColMoveOffset)
        Next

        'Second part of code builds a
        'row for each parameter set then builds a textbox for
        'each railroad in the move

        'Through and Way Locomotives
        'If branch is True, then we're doing a unit/interurban move
        'which does not have Through costs in URCS
        TaxPt = lblTitleOriginPoint
        ObjPt = MvPt
        ' Below 3, MoveIdx gets separate Through and Way rows, while 3 and above gets a single
        ' Unit row. The same test is repeated for each group so the groups stay in order:
        ' locomotives, weight, wages, miles.
        If dUserChoices.MoveIdx < 3 Then
            tpStats.Controls.Add(LineTitle("lblThrLo", "Through Locomotives", TaxPt))
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.ThroughLoco

                tpStats.Controls.Add(InputTextBox("txtTL" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            tpStats.Controls.Add(LineTitle("lblWayLo", "Way Locomotives", TaxPt))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.WayLoco

                'Always update the origin car's way losco
                If SCount = 1 Or SCount = NumSegments Then
                    ' Way values can be edited only for the first and last segments, and middle
                    ' segments stay hidden. With one segment, that single box counts as both.
                    TbVisible = True
                Else
                    TbVisible = False
                End If

                tpStats.Controls.Add(InputTextBox("txtWL" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
        Else
            'Unit Locomotives
            tpStats.Controls.Add(LineTitle("lblThrLo", "Unit Locomotives", TaxPt))
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.UnitLoco

                tpStats.Controls.Add(InputTextBox("txtUL" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
        End If

        ' Train Weights
        TaxPt = AddLoc(TaxPt, ColObjectOffset)
        ' Both branches above leave TaxPt and MvPt on the last row they filled, so one step here
        ' puts the next group directly below.
        MvPt = AddLoc(MvPt, ColObjectOffset)
        If dUserChoices.MoveIdx < 3 Then
            tpStats.Controls.Add(LineTitle("lblWTTho", "Through Train Weight", TaxPt))
            ObjPt = MvPt
            
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.WeightThrough

                tpStats.Controls.Add(InputTextBox("txtWT" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            tpStats.Controls.Add(LineTitle("lblWTWay", "Way Train Weight", TaxPt))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.WeightWay

                'Always update the origin car's occupant weight
                If SCount = 1 Or SCount = NumSegments Then
                    TbVisible = True
                Else
                    TbVisible = False
                End If

                tpStats.Controls.Add(InputTextBox("txtWW" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
        Else
            'Unit Train Weight
            tpStats.Controls.Add(LineTitle("lblWTUnit", "Unit Train Weight", TaxPt))
            ObjPt = MvPt
            
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.WeightUnit

                tpStats.Controls.Add(InputTextBox("txtWU" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
        End If

        'Crew Wages
        TaxPt = AddLoc(TaxPt, ColObjectOffset)
        MvPt = AddLoc(MvPt, ColObjectOffset)
        If dUserChoices.MoveIdx < 3 Then
            tpStats.Controls.Add(LineTitle("lblCWTho", "Through Crew Wages", TaxPt))
            ObjPt = MvPt
            
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.ThroughCWages

                tpStats.Controls.Add(InputTextBox("txtTC" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            tpStats.Controls.Add(LineTitle("lblCWWay", "Way Crew Wages", TaxPt))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.WayCWages

                'Always update the origin and destination crew wages
                If SCount = 1 Or SCount = NumSegments Then
                    TbVisible = True
                Else
                    TbVisible = False
                End If

                tpStats.Controls.Add(InputTextBox("txtWC" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
        Else
            'Unit Crew Wages
            tpStats.Controls.Add(LineTitle("lblCWUnit", "Unit Crew Wages", TaxPt))
            ObjPt = MvPt
            
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.UnitCWages

                tpStats.Controls.Add(InputTextBox("txtUC" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
        End If

        'Add Miles per Train
        TaxPt = AddLoc(TaxPt, ColObjectOffset)
        MvPt = AddLoc(MvPt, ColObjectOffset)
        If dUserChoices.MoveIdx < 3 Then
            tpStats.Controls.Add(LineTitle("lblAMTho", "Through Train Miles", TaxPt))
            ObjPt = MvPt
            
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.ThroughMiles

                tpStats.Controls.Add(InputTextBox("txtTM" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            tpStats.Controls.Add(LineTitle("lblAMWay", "Way Train Miles", TaxPt))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.WayMiles

                'Always update the origin car's miles
                If SCount = 1 Or SCount = NumSegments Then
                    TbVisible = True
                Else
                    TbVisible = False
                End If

                tpStats.Controls.Add(InputTextBox("txtWM" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
        Else
            'Unit Train Miles
            tpStats.Controls.Add(LineTitle("lblAMUnit", "Unit Train Miles", TaxPt))
            ObjPt = MvPt
            
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.UnitMiles

                tpStats.Controls.Add(InputTextBox("txtUM" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same grid layout as SetUpGeneral. Which switching rows appear depends on ShipType(0) and
    ''' MoveIdx.
    ''' </summary>
    Private Sub SetUpSwitching()

        Dim TabLoc As New System.Drawing.Point
        Dim SCount As Integer
        Dim Segment As CaldaVia.MoveCost
        Dim TCount As Integer = 0
        Dim PassValue As Double
        Dim TbVisible As Boolean

        Dim TaxPt As New System.Drawing.Point
        Dim ObjPt As New System.Drawing.Point
        Dim MvPt As New System.Drawing.Point

        TabLoc = lblColOriginPoint
        MvPt = txtOriginPoint

        'First part of code builds a
        'column of Railroad names to delimit the
        'cost parameters based on methodology and its structure
        For SCount = 1 To NumSegments

            'Build each label, specifing the tab, location and sequence in
            'the tab control. Add it to the tab control

            tpSwitching.Controls.Add(ColumnTitle("Lbl" + SCount.ToString(), dUserChoices.Carrier(SCount - 1), TabLoc))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            TabLoc = AddLoc(TabLoc, ColMoveOffset)
        Next

        'Second part of code builds a
        'row for each parameter set then builds a textbox for
        'each railroad in the move
        TaxPt = lblTitleOriginPoint
        ObjPt = MvPt
        If dUserChoices.ShipType(0) < 6 Then
            'I and I switching
            If dUserChoices.MoveIdx < 3 Then
                'Cars given Loaded and Unloaded
                tpSwitching.Controls.Add(LineTitle("lblFCIISW", "Cars Given  I and I  Switch", TaxPt))
                ObjPt = MvPt

                TbVisible = True
                For SCount = 1 To NumSegments
                    
                    Segment = GetSegment(SCount)
                    PassValue = Segment.FCIISW

                    tpSwitching.Controls.Add(InputTextBox("txtCI" + SCount.ToString(), PassValue.ToString(), _
                            ObjPt, TCount, TbVisible))

                    TCount = TCount + 1
                    'Advance the current location for a new label. We must add the height offset
                    'of the Textbox here as we don't want to overwrite it
                    ObjPt = AddLoc(ObjPt, ColMoveOffset)
                Next
                ' Miles between I and I switches
                TaxPt = AddLoc(TaxPt, ColObjectOffset)
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it

                MvPt = AddLoc(MvPt, ColObjectOffset)
                tpSwitching.Controls.Add(LineTitle("lblMiIISW", "Miles between  I and I  Switch", TaxPt))
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it

                ObjPt = MvPt
                TbVisible = True
                For SCount = 1 To NumSegments
                    
                    Segment = GetSegment(SCount)
                    PassValue = Segment.MilesIISW

                    tpSwitching.Controls.Add(InputTextBox("txtMI" + SCount.ToString(), PassValue.ToString(), _
                            ObjPt, TCount, TbVisible))

                    TCount = TCount + 1
                    'Advance the current location for a new label. We must add the height offset
                    'of the Textbox here as we don't want to overwrite it
                    ObjPt = AddLoc(ObjPt, ColMoveOffset)
                Next
                ' I and I SW Engine switch minutes
                TaxPt = AddLoc(TaxPt, ColObjectOffset)
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it

                MvPt = AddLoc(MvPt, ColObjectOffset)
                tpSwitching.Controls.Add(LineTitle("lblSEIISW", "SW Engine Min  I and I  SW", TaxPt))
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it

                ObjPt = MvPt
                TbVisible = True
                For SCount = 1 To NumSegments
                    
                    Segment = GetSegment(SCount)
                    PassValue = Segment.SWEngMinII

                    tpSwitching.Controls.Add(InputTextBox("txtE1" + SCount.ToString(), PassValue.ToString(), _
                            ObjPt, TCount, TbVisible))

                    TCount = TCount + 1
                    'Advance the current location for a new label. We must add the height offset
                    'of the Textbox here as we don't want to overwrite it
                    ObjPt = AddLoc(ObjPt, ColMoveOffset)
                Next
            End If
            ' SW Engine Minutes per switch
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            tpSwitching.Controls.Add(LineTitle("lblSWInd", "SW Eng Min Industry SW", TaxPt))
            ObjPt = MvPt
            
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.SWEngMinInd

                ' Industry switch engine minutes can be edited for the first and last segments
                ' only.
                If SCount = 1 Or SCount = NumSegments Then
                    TbVisible = True
                Else
                    TbVisible = False
                End If

                tpSwitching.Controls.Add(InputTextBox("txtS2" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            tpSwitching.Controls.Add(LineTitle("lblIntChSW", "Number of Interchange SW", TaxPt))
            ObjPt = MvPt
            
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.InterChangeSwitches

                tpSwitching.Controls.Add(InputTextBox("txtI2" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next

            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            tpSwitching.Controls.Add(LineTitle("lblFCInt", "Cars Given Interchange Switch", TaxPt))
            ObjPt = MvPt
            
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.FCInt

                tpSwitching.Controls.Add(InputTextBox("txtIS" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            tpSwitching.Controls.Add(LineTitle("lblSWInt", "SW Engine Min  Interchange SW", TaxPt))
            ObjPt = MvPt
            
            ' TbVisible is still True from the previous row, so every segment's box in this row is
            ' shown.
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.SWEngMinInt

                tpSwitching.Controls.Add(InputTextBox("txtS1" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            tpSwitching.Controls.Add(LineTitle("lblIndSW", "Industry Switch Events", TaxPt))
            ObjPt = MvPt
            
            For SCount = 1 To NumSegments
                
                TbVisible = True
                ' Industry switch events can be edited for the first and last segments only, so a
                ' one or two segment move shows every box.
                If SCount > 1 And SCount < NumSegments Then
                    TbVisible = False
                End If
                Segment = GetSegment(SCount)
                PassValue = Segment.IndustrySwitches

                tpSwitching.Controls.Add(InputTextBox("txtI1" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
        ElseIf dUserChoices.ShipType(0) = 6 Then
            'Intra terminal 
            'Cars given Intra terminal Switch
            tpSwitching.Controls.Add(LineTitle("lblFCIA", "Cars Given Intraterminal SW", TaxPt))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it

            TbVisible = True
            ObjPt = MvPt
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.FCIASW

                tpSwitching.Controls.Add(InputTextBox("txtCA" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            'Intra terminal SW engine minutes
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            MvPt = AddLoc(MvPt, ColObjectOffset)
            tpSwitching.Controls.Add(LineTitle("lblSMIA", "SW Eng Min Intraterminal SW", TaxPt))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it

            ObjPt = MvPt
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.SWEngMinIA

                tpSwitching.Controls.Add(InputTextBox("txtE2" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
        Else
            'Inter terminal
            'Cars given Inter terminal Switch
            tpSwitching.Controls.Add(LineTitle("lblFCIE", "Cars Given Interterminal SW", TaxPt))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it

            ObjPt = MvPt
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.FCIESW

                tpSwitching.Controls.Add(InputTextBox("txtCE" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            'Inter terminal SW engine minutes
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            MvPt = AddLoc(MvPt, ColObjectOffset)
            tpSwitching.Controls.Add(LineTitle("lblSMIE", "SW Eng Min Interterminal SW", TaxPt))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it

            ObjPt = MvPt
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.SWEngMinIE

                tpSwitching.Controls.Add(InputTextBox("txtE3" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
        End If

        'Add Spotted to Pulled ratios
        TaxPt = AddLoc(TaxPt, ColObjectOffset)
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        MvPt = AddLoc(MvPt, ColObjectOffset)
        ObjPt = MvPt
        tpSwitching.Controls.Add(LineTitle("lblSPRatio", "Spotted to Pulled Ratio", TaxPt))
        For SCount = 1 To NumSegments
            
            Segment = GetSegment(SCount)
            PassValue = Segment.SPRatio

            If SCount = 1 Then
                ' Only the first segment's ratio is shown. tpSwitching_Validated copies that value
                ' into every segment.
                TbVisible = True
            Else
                TbVisible = False
            End If

            tpSwitching.Controls.Add(InputTextBox("txtSP" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
        Next

    End Sub

    ''' <summary>
    ''' Builds a single column of four boxes plus the railroad accessorial checkbox, all filled from
    ''' the first segment.
    ''' </summary>
    Private Sub SetUpAccessorial()

        Dim TabLoc As New System.Drawing.Point
        Dim SCount As Integer
        Dim Segment As CaldaVia.MoveCost
        Dim TCount As Integer = 0
        Dim PassValue As Double
        Dim TaxPt As New System.Drawing.Point
        Dim ObjPt As New System.Drawing.Point
        Dim MvPt As New System.Drawing.Point

        Dim TbVisible As Boolean = True
        
        ' All four tonnages and the checkbox state come from the first segment.
        ' tpAccessorial_Validated writes any edit into every segment.
        Segment = GetSegment(1)
        'Accessorial services will only be provided if
        'railroad owned cars are used
        If dUserChoices.Ownership = 1 Then
            ' The checkbox is shown only for Ownership 1. Its Checked state is still loaded below
            ' and saved on validation when it is hidden.
            Me.ckRRAccessorial.Visible = True
        Else
            Me.ckRRAccessorial.Visible = False
        End If
        TabLoc = lblColOriginPoint

        'Ton Miles in lake transfers
        TaxPt = lblTitleOriginPoint
        MvPt = txtOriginPoint
        ObjPt = MvPt
        tpAccessorial.Controls.Add(LineTitle("lblTMLake", "Ton Miles in Lake Transfer", TaxPt))
        PassValue = Segment.TonsLake
        ' SCount is not assigned in this routine and is 0, so the boxes are named txtTL0, txtTC0
        ' and so on. The handler does not read that suffix.
        tpAccessorial.Controls.Add(InputTextBox("txtTL" + SCount.ToString(), PassValue.ToString(), _
                ObjPt, TCount, TbVisible))

        TCount = TCount + 1
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        ObjPt = AddLoc(ObjPt, ColMoveOffset)

        'Tons at coal Terminal
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        TaxPt = AddLoc(TaxPt, ColObjectOffset)
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        MvPt = AddLoc(MvPt, ColObjectOffset)
        tpAccessorial.Controls.Add(LineTitle("lblWTCoal", "Tons at Coal Terminal", TaxPt))
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        ObjPt = MvPt
        PassValue = Segment.TonsCoal
        tpAccessorial.Controls.Add(InputTextBox("txtTC" + SCount.ToString(), PassValue.ToString(), _
                ObjPt, TCount, TbVisible))

        TCount = TCount + 1
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        ObjPt = AddLoc(ObjPt, ColMoveOffset)

        'Tons at Ore Terminal
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        TaxPt = AddLoc(TaxPt, ColObjectOffset)
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        MvPt = AddLoc(MvPt, ColObjectOffset)
        tpAccessorial.Controls.Add(LineTitle("lblWTOre", "Tons at Ore Terminal", TaxPt))
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        ObjPt = MvPt
        PassValue = Segment.TonsOre
        tpAccessorial.Controls.Add(InputTextBox("txtTO" + SCount.ToString(), PassValue.ToString(), _
                ObjPt, TCount, TbVisible))

        TCount = TCount + 1
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        ObjPt = AddLoc(ObjPt, ColMoveOffset)

        'Tons at other Marine terminal
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        TaxPt = AddLoc(TaxPt, ColObjectOffset)
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        MvPt = AddLoc(MvPt, ColObjectOffset)
        tpAccessorial.Controls.Add(LineTitle("lblWTOMarine", "Tons at Other Marine Term", TaxPt))
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        ObjPt = MvPt
        PassValue = Segment.TonsMarine
        tpAccessorial.Controls.Add(InputTextBox("txtTM" + SCount.ToString(), PassValue.ToString(), _
                ObjPt, TCount, TbVisible))

        TCount = TCount + 1
        'Advance the current location for a new label. We must add the height offset
        'of the Textbox here as we don't want to overwrite it
        ObjPt = AddLoc(ObjPt, ColMoveOffset)
        If Segment.Accessorial Then
            Me.ckRRAccessorial.Checked = True
        Else
            Me.ckRRAccessorial.Checked = False
        End If
        ' Giving the checkbox the next tab index places it after the four boxes in tab order.
        Me.ckRRAccessorial.TabIndex = TCount
    End Sub
    ''' <summary>
    ''' Same grid layout as SetUpGeneral. Which rows are built depends on ShipType(0), NumSegments
    ''' and MoveIdx.
    ''' </summary>
    Private Sub SetUpFtCarMiles()

        Dim TabLoc As New System.Drawing.Point
        Dim SCount As Integer
        Dim Segment As CaldaVia.MoveCost
        Dim TCount As Integer = 0
        Dim PassValue As Double
        Dim TaxPt As New System.Drawing.Point
        Dim ObjPt As New System.Drawing.Point
        Dim MvPt As New System.Drawing.Point
        Dim ckBox As New CheckBox
        TabLoc = lblColOriginPoint
        MvPt = txtOriginPoint

        'First part of code builds a
        'column of Railroad names to delimit the
        'cost parameters based on methodology and its structure
        For SCount = 1 To NumSegments

            'Build each label, specifing the tab, location and sequence in
            'the tab control. Add it to the tab control
            tpFTCarMi.Controls.Add(ColumnTitle("Lbl" + SCount.ToString(), dUserChoices.Carrier(SCount - 1), TabLoc))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            TabLoc = AddLoc(TabLoc, ColMoveOffset)
        Next

        'Second part of code builds a
        'row for each parameter set then builds a textbox for
        'each railroad in the move

        'Actual miles per Switch engine. The first object can be seen by the user
        'so we must account for its location. The addition of the line ofset
        'takes care of this
        TaxPt = AddLoc(TaxPt, ColObjectOffset)
        MvPt = AddLoc(MvPt, ColObjectOffset)

        ' Every branch resets TaxPt and MvPt to the origin points, so the first row always starts
        ' at the top of the page.
        If dUserChoices.ShipType(0) < 6 Then
            'Check if Intra terminal move. If not,
            'must be lumper, interplant or inter terminal
            TaxPt = lblTitleOriginPoint
            MvPt = txtOriginPoint
            ObjPt = MvPt

            'Car miles per I and I switching (intra subdivision)
            tpFTCarMi.Controls.Add(LineTitle("lblCMIESW", "Actual Miles per Car Day", TaxPt))
            Dim TbVisible As Boolean = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.CMCD

                tpFTCarMi.Controls.Add(InputTextBox("txtC6" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
            tpFTCarMi.Controls.Add(LineTitle("lblCMIndSW", "Car Miles per Industry Switch", TaxPt))
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.CMIndSW

                ' Industry switch car miles can be edited for the first and last segments only.
                If SCount = 1 Or SCount = NumSegments Then
                    TbVisible = True
                Else
                    TbVisible = False
                End If

                tpFTCarMi.Controls.Add(InputTextBox("txtC1" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next

            'If there are two or more segments, it can be assumed there's an intermediate carrier
            'which will produce an Interchange switching event
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            If NumSegments > 1 Then
                ObjPt = MvPt
                tpFTCarMi.Controls.Add(LineTitle("lblCMIntSW", "Car Miles per Interchange Switch", TaxPt))
                TbVisible = True
                For SCount = 1 To NumSegments
                    
                    Segment = GetSegment(SCount)
                    PassValue = Segment.CMIntSW

                    tpFTCarMi.Controls.Add(InputTextBox("txtC2" + SCount.ToString(), PassValue.ToString(), _
                            ObjPt, TCount, TbVisible))

                    TCount = TCount + 1
                    'Advance the current location for a new label. We must add the height offset
                    'of the Textbox here as we don't want to overwrite it
                    ObjPt = AddLoc(ObjPt, ColMoveOffset)
                Next
                TaxPt = AddLoc(TaxPt, ColObjectOffset)
                MvPt = AddLoc(MvPt, ColObjectOffset)
            End If
            If dUserChoices.MoveIdx < 3 Then
                'Car miles per I and I SW
                ObjPt = MvPt
                tpFTCarMi.Controls.Add(LineTitle("lblCMIISW", "Car Miles per  I and I  Switch", TaxPt))
                TbVisible = True
                For SCount = 1 To NumSegments
                    
                    Segment = GetSegment(SCount)
                    PassValue = Segment.CMIISW

                    tpFTCarMi.Controls.Add(InputTextBox("txtC3" + SCount.ToString(), PassValue.ToString(), _
                            ObjPt, TCount, TbVisible))

                    TCount = TCount + 1
                    'Advance the current location for a new label. We must add the height offset
                    'of the Textbox here as we don't want to overwrite it
                    ObjPt = AddLoc(ObjPt, ColMoveOffset)
                Next
                TaxPt = AddLoc(TaxPt, ColObjectOffset)
                MvPt = AddLoc(MvPt, ColObjectOffset)
            End If
        ElseIf dUserChoices.ShipType(0) = 6 Then
            TaxPt = lblTitleOriginPoint
            MvPt = txtOriginPoint
            ObjPt = MvPt
            'Intra terminal move
            tpFTCarMi.Controls.Add(LineTitle("lblCMIASW", "Car Miles per Intraterminal Switch", TaxPt))
            Dim TbVisible As Boolean = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.CMIASW

                tpFTCarMi.Controls.Add(InputTextBox("txtC4" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
        Else
            'Check if Inter terminal move 
            TaxPt = lblTitleOriginPoint
            MvPt = txtOriginPoint
            ObjPt = MvPt
            'Car miles per Inter terminal switch
            tpFTCarMi.Controls.Add(LineTitle("lblCMIESW", "Car Miles per Interterminal Switch", TaxPt))
            Dim TbVisible As Boolean = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.CMIESW

                tpFTCarMi.Controls.Add(InputTextBox("txtC5" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
        End If

    End Sub
    ''' <summary>
    ''' Same grid layout as SetUpGeneral, with rows chosen by ShipType(0), NumSegments and MoveIdx.
    ''' </summary>
    Private Sub SetUpFtCarDays()

        Dim TabLoc As New System.Drawing.Point
        Dim SCount As Integer
        Dim Segment As CaldaVia.MoveCost
        Dim TCount As Integer = 0
        Dim PassValue As Double
        Dim TbVisible As Boolean

        Dim TaxPt As New System.Drawing.Point
        Dim ObjPt As New System.Drawing.Point
        Dim MvPt As New System.Drawing.Point
        Dim ckBox As New CheckBox
        TabLoc = lblColOriginPoint
        MvPt = txtOriginPoint

        'First part of code builds a
        'column of Railroad names to delimit the
        'cost parameters based on methodology and its structure
        For SCount = 1 To NumSegments

            'Build each label, specifing the tab, location and sequence in
            'the tab control. Add it to the tab control
            tpFtCarDays.Controls.Add(ColumnTitle("Lbl" + SCount.ToString(), dUserChoices.Carrier(SCount - 1), TabLoc))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            TabLoc = AddLoc(TabLoc, ColMoveOffset)
        Next

        'Second part of code builds a
        'row for each parameter set then builds a textbox for
        'each railroad in the move

        'Running Car days. The first object can be seen by the user
        'so we must account for its location. The addition of the line ofset
        'takes care of this
        TaxPt = lblTitleOriginPoint
        MvPt = txtOriginPoint
        ObjPt = MvPt
        ' Same ShipType(0) split as the Switching page: below 6, exactly 6 for intraterminal,
        ' above 6 for interterminal.
        If dUserChoices.ShipType(0) < 6 Then
            'Check if Intra terminal move. If not,
            'must be lumper, interplant or inter terminal
            tpFtCarDays.Controls.Add(LineTitle("lblRunCD", "Running Car Days", TaxPt))
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.CDRun

                tpFtCarDays.Controls.Add(InputTextBox("txtC9" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next

            ' Car days in yard
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
            tpFtCarDays.Controls.Add(LineTitle("lblCDYd", "Car Days in Yard", TaxPt))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.CDYard
                tpFtCarDays.Controls.Add(InputTextBox("txtCY" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next

            'Car days at Industry Switch
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt

            'Car days at Industry Switch
            ObjPt = MvPt
            tpFtCarDays.Controls.Add(LineTitle("lblCDInd", "Car Days per Industry SW", TaxPt))
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.CDIndSW

                ' Industry switch car days can be edited for the first and last segments only.
                If SCount = 1 Or SCount = NumSegments Then
                    TbVisible = True
                Else
                    TbVisible = False
                End If

                tpFtCarDays.Controls.Add(InputTextBox("txtC1" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next

            'Car days at Interchange Switch
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
            ' The interchange row is built only for moves with two or more segments. On a one
            ' segment move no txtC2 box exists and CDIntSW stays as loaded.
            If NumSegments > 1 Then
                tpFtCarDays.Controls.Add(LineTitle("lblCDInt", "Car Days per Interchange SW", TaxPt))
                TbVisible = True
                For SCount = 1 To NumSegments
                    
                    Segment = GetSegment(SCount)
                    PassValue = Segment.CDIntSW

                    tpFtCarDays.Controls.Add(InputTextBox("txtC2" + SCount.ToString(), PassValue.ToString(), _
                            ObjPt, TCount, TbVisible))

                    TCount = TCount + 1
                    'Advance the current location for a new label. We must add the height offset
                    'of the Textbox here as we don't want to overwrite it
                    ObjPt = AddLoc(ObjPt, ColMoveOffset)
                Next
                TaxPt = AddLoc(TaxPt, ColObjectOffset)
                MvPt = AddLoc(MvPt, ColObjectOffset)
                ObjPt = MvPt
            End If


            If dUserChoices.MoveIdx < 3 Then
                tpFtCarDays.Controls.Add(LineTitle("lblCDII", "Car Days per  I and I  SW", TaxPt))
                TbVisible = True
                For SCount = 1 To NumSegments
                    
                    Segment = GetSegment(SCount)
                    PassValue = Segment.CDIISW

                    tpFtCarDays.Controls.Add(InputTextBox("txtC3" + SCount.ToString(), PassValue.ToString(), _
                            ObjPt, TCount, TbVisible))

                    TCount = TCount + 1
                    'Advance the current location for a new label. We must add the height offset
                    'of the Textbox here as we don't want to overwrite it
                    ObjPt = AddLoc(ObjPt, ColMoveOffset)
                Next
                TaxPt = AddLoc(TaxPt, ColObjectOffset)
                MvPt = AddLoc(MvPt, ColObjectOffset)
                ObjPt = MvPt
            End If

            'Car days at Lift and Unlift Switch
            tpFtCarDays.Controls.Add(LineTitle("lblCDLU", "Car Days per L and UL SW", TaxPt))
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.CDLUIndSW
                ' Lift and unlift car days can be edited for the first and last segments only.
                If SCount = 1 Or SCount = NumSegments Then
                    TbVisible = True
                Else
                    TbVisible = False
                End If
                tpFtCarDays.Controls.Add(InputTextBox("txtC4" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
        ElseIf dUserChoices.ShipType(0) = 6 Then
            'Intra terminal move

            'Car days at Intra terminal Switch
            tpFtCarDays.Controls.Add(LineTitle("lblCDIA", "Car Days per Intraterminal SW", TaxPt))
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.CDIASW

                tpFtCarDays.Controls.Add(InputTextBox("txtC5" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt

            'Car days at Lift and Unlift Switch for intra terminal
            tpFtCarDays.Controls.Add(LineTitle("lblCDIE", "Car Days per L and UL SW", TaxPt))
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.CDLUIASW
                tpFtCarDays.Controls.Add(InputTextBox("txtC7" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
        Else
            'Check if Inter terminal move 

            'Car days at Inter terminal switch
            tpFtCarDays.Controls.Add(LineTitle("lblCDIE", "Car Days per Interterminal SW", TaxPt))
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.CDIESW

                tpFtCarDays.Controls.Add(InputTextBox("txtC6" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt

            'Car days at Lift and Unlift Switch 
            tpFtCarDays.Controls.Add(LineTitle("lblCDIE", "Car Days per L and UL SW", TaxPt))
            TbVisible = True
            For SCount = 1 To NumSegments
                
                Segment = GetSegment(SCount)
                PassValue = Segment.CDLUIESW

                tpFtCarDays.Controls.Add(InputTextBox("txtC8" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
            Next
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
        End If
    End Sub
    ''' <summary>
    ''' Builds a single column of charges taken from the first segment. tpFtCrRental_Validated
    ''' writes edits to every segment.
    ''' </summary>
    Private Sub SetUpFtCarRental()

        Dim TabLoc As New System.Drawing.Point
        Dim SCount As Integer
        Dim Segment As CaldaVia.MoveCost
        Dim TCount As Integer = 0
        Dim PassValue As Double
        Dim TbVisible As Boolean = True
        Dim TaxPt As New System.Drawing.Point
        Dim ObjPt As New System.Drawing.Point
        Dim MvPt As New System.Drawing.Point
        Dim ckBox As New CheckBox
        TabLoc = lblColOriginPoint
        TaxPt = lblTitleOriginPoint
        MvPt = txtOriginPoint
        ObjPt = MvPt

        'Get paramters from STBURCS data structure so we can
        'prepopulate the text boxes. Use the first segment's data
        Segment = GetSegment(1)
        'If truck owned, will have charges for miles and days,
        'else rental charge
        If dUserChoices.Ownership = 1 Then
            ' Ownership 1 gets the per-mile and per-day charge rows, and any other value gets only
            ' the car mile rental row. The handler therefore sees either txtCM and txtCD, or
            ' txtCP.
            tpFtCrRental.Controls.Add(LineTitle("lblPdCM", "Charge per Car Mile", TaxPt))
            PassValue = Segment.RRCMCharge
            ' SCount is 0 in this routine, so the box is named txtCM0. The handler does not read
            ' that suffix.
            tpFtCrRental.Controls.Add(InputTextBox("txtCM" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
            tpFtCrRental.Controls.Add(LineTitle("lblPdCD", "Charge per Car Day", TaxPt))
            PassValue = Segment.RRCDCharge
            tpFtCrRental.Controls.Add(InputTextBox("txtCD" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
        Else
            tpFtCrRental.Controls.Add(LineTitle("lblPdCP", "Car Mile Rental Charge", TaxPt))
            PassValue = Segment.CMRent
            tpFtCrRental.Controls.Add(InputTextBox("txtCP" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt
        End If
    End Sub

    ''' <summary>
    ''' Builds the intermodal page from the first segment's values. It is only called when FtCar is
    ''' 11 or 12.
    ''' </summary>
    Private Sub SetUpIntermodal()
        Dim TabLoc As New System.Drawing.Point
        Dim SCount As Integer
        Dim Segment As CaldaVia.MoveCost
        Dim TCount As Integer = 0
        Dim PassValue As Double
        Dim TbVisible As Boolean
        Dim TaxPt As New System.Drawing.Point
        Dim ObjPt As New System.Drawing.Point
        Dim MvPt As New System.Drawing.Point
        
        'Set up dynamically stored data structures
        'so we can prepopulate the text boxes
        'Get paramters from STBURCS data structure.
        'Use the first segment's data
        TbVisible = True
        Segment = GetSegment(1)

        TaxPt = lblTitleOriginPoint
        MvPt = txtOriginPoint
        ObjPt = MvPt

        'If Intermodal move and truck owned, Will have Charges for truck
        'miles, an intermodal charge and accessorial charge

        If dUserChoices.FtCar = 11 Then   'Trailer
            ' The refrigerated checkbox is hidden in the designer and shown only for trailer
            ' moves.
            ckRef.Visible = True
            'Number of Trailers moving
            tpIntermodal.Controls.Add(LineTitle("lblNumber", "Number of Trailer Units", TaxPt))
            PassValue = Segment.TFCTrailers
            ' The same name, txtC1, is used for the number of autos when FtCar is 12.
            ' tpIntermodal_Validated tells them apart by FtCar.
            tpIntermodal.Controls.Add(InputTextBox("txtC1" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt

            'Number of Trailers on Freight Flat car
            tpIntermodal.Controls.Add(LineTitle("lblTrailers", "Number of Trailers per Flat Car", TaxPt))
            PassValue = Segment.TFCperFlat
            tpIntermodal.Controls.Add(InputTextBox("txtC2" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt

            'Intermodal Plan used
            tpIntermodal.Controls.Add(LineTitle("lblPlan", "Intermodal Plan Code", TaxPt))
            PassValue = Segment.TFCPlanCode
            tpIntermodal.Controls.Add(InputTextBox("txtC3" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt

            'Tare Weight of the Trailer 
            tpIntermodal.Controls.Add(LineTitle("lblTare", "Tare Weight of Trailer", TaxPt))
            PassValue = Segment.TFCTareWT
            tpIntermodal.Controls.Add(InputTextBox("txtC4" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt

            'Empty Loaded ratios for the trailer
            tpIntermodal.Controls.Add(LineTitle("lblELRat", "Empty Loaded Ratio of Trailer", TaxPt))
            PassValue = Segment.TFCLERatio
            tpIntermodal.Controls.Add(InputTextBox("txtC5" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt

            'Line haul miles
            tpIntermodal.Controls.Add(LineTitle("lblLHM", "Line Haul Miles per Trailer Day", TaxPt))
            PassValue = Segment.TFCLineMi
            tpIntermodal.Controls.Add(InputTextBox("txtC6" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
            TaxPt = AddLoc(TaxPt, ColObjectOffset)
            MvPt = AddLoc(MvPt, ColObjectOffset)
            ObjPt = MvPt

            ' txtC7 is only built when there is more than one segment, so on a one segment move
            ' TFCTrailerDays keeps its loaded value.
            If NumSegments > 1 Then
                'if the move involves more than one segment,
                'there will be an O/T event. Us the trailer days
                'paramter

                'Trailer Days per Event
                tpIntermodal.Controls.Add(LineTitle("lblTDay", "Trailer Days per O/T Event", TaxPt))
                PassValue = Segment.TFCTrailerDays
                tpIntermodal.Controls.Add(InputTextBox("txtC7" + SCount.ToString(), PassValue.ToString(), _
                        ObjPt, TCount, TbVisible))

                TCount = TCount + 1
                'Advance the current location for a new label. We must add the height offset
                'of the Textbox here as we don't want to overwrite it
                ObjPt = AddLoc(ObjPt, ColMoveOffset)
                TaxPt = AddLoc(TaxPt, ColObjectOffset)
                MvPt = AddLoc(MvPt, ColObjectOffset)
                ObjPt = MvPt
            End If
            If Segment.TFCIsRef Then
                ckRef.Checked = True
            Else
                ckRef.Checked = False
            End If
            ' Giving the checkbox the next tab index places it after the last trailer box in tab
            ' order.
            ckRef.TabIndex = TCount
        End If

        ' FtCar cannot be both 11 and 12, so for auto moves TaxPt and ObjPt are still at the
        ' origin points here.
        If dUserChoices.FtCar = 12 Then
            'If the autos on a freight car were rented, there will be one paramter
            tpIntermodal.Controls.Add(LineTitle("lblNumber", "Number of Autos on Freight Car", TaxPt))
            PassValue = Segment.AutosShip
            tpIntermodal.Controls.Add(InputTextBox("txtC1" + SCount.ToString(), PassValue.ToString(), _
                    ObjPt, TCount, TbVisible))

            TCount = TCount + 1
            'Advance the current location for a new label. We must add the height offset
            'of the Textbox here as we don't want to overwrite it
            ObjPt = AddLoc(ObjPt, ColMoveOffset)
        End If

    End Sub
#Region "Validation code"
    ''' <summary>
    ''' Runs when the Accessorial page validates and copies every txt box on it back into the move's
    ''' cost segments.
    ''' </summary>
    Private Sub tpAccessorial_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpAccessorial.Validated


        Dim Ty As String
        Dim Tl As Integer
        Dim Cntr As Integer = sender.controls.count()
        Dim SCount As Integer
        Dim Box As Object
        Dim Ctrl As String
        Dim Idx As Integer
        Dim Name As String
        Dim Segment As CaldaVia.MoveCost
        Dim PassValue As Double
        Dim I As Integer

        For I = 0 To Cntr - 1

            'If the TextBox was modified, update the variables
            Box = sender.controls.item(I)
            Ty = Box.name
            Tl = Ty.Length
            Ctrl = Ty.Substring(0, 3)
            If Ctrl = "txt" Then
                Idx = Ty.Substring(Tl - 1, 1)
                Name = Ty.Substring(0, 5)
                If dUserChoices.IsNumber(Box.text) Then
                    PassValue = Box.text
                Else
                    PassValue = 0.0
                End If

                'If Update has occured then pieces of the move test
                'will be changed. Start a loop for each segment of the move
                For SCount = 1 To NumSegments
                    Segment = GetSegment(SCount)
                    Select Case Name
                        Case "txtTL"
                            Segment.TonsLake = PassValue
                            ' The checkbox state is saved along with txtTL, which is always built.
                            ' It is stored every time this page validates, including when the
                            ' checkbox is hidden because Ownership is not 1.
                            Segment.Accessorial = Me.ckRRAccessorial.Checked
                        Case "txtTC"
                            Segment.TonsCoal = PassValue
                        Case "txtTO"
                            Segment.TonsOre = PassValue
                        Case "txtTM"
                            Segment.TonsMarine = PassValue
                    End Select
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs when the Freight Car Days page validates and writes each box back to the segment named
    ''' by its last character.
    ''' </summary>
    Private Sub tpFtCarDays_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpFtCarDays.Validated

        Dim Ty As String
        Dim Tl As Integer
        Dim Cntr As Integer = sender.controls.count()
        Dim Box As Object
        Dim Ctrl As String
        Dim Idx As Integer
        Dim Name As String
        Dim Segment As CaldaVia.MoveCost
        Dim PassValue As Double
        Dim I As Integer

        For I = 0 To Cntr - 1

            'If the TextBox was modified, update the variables
            Box = sender.controls.item(I)
            Ty = Box.name
            Tl = Ty.Length
            Ctrl = Ty.Substring(0, 3)
            If Ctrl = "txt" Then
                ' Same name decoding as the other per-segment pages. The last character is the
                ' segment number, so txtCY3 updates segment 3's CDYard.
                Idx = Ty.Substring(Tl - 1, 1)
                Name = Ty.Substring(0, 5)

                If dUserChoices.IsNumber(Box.text) Then
                    PassValue = Box.text
                Else
                    PassValue = 0.0
                End If

                ' The txtC1 to txtC6 names also exist on the Freight Car Miles page with different
                ' meanings. Each handler only walks the controls of its own page, so the meanings
                ' do not clash.
                Select Case Name
                    Case "txtC1"
                        Segment = GetSegment(Idx)
                        Segment.CDIndSW = PassValue
                    Case "txtC2"
                        Segment = GetSegment(Idx)
                        Segment.CDIntSW = PassValue

                    Case "txtC3"
                        Segment = GetSegment(Idx)

                        Segment.CDIISW = PassValue

                    Case "txtC4"
                        Segment = GetSegment(Idx)
                        Segment.CDLUIndSW = PassValue

                    Case "txtC5"
                        Segment = GetSegment(Idx)
                        Segment.CDIASW = PassValue

                    Case "txtC6"
                        Segment = GetSegment(Idx)
                        Segment.CDIESW = PassValue

                    Case "txtC7"
                        Segment = GetSegment(Idx)
                        Segment.CDLUIASW = PassValue

                    Case "txtC8"
                        Segment = GetSegment(Idx)
                        Segment.CDLUIESW = PassValue

                    Case "txtC9"
                        Segment = GetSegment(Idx)
                        Segment.CDRun = PassValue

                    Case "txtCY"
                        Segment = GetSegment(Idx)
                        Segment.CDYard = PassValue
                End Select
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs when the Freight Car Miles page validates and writes each box back to the segment named
    ''' by its last character.
    ''' </summary>
    Private Sub tpFTCarMi_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpFTCarMi.Validated

        Dim Ty As String
        Dim Tl As Integer
        Dim Cntr As Integer = sender.controls.count()
        Dim Box As Object
        Dim Ctrl As String
        Dim Idx As Integer
        Dim Name As String
        Dim Segment As CaldaVia.MoveCost
        Dim PassValue As Double
        Dim I As Integer

        For I = 0 To Cntr - 1

            'If the TextBox was modified, update the variables
            Box = sender.controls.item(I)
            Ty = Box.name
            Tl = Ty.Length
            Ctrl = Ty.Substring(0, 3)
            If Ctrl = "txt" Then
                ' Same name decoding as the other per-segment pages. For example, txtC62 writes
                ' CMCD of segment 2.
                Idx = Ty.Substring(Tl - 1, 1)
                Name = Ty.Substring(0, 5)

                If dUserChoices.IsNumber(Box.text) Then
                    PassValue = Box.text
                Else
                    PassValue = 0.0
                End If

                Select Case Name
                    Case "txtC1"
                        Segment = GetSegment(Idx)
                        Segment.CMIndSW = PassValue
                    Case "txtC2"
                        Segment = GetSegment(Idx)
                        Segment.CMIntSW = PassValue
                    Case "txtC3"
                        Segment = GetSegment(Idx)
                        Segment.CMIISW = PassValue
                    Case "txtC4"
                        Segment = GetSegment(Idx)
                        Segment.CMIASW = PassValue
                    Case "txtC5"
                        Segment = GetSegment(Idx)
                        Segment.CMIESW = PassValue
                    Case "txtC6"
                        Segment = GetSegment(Idx)
                        Segment.CMCD = PassValue

                End Select
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs when the Freight Car Rental page validates and copies the charges into every segment.
    ''' </summary>
    Private Sub tpFtCrRental_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpFtCrRental.Validated

        Dim Ty As String
        Dim Tl As Integer
        Dim Cntr As Integer = sender.controls.count()
        Dim SCount As Integer
        Dim Box As Object
        Dim Ctrl As String
        Dim Idx As Integer
        Dim Name As String
        Dim Segment As CaldaVia.MoveCost
        Dim PassValue As Double
        Dim I As Integer

        For I = 0 To Cntr - 1

            'If the TextBox was modified, update the variables
            Box = sender.controls.item(I)
            Ty = Box.name
            Tl = Ty.Length
            Ctrl = Ty.Substring(0, 3)
            If Ctrl = "txt" Then
                Idx = Ty.Substring(Tl - 1, 1)
                Name = Ty.Substring(0, 5)
                If dUserChoices.IsNumber(Box.text) Then
                    PassValue = Box.text
                Else
                    PassValue = 0.0
                End If

                'If Update has occured then pieces of the move test
                'will be changed. Start a loop for each segment of the move
                For SCount = 1 To NumSegments
                    Segment = GetSegment(SCount)
                    Select Case Name
                        Case "txtCM"
                            Segment.RRCMCharge = PassValue

                        Case "txtCD"
                            Segment.RRCDCharge = PassValue
                        Case "txtCP"
                            Segment.CMRent = PassValue
                    End Select
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs when the General page validates and writes each box back to its segment, except tare
    ''' weight, which comes from the first segment for all.
    ''' </summary>
    Private Sub tpGeneral_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpGeneral.Validated

        Dim Ty As String
        Dim Tl As Integer
        Dim Cntr As Integer = sender.controls.count()
        Dim Box As Object
        Dim Ctrl As String
        Dim Idx As Integer
        Dim Name As String
        Dim Segment As CaldaVia.MoveCost
        Dim TareWt As Double
        Dim PassValue As Double
        Dim I As Integer

        ' Hidden boxes are visited too, so middle-segment values are written back even though the
        ' user cannot see them. Every box is written back whether it was edited or not, so each
        ' stored value becomes whatever its text parses to.
        For I = 0 To Cntr - 1

            'If the TextBox was modified, update the variables
            Box = sender.controls.item(I)
            Ty = Box.name
            Tl = Ty.Length
            ' Every control on the page is visited, labels included, and anything whose name does
            ' not start with txt is skipped. Substring(0, 3) requires every control on the page to
            ' have a name of at least three characters.
            Ctrl = Ty.Substring(0, 3)
            If Ctrl = "txt" Then
                ' The box name is split the way the SetUp routines built it. The first five
                ' characters pick the field and the last character is the segment number. For
                ' example, txtEL2 gives Name txtEL and Idx 2. Because the number is one character
                ' long, this mapping holds for segments 1 to 9. The character is converted to
                ' Integer implicitly, so a name ending in a non-digit would throw here.
                Idx = Ty.Substring(Tl - 1, 1)
                Name = Ty.Substring(0, 5)
                ' Text that IsNumber rejects is stored as 0.0 rather than keeping the previous
                ' value. Accepted text is converted to Double implicitly.
                If dUserChoices.IsNumber(Box.text) Then
                    PassValue = Box.text
                Else
                    PassValue = 0.0
                End If

                Select Case Name
                    Case "txtCR"
                        Segment = GetSegment(Idx)
                        Segment.Circuity = PassValue

                    Case "txtTW"

                        Segment = GetSegment(Idx)

                        ' Only the first segment's box sets TareWt, and every segment then
                        ' receives it, so the origin car's tare weight is copied across the whole
                        ' move. This works because txtTW1 comes before txtTW2, txtTW3 and so on in
                        ' Controls, and SetUpGeneral adds them in segment order. If a later box
                        ' came first, its segment would get TareWt's starting value of 0.
                        If Idx = 1 Then
                            TareWt = PassValue
                        End If
                        Segment.TareWeight = TareWt
                    Case "txtEL"

                        Segment = GetSegment(Idx)
                        Segment.LERatio = PassValue

                    Case "txtOH"

                        Segment = GetSegment(Idx)
                        Segment.GenOverhead = PassValue
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs when the Intermodal page validates. That page is only in the tab control for FtCar 11
    ''' or 12.
    ''' </summary>
    Private Sub tpIntermodal_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpIntermodal.Validated

        Dim Ty As String
        Dim Tl As Integer
        Dim Cntr As Integer = sender.controls.count()
        Dim SCount As Integer
        Dim Box As Object
        Dim Ctrl As String
        Dim Name As String
        Dim Segment As CaldaVia.MoveCost
        Dim PassValue As Double
        Dim I As Integer

        For I = 0 To Cntr - 1

            'If the TextBox was modified, update the variables
            Box = sender.controls.item(I)
            Ty = Box.name
            Tl = Ty.Length
            Ctrl = Ty.Substring(0, 3)
            If Ctrl = "txt" Then
                Name = Ty.Substring(0, 5)
                If dUserChoices.IsNumber(Box.text) Then
                    PassValue = Box.text
                Else
                    PassValue = 0.0
                End If

                'If Update has occured then pieces of the move test
                'will be changed. Start a loop for each segment of the move
                For SCount = 1 To NumSegments
                    Segment = GetSegment(SCount)
                    Select Case Name
                        ' txtC1 holds the trailer count for FtCar 11 and the number of autos for
                        ' FtCar 12. FtCar decides at write time which field receives it.
                        Case "txtC1"
                            If dUserChoices.FtCar = 11 Then
                                Segment.TFCTrailers = PassValue
                            End If
                            If dUserChoices.FtCar = 12 Then
                                Segment.AutosShip = PassValue
                            End If
                        Case "txtC2"
                            Segment.TFCperFlat = PassValue
                            ' The refrigerated flag is saved along with txtC2, which is only built
                            ' for trailer moves. For FtCar 12, TFCIsRef is therefore left as
                            ' loaded.
                            Segment.TFCIsRef = ckRef.Checked
                        Case "txtC3"
                            Segment.TFCPlanCode = PassValue
                        Case "txtC4"
                            Segment.TFCTareWT = PassValue
                        Case "txtC5"
                            Segment.TFCLERatio = PassValue
                        Case "txtC6"
                            Segment.TFCLineMi = PassValue
                        Case "txtC7"
                            Segment.TFCTrailerDays = PassValue
                    End Select
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs when the Train Statistics page validates. Only the Through and Way boxes or the Unit
    ''' boxes exist, depending on MoveIdx, so only those cases are reached.
    ''' </summary>
    Private Sub tpStats_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpStats.Validated

        Dim Ty As String
        Dim Tl As Integer
        Dim Cntr As Integer = sender.controls.count()
        Dim Box As Object
        Dim Ctrl As String
        Dim Idx As Integer
        Dim Name As String
        Dim Segment As CaldaVia.MoveCost
        Dim PassValue As Double
        Dim I As Integer

        For I = 0 To Cntr - 1

            'If the TextBox was modified, update the variables
            Box = sender.controls.item(I)
            Ty = Box.name
            Tl = Ty.Length
            Ctrl = Ty.Substring(0, 3)
            If Ctrl = "txt" Then
                ' Same name decoding as the other per-segment pages. For example, txtWM4 writes
                ' WayMiles of segment 4.
                Idx = Ty.Substring(Tl - 1, 1)
                Name = Ty.Substring(0, 5)

                If dUserChoices.IsNumber(Box.text) Then
                    PassValue = Box.text
                Else
                    PassValue = 0.0
                End If

                Select Case Name
                    ' txtTL, txtTC and txtTM also exist on the Accessorial page, where they mean
                    ' lake, coal and marine tons. This handler only sees the controls of tpStats.
                    Case "txtTL"
                        Segment = GetSegment(Idx)
                        Segment.ThroughLoco = PassValue

                    Case "txtWL"
                        Segment = GetSegment(Idx)
                        Segment.WayLoco = PassValue

                    Case "txtUL"
                        Segment = GetSegment(Idx)
                        Segment.UnitLoco = PassValue

                    Case "txtWT"
                        Segment = GetSegment(Idx)
                        Segment.WeightThrough = PassValue

                    Case "txtWW"
                        Segment = GetSegment(Idx)
                        Segment.WeightWay = PassValue

                    Case "txtWU"
                        Segment = GetSegment(Idx)
                        Segment.WeightUnit = PassValue

                    Case "txtTC"
                        Segment = GetSegment(Idx)
                        Segment.ThroughCWages = PassValue

                    Case "txtWC"
                        Segment = GetSegment(Idx)
                        Segment.WayCWages = PassValue

                    Case "txtUC"
                        Segment = GetSegment(Idx)
                        Segment.UnitCWages = PassValue

                    Case "txtTM"
                        Segment = GetSegment(Idx)
                        Segment.ThroughMiles = PassValue

                    Case "txtWM"
                        Segment = GetSegment(Idx)
                        Segment.WayMiles = PassValue

                    Case "txtUM"
                        Segment = GetSegment(Idx)
                        Segment.UnitMiles = PassValue

                End Select
            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs when the Switching page validates. Only the rows built for the current ShipType(0) and
    ''' MoveIdx have boxes to visit.
    ''' </summary>
    Private Sub tpSwitching_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tpSwitching.Validated

        Dim Ty As String
        Dim Tl As Integer
        Dim Cntr As Integer = sender.controls.count()
        Dim Box As Object
        Dim Ctrl As String
        Dim Idx As Integer
        Dim Name As String
        Dim Segment As CaldaVia.MoveCost
        Dim TareWt As Double
        Dim PassValue As Double
        Dim I As Integer

        For I = 0 To Cntr - 1

            'If the TextBox was modified, update the variables
            Box = sender.controls.item(I)
            Ty = Box.name
            Tl = Ty.Length
            Ctrl = Ty.Substring(0, 3)
            If Ctrl = "txt" Then
                ' Same name decoding as the other per-segment pages. For example, txtS21 writes
                ' SWEngMinInd of segment 1.
                Idx = Ty.Substring(Tl - 1, 1)
                Name = Ty.Substring(0, 5)

                If dUserChoices.IsNumber(Box.text) Then
                    PassValue = Box.text
                Else
                    PassValue = 0.0
                End If

                Select Case Name
                    Case "txtSP"
                        Segment = GetSegment(Idx)
                        ' TareWt holds the first segment's spotted to pulled ratio here, and every
                        ' segment receives it. This relies on txtSP1 coming before the other txtSP
                        ' boxes in Controls, which SetUpSwitching ensures by adding them in
                        ' segment order.
                        If Idx = 1 Then
                            TareWt = PassValue
                        End If
                        Segment.SPRatio = TareWt

                    Case "txtCI"
                        Segment = GetSegment(Idx)
                        Segment.FCIISW = PassValue
                    Case "txtMI"
                        Segment = GetSegment(Idx)
                        Segment.MilesIISW = PassValue
                    Case "txtE1"
                        Segment = GetSegment(Idx)
                        Segment.SWEngMinII = PassValue
                    Case "txtIS"
                        Segment = GetSegment(Idx)
                        Segment.FCInt = PassValue
                    Case "txtS1"
                        Segment = GetSegment(Idx)
                        Segment.SWEngMinInt = PassValue
                    Case "txtS2"
                        Segment = GetSegment(Idx)
                        Segment.SWEngMinInd = PassValue
                    Case "txtCA"
                        Segment = GetSegment(Idx)
                        Segment.FCIASW = PassValue
                    Case "txtE2"
                        Segment = GetSegment(Idx)
                        Segment.SWEngMinIA = PassValue
                    Case "txtCE"
                        Segment = GetSegment(Idx)
                        Segment.FCIESW = PassValue
                    Case "txtE3"
                        Segment = GetSegment(Idx)
                        Segment.SWEngMinIE = PassValue
                    Case "txtI1"
                        Segment = GetSegment(Idx)
                        Segment.IndustrySwitches = PassValue
                    Case "txtI2"
                        Segment = GetSegment(Idx)
                        Segment.InterChangeSwitches = PassValue
                End Select
            End If
        Next
    End Sub
#End Region

#Region "Modular Form Building Procedure"

    'This Function will return a Label object suitable for
    'titling columns

    Private Function ColumnTitle(ByVal LabelName As String, ByVal RRTitle As String, _
                        ByVal TabLoc As System.Drawing.Point) As Label

        'Define a new lavel variable
        Dim dColumnTitle As New System.Windows.Forms.Label
        'Use class selector to allow for dynamic sizing of
        'submitted to centrally define the text size for
        'all colon labels
        dColumnTitle.Font = fntC_Label

        'Location will be relative to top lefthand corner
        'of containing form
        dColumnTitle.Location = TabLoc

        'Default form resolution deleberately large so
        'default size will be acceptable for most users.
        'Submit screen size variable based on UAC form resolution

        dColumnTitle.Size = szC_Label
        ' Labels cannot take focus, so a TabIndex of 0 does not disturb the numbering of the text
        ' boxes.
        dColumnTitle.TabIndex = 0

        'Make label name unique by using passed value
        dColumnTitle.Name = LabelName

        'Adding sufix to insure each caption its unique
        dColumnTitle.Text = RRTitle
        dColumnTitle.TextAlign = ContentAlignment.MiddleCenter
        Return dColumnTitle

    End Function

    'This Function will return a Label object suitable
    'for a row of textboxes
    Private Function LineTitle(ByVal LabelName As String, ByVal Title As String, _
                        ByVal TabLoc As System.Drawing.Point) As Label

        'Define a new lavel variable
        Dim dLineTitle As New System.Windows.Forms.Label
        'Use class selector to allow for dynamic sizing of
        'submitted to centrally define the text size for
        'all colon labels
        dLineTitle.Font = fntL_Label

        'Location will be relative to top lefthand corner
        'of containing form
        dLineTitle.Location = TabLoc
        'Make label name unique by using passed value
        dLineTitle.Name = LabelName

        'Default form resolution deleberately large so
        'default size will be acceptable for most users.
        'Submit screen size variable based on UAC form resolution

        dLineTitle.Size = szL_Label
        dLineTitle.TabIndex = 0

        'Adding sufix to insure each caption its unique
        dLineTitle.Text = Title
        dLineTitle.TextAlign = ContentAlignment.MiddleCenter

        Return dLineTitle

    End Function


    'This Function will return a TextBox object with a
    'default value suitable for most users
    Private Function InputTextBox(ByVal TxtBoxName As String, ByVal Value As Double, _
                    ByVal TxtLoc As System.Drawing.Point, ByVal TxtIndex As Integer, ByVal bVisible As Boolean) As TextBox

        'Define a new textbox variable
        Dim dInputTextBox As New System.Windows.Forms.TextBox
        'Use class selector to allow for dynamic sizing of
        'submitted to centrally define the text size for
        'all colon labels
        dInputTextBox.Font = fntT_TextBox

        'Location will be relative to top lefthand corner
        'of container
        dInputTextBox.Location = TxtLoc

        'Make label name unique by using passed value
        dInputTextBox.Name = TxtBoxName
        'Default form resolution deleberately large so
        'default size will be acceptable for most users.
        'Submit screen size variable based on UAC form resolution

        dInputTextBox.Size = szT_TextBox

        'This would be passed as a calculated integer value
        'so the text boxes would be numbered based on current tab order
        dInputTextBox.TabIndex = TxtIndex

        'Local textbox defaults
        dInputTextBox.Text = Value.ToString()

        ' A hidden box stays in the page's Controls, so the Validated handler still reads it and
        ' writes its value back.
        dInputTextBox.Visible = bVisible

        Return dInputTextBox

    End Function

    ''' <summary>
    ''' Adds two points component by component. For example, (16, 40) plus an offset of (0, 24)
    ''' gives (16, 64).
    ''' </summary>
    Private Function AddLoc(ByVal Point1 As System.Drawing.Point, _
        ByVal Point2 As System.Drawing.Point) As System.Drawing.Point

        AddLoc = New System.Drawing.Point(Point1.X + Point2.X, Point1.Y + Point2.Y)

    End Function
    ''' <summary>
    ''' Scales OldPoint by Offset. A zero component in Offset counts as 1, so that coordinate stays
    ''' unchanged. For example, Offset (2, 0) and OldPoint (10, 30) give (20, 30).
    ''' </summary>
    Private Function LocateNewLoc(ByVal Offset As System.Drawing.Point, _
        ByVal OldPoint As System.Drawing.Point) As System.Drawing.Point
        Dim Nx As Integer
        Dim Ny As Integer

        Nx = Offset.X
        If Nx = 0 Then
            Nx = 1
        End If

        Ny = Offset.Y
        If Ny = 0 Then
            Ny = 1
        End If
        LocateNewLoc = New System.Drawing.Point With {.X = OldPoint.X * Nx, _
                                                      .Y = OldPoint.Y * Ny}

    End Function

#End Region

End Class
