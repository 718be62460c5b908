' Turns the per-segment cost arrays of a rail movement into a printed report, a print preview or a
' CSV export. ProcessForm must run first: it calls Calculate for each segment and stores the
' arrays in dFvals, creates the PrintSetup buffer, loads the clsPrtControl table and reads the
' jurisdictional setting. Print and preview then append three sections to that buffer: the summary
' page, the detailed computation table driven by clsTable codes, and the summary of totals. The
' buffer is then handed to a TextDocument for the print or preview dialog. Every printed section
' reads cost values through GetCost, and placeholders in report text are filled in by
' wildcardScruber.
Imports System.Drawing.Printing
Imports CaldaVia
Imports System.IO
Imports AlleDex
Imports FileCon

Public Class frmResults
	''' <summary>
	''' Sizes the per-segment arrays in ComputeTotal. Index 0 holds the sum and indexes 1 to 6 hold
	''' one segment each.
	''' </summary>
	Private TotalSegmentsAllowed As Integer = 6
	''' <summary>
	''' Width of the dashed rule lines built by the header and footer routines.
	''' </summary>
	Private TotalColumns As Integer = 100
	''' <summary>
	''' Column of the first segment in the detail table. Each later segment moves ColumnDisplacement
	''' to the right, and the totals tables start 3 columns further in.
	''' </summary>
	Private ColumnDataStart As Integer = 47
	Private ColumnDisplacement As Integer = 13
	''' <summary>
	''' Arrays declared with (NUMFVALS) have NUMFVALS + 1 elements, indexed 0 through 321. Data
	''' lines accept only indexes below NUMFVALS.
	''' </summary>
	Private NUMFVALS As Integer = 321
	''' <summary>
	''' Column of the Total figures. It is set just before the report sections are built, so that it
	''' sits to the right of the last segment column.
	''' </summary>
	Private TotalColumnStart As Integer
	Private Filesettings As clsAppSettings
	Private FileControlName As String
	Private pUserChoice As clsMoveDef
	Private clsTable As clsPrtControl
	Private prt As PrintSetup
	''' <summary>
	''' One Double array per segment, in segment order, filled by ProcessForm. GetCost reads this
	''' list, and the CSV export receives it as is.
	''' </summary>
	Private dFvals As ArrayList
	Private NumSegments As Integer
	Private AddJurisdictional As Boolean
	Private frmParent As frmMandatoryInputs
	Private pETableData As UnitFactors
	Private LocalFileDirectory As String
	Private ControlString As String

	''' <summary>
	''' Stores the parent form, the user's movement choices and the unit-factor tables. The settings
	''' key is taken from the parent, and both this form's settings and the export use it.
	''' </summary>
	Public Sub New(ByRef Parent As frmMandatoryInputs, ByVal UserChoice As clsMoveDef, ByVal EtableData As UnitFactors)
		MyBase.New()
		InitializeComponent()
		frmParent = Parent
		FileControlName = frmParent.FileControlName
		pUserChoice = UserChoice
		pETableData = EtableData
	End Sub

	''' <summary>
	''' Settings are reread on load and on every activation, so the output folder and export
	''' attributes always reflect the last saved values. The default here is "", so a missing
	''' setting still enables the export. Only the literal "None" disables it.
	''' </summary>
	Private Sub frmResults_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.Load
		Filesettings = New clsAppSettings(FileControlName)
		LocalFileDirectory = Filesettings.GetSettingStr(FileControlName, "User Output File Directory", "")
		ControlString = Filesettings.GetSettingStr(FileControlName, "User Defined Output Attributes", "")
		If ControlString = "None" Then
			btnFile.Enabled = False
		Else
			btnFile.Enabled = True
		End If
	End Sub
	
	''' <summary>
	''' Asks for a CSV file name and then writes the export by calling the clsCSVOutput sections in
	''' a fixed order, so the row order in the file follows this call order. The folder part of the
	''' chosen name is saved as the new output directory before anything is written. On success the
	''' form closes. On an exception a message is shown and the stream is flushed and closed only if
	''' it was opened.
	''' </summary>
	Private Sub btnFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFile.Click
		Dim file As String = ""
		Dim fileDialog As New SaveFileDialog	
		Dim MyCsvFileStream As StreamWriter
		
		fileDialog.Filter = "CSV|*.csv"
		fileDialog.FilterIndex = 0
		fileDialog.InitialDirectory = LocalFileDirectory
		If fileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
			file = fileDialog.FileName
			' Keeps everything up to and including the last backslash, so the next dialog opens in
			' the same folder.
			LocalFileDirectory = file.Substring(0, file.LastIndexOf("\") + 1)
			Filesettings.SaveSettingStr(FileControlName, "User Output File Directory", LocalFileDirectory)
			
			Try
				' Gets the dFvals arrays built by ProcessForm. If print or preview already ran,
				' GetCost may have set element 319 of those same arrays to 0, and the export sees
				' that change.
				Dim MyCSVoutput As New clsCSVOutput(pUserChoice, NUMFVALS, pETableData, dFvals, NumSegments, AddJurisdictional)
				MyCsvFileStream = New StreamWriter(file, False)
				
				With MyCSVoutput
					MyCsvFileStream.WriteLine(.GenerateHeader)
					.RetriveUserInputs(MyCsvFileStream)
					.ProcessTrainMileage(MyCsvFileStream)
					.ProcessCarMileCosts(MyCsvFileStream)
					.ProcessGrossTonMileCosts(MyCsvFileStream)
					.ProcessLocomotiveUnitMiles(MyCsvFileStream)
					.ProcessCarloadAndClericalCosts(MyCsvFileStream)
					.ProcessTrainMileCrewWageExpense(MyCsvFileStream)
					.ProcessTrainMileOtherExpenses(MyCsvFileStream)
					.ProcessIndustryInterchange(MyCsvFileStream)
					.ProcessIntraterminalInterterminalSwitching(MyCsvFileStream)
					.ProcessPrivateLineCarRentals(MyCsvFileStream)
					.ProcessRailroadOwnedCarsMileageCosts(MyCsvFileStream)
					.ProcessRailroadOwnedCarsTimeCosts(MyCsvFileStream)
					.ProcessRailroadOwnedCarsAccessorialServices(MyCsvFileStream)
					.ProcessRailroadOwnedCarsInterterminalSwitching(MyCsvFileStream)
					.ProcessLakeTransferServices(MyCsvFileStream)
					.ProcessCoalTerminals(MyCsvFileStream)
					.ProcessOreTerminals(MyCsvFileStream)
					.ProcessOtherMarineTerminals(MyCsvFileStream)
					.ProcessMotorVehicleUnits(MyCsvFileStream)
					.ProcessRefrigeratedCarProtectiveService(MyCsvFileStream)
					.ProcessLossAndDamageClaimPayments(MyCsvFileStream)
					.ProcessTCULoadingUnloading(MyCsvFileStream)
					.ProcessTCUOwnershipAndProtectiveService(MyCsvFileStream)
					.ProcessTCUPickupAndDelivery(MyCsvFileStream)
					.ProcessJurisdictionalSingleCarMovements(MyCsvFileStream)
					.ProcessJurisdictionalSingleAndMultipleCarMovements(MyCsvFileStream)
					.ProcessShipmentCosts(MyCsvFileStream)
					.ProcessTotals(MyCsvFileStream)
					
					MyCsvFileStream.Flush()
					MyCsvFileStream.Close()
				End With
				
				Me.Close()
				
			Catch Exp As SystemException
				Windows.Forms.MessageBox.Show("There is a problem processing " & file & System.Environment.NewLine & Exp.Message, "Output File Processing Error", Windows.Forms.MessageBoxButtons.OKCancel, Windows.Forms.MessageBoxIcon.Exclamation)
				If MyCsvFileStream IsNot Nothing Then
					MyCsvFileStream.Flush()
					MyCsvFileStream.Close()
				End If
			End Try
		End If
	End Sub
	
	Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        Me.Close()
	End Sub
	
	Private Sub btnStandard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStandard.Click
		ProcessPrintOutput()
	End Sub
	
	
	''' <summary>
	''' Re-prints the report already built in prt. It is reached from the preview's added "Select
	''' Printer" button or from the old toolbar, so it does not run the Compute routines again. The
	''' dialog opens with a page range of 1 to 19 filled in. When the user picks a range other than
	''' all pages, that range is copied to the document's StartPage and EndPage.
	''' </summary>
	Private Sub btnNewPrint(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim rp As Report
		Dim FontSize As Integer = 10
		If NumSegments > 3 Then
			FontSize = 8
		End If
		rp = prt.OutputReport
		Dim myTextDocument As New TextDocument(rp, FontSize)
		AddHandler myTextDocument.PrintPage, AddressOf myTextDocument._PrintPage
		Try
			Dim PrintDialog1 As New System.Windows.Forms.PrintDialog
			PrintDialog1.Document = myTextDocument
			PrintDialog1.AllowCurrentPage = True
			PrintDialog1.AllowSomePages = True
			PrintDialog1.PrinterSettings.FromPage = 1
			PrintDialog1.PrinterSettings.ToPage = 19
			PrintDialog1.UseEXDialog = True
			If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
				myTextDocument.PrinterSettings = PrintDialog1.PrinterSettings
				If myTextDocument.PrinterSettings.PrintRange <> PrintRange.AllPages Then
					myTextDocument.StartPage = PrintDialog1.PrinterSettings.FromPage
					myTextDocument.PrinterSettings.FromPage = PrintDialog1.PrinterSettings.FromPage
					myTextDocument.EndPage = PrintDialog1.PrinterSettings.ToPage
					myTextDocument.PrinterSettings.ToPage = PrintDialog1.PrinterSettings.ToPage
				End If
				myTextDocument.Print()
			End If
			
			' Tells the parent that output was produced, then closes this form.
			frmParent.OutputResults(1) = "Output File Was Processed"
			Me.Close()
		Catch Exp As SystemException
			Windows.Forms.MessageBox.Show("Cannot connect to printer" & System.Environment.NewLine & Exp.Message, "Show Processing Results", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Hand)
			Me.Close()
		End Try
	End Sub
	
	''' <summary>
	''' Only the first toolbar button opens the print dialog. Clicks on any other button are ignored
	''' here.
	''' </summary>
	Private Sub PreviewToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
		If e.Button Is CType(sender, System.Windows.Forms.ToolBar).Buttons(0) Then
			btnNewPrint(sender, e)
		End If
	End Sub
	
	Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPreview.Click
		ProcessPreview()
	End Sub
	
	''' <summary>
	''' Must run before any print, preview or export. It fills dFvals by calling Calculate for
	''' segments 1 to Segments. It clears the parent's first output message, reads the
	''' jurisdictional setting (default 1, meaning add it) and creates the report table. It returns
	''' False only if clsPrtControl cannot be created, and True otherwise.
	''' </summary>
	Public Function ProcessForm() As Boolean
		Dim Filename As String
		Dim CostCalc As CaldaVia.MoveCost
		Dim ButtonSetting As Integer
		Dim OutputAttributes As String
		Dim dMyFvals(NUMFVALS) As Double
		Dim Counter As Integer

		Dim TempString As String = frmParent.OutputResults(0)
		prt = New PrintSetup
		
		
		NumSegments = pUserChoice.Segments
		dFvals = New ArrayList
		
		' Each Calculate result is added in segment order, so GetCost(n) later returns the array
		' of segment n.
		For Counter = 1 To NumSegments
			CostCalc = GetSegment(Counter)
			dMyFvals = CostCalc.Calculate
			dFvals.Add(dMyFvals)
		Next Counter
		If TempString.Length > 0 Then
			TempString = ""
			frmParent.OutputResults(0) = ""
		End If
		
		Dim cls As New clsAppSettings(FileControlName)

		ButtonSetting = cls.GetSettingInt(FileControlName, "Jurisdictional Calculation", 1)
		If ButtonSetting = 1 Then
			AddJurisdictional = True
		Else
			AddJurisdictional = False
		End If
		
		' Here the default is "None", so a missing setting leaves the button as it is. This
		' routine only enables the button and never disables it.
		OutputAttributes = cls.GetSettingStr(FileControlName, "User Defined Output Attributes", "None")
		If Not OutputAttributes = "None" Then
			btnFile.Enabled = True
		End If


		
		
		Try
			clsTable = New clsPrtControl()
		Catch
			MsgBox("File " & Filename & " is missing, program can not continue", MsgBoxStyle.Critical, "System File Error")
			Return False
		End Try
		Return True
	End Function

	''' <summary>
	''' Builds the summary, detail and totals sections into prt in that order, then opens the print
	''' dialog. The sections append to the one buffer created by ProcessForm, and the form closes
	''' afterwards.
	''' </summary>
	Private Sub ProcessPrintOutput()
		' With 2 segments this gives 47 + 2 * 13 = 73. The segment columns then sit at 47 and 60,
		' and Total sits at 73.
		TotalColumnStart = ColumnDataStart + (NumSegments * ColumnDisplacement)
		
		ComputeSummaryPage()
		ComputeDetailed()
		ComputeTotal()
		Dim rp As Report
		Dim FontSize As Integer = 10
		' More than three segments make the lines wider, so a smaller font is used.
		If NumSegments > 3 Then
			FontSize = 8
		End If
		
		
		rp = prt.OutputReport
		Dim myTextDocument As New TextDocument(rp, FontSize)
		AddHandler myTextDocument.PrintPage, AddressOf myTextDocument._PrintPage
		
		Try
			Dim PrintDialog1 As New System.Windows.Forms.PrintDialog
			PrintDialog1.Document = myTextDocument
			PrintDialog1.AllowCurrentPage = True
			PrintDialog1.AllowSomePages = True
			If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
				myTextDocument.PrinterSettings = PrintDialog1.PrinterSettings
				' A page range from the dialog is passed to the document only when it differs from
				' AllPages. Otherwise the document prints every page.
				If myTextDocument.PrinterSettings.PrintRange <> PrintRange.AllPages Then
					myTextDocument.StartPage = PrintDialog1.PrinterSettings.FromPage
					myTextDocument.EndPage = PrintDialog1.PrinterSettings.ToPage
				End If
				myTextDocument.Print()
			End If

			frmParent.OutputResults(1) = "Output File Was Processed"
		    Me.Close()
		Catch Exp As SystemException
            Windows.Forms.MessageBox.Show("Cannot connect to printer" & System.Environment.NewLine & Exp.Message, "Show Processing Results", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Hand)
            Me.Close()
		End Try
	End Sub
	
	''' <summary>
	''' Builds the same three sections as ProcessPrintOutput, but shows them in the maximized
	''' preview dialog. The preview's own print button is hidden and printing goes through
	''' btnNewPrint, which opens a printer dialog.
	''' </summary>
	Private Sub ProcessPreview()
		Me.TotalColumnStart = Me.ColumnDataStart + (Me.NumSegments * Me.ColumnDisplacement)
		Me.ComputeSummaryPage()
		Me.ComputeDetailed()
		Me.ComputeTotal()

		Dim FontSize As Integer = 10
		If NumSegments > 3 Then
			FontSize = 8
		End If
		Dim rp As Report = prt.OutputReport
		Dim myTextDocument As New TextDocument(rp, FontSize)
		AddHandler myTextDocument.PrintPage, AddressOf myTextDocument._PrintPage
		Try
			Dim toolButton0 As New System.Windows.Forms.ToolStripButton
			' Relies on the preview dialog's control layout: where Controls(1) is its ToolStrip,
			' item 0 of that strip is hidden and a "Select Printer" button is added.
			If TypeOf Me.prtPreviewDialog.Controls(1) Is System.Windows.Forms.ToolStrip Then
			toolButton0 = CType(Me.prtPreviewDialog.Controls(1), System.Windows.Forms.ToolStrip).Items(0)
			toolButton0.Visible = False
			
			Dim bPrinterSelectButtonFound As Boolean = False
			For Each mytool As System.Windows.Forms.ToolStripItem In CType(Me.prtPreviewDialog.Controls(1), System.Windows.Forms.ToolStrip).Items
				If (mytool.Text = "Select Printer") Then
					bPrinterSelectButtonFound = True
				End If
			Next
			' The button is added only once, because the preview dialog is reused and its toolbar
			' keeps items from earlier previews.
			If bPrinterSelectButtonFound = False Then
				Dim toolButton As New System.Windows.Forms.ToolStripButton
				toolButton.Text = "Select Printer"
				' If the user clicks on the select printer tool button - here it is.
				toolButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
				AddHandler toolButton.Click, AddressOf Me.btnNewPrint
				CType(Me.prtPreviewDialog.Controls(1), System.Windows.Forms.ToolStrip).Items.Add(toolButton)
			End If
			ElseIf TypeOf Me.prtPreviewDialog.Controls(0) Is System.Windows.Forms.ToolBar Then
				' Where Controls(0) is a ToolBar, its print button opens the print dialog. The handler
				' is removed first, so the reused dialog gets it only once.
				RemoveHandler CType(Me.prtPreviewDialog.Controls(0), System.Windows.Forms.ToolBar).ButtonClick, AddressOf Me.PreviewToolBar_ButtonClick
				AddHandler CType(Me.prtPreviewDialog.Controls(0), System.Windows.Forms.ToolBar).ButtonClick, AddressOf Me.PreviewToolBar_ButtonClick
			End If
			
			Me.prtPreviewDialog.Document = myTextDocument
			Me.prtPreviewDialog.WindowState = System.Windows.Forms.FormWindowState.Maximized
			' Without a control box, the preview is closed through its toolbar. After ShowDialog
			' returns, the parent is told that output was produced.
			Me.prtPreviewDialog.ControlBox = False
			
	        prtPreviewDialog.ShowDialog()
			
			frmParent.OutputResults(1) = "Output File Was Processed"
		    Me.Close()
		Catch Exp As SystemException
            Windows.Forms.MessageBox.Show("Cannot connect to printer" & System.Environment.NewLine & Exp.Message, "Show Processing Results", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Hand)
			Me.Close()
		End Try
		
	End Sub
	
	''' <summary>
	''' Writes the first report page: the segment table, the car and commodity facts, and the
	''' variable cost summary per railroad with totals. It also writes the unit costs and each
	''' railroad's documentation comments. Cost values come from GetCost, so the adjustment column
	''' is 0 when jurisdictional charges are off.
	''' </summary>
	Private Sub ComputeSummaryPage()
		Dim CostCalc As CaldaVia.MoveCost
		Dim comm As New clsSupport
		Dim Column As Integer
		Dim TotalVariableCost As Double
		Dim TotalLossandDamageAdjustment As Double
		Dim TotalCost As Double
		Dim CommodityArray As New ArrayList
		Dim CarArray As New ArrayList
		Dim CostArray(NUMFVALS) As Double
		Dim cStar As String = New String("-", 100)
		Dim Commodity As String
		Dim VCCost As Double
		Dim CarName As String
		Dim PreformatedText As String

		comm.FillComm(CommodityArray)
		comm.FillFtCar(CarArray)
		' FtCar and CommIdx are 1-based choices, while the filled lists are 0-based.
		CarName = CarArray(pUserChoice.FtCar - 1)
		Commodity = CommodityArray(pUserChoice.CommIdx - 1)


		prt.FMT(cStar, 1)
		prt.NewLine()
		prt.NewLine()
		prt.FMT("Movement Cost Program", 26)
		prt.FMT(Now.ToString("d"), 83)
		prt.NewLine()
		prt.NewLine()

		prt.FMT("Railroad", 1)
		prt.FMT("Segment Type", 23)
		prt.FMT("Distance", 39)
		prt.FMT("Circuity", 50)
		prt.FMT("LE/Ratio", 61)
		prt.NewLine()

		prt.FMT("--------------------", 1)
		prt.FMT("-------------", 23)
		prt.FMT("--------", 39)
		prt.FMT("--------", 50)
		prt.FMT("--------", 61)
		prt.NewLine()

		For Column = 1 To NumSegments
			CostCalc = GetSegment(Column)
			prt.FMT(CostCalc.CarrierID, 1, 20, False)
			' Only codes 1 to 4, 6 and 7 print a segment type. Any other code leaves the column
			' blank.
			If CostCalc.ShipmentType = 1 Then
				prt.FMT("OT", 29)
			End If
			If CostCalc.ShipmentType = 2 Then
				prt.FMT("OD", 29)
			End If
			If CostCalc.ShipmentType = 3 Then
				prt.FMT("RT", 29)
			End If
			If CostCalc.ShipmentType = 4 Then
				prt.FMT("RD", 29)
			End If
			If CostCalc.ShipmentType = 6 Then
				prt.FMT("IA", 29)
			End If
			If CostCalc.ShipmentType = 7 Then
				prt.FMT("IR", 29)
			End If
			prt.FMT(CostCalc.Distance.ToString("N0"), 39, 8, True)
			prt.FMT(CostCalc.Circuity.ToString("N3"), 50, 8, True)
			prt.FMT(CostCalc.LERatio.ToString("N3"), 61, 8, True)
			prt.NewLine()
		Next Column

		prt.NewLine()
		prt.NewLine()
		prt.FMT("Freight Car:", 1)
		prt.FMT(CarName, 18)
		prt.NewLine()

		prt.FMT("Number of Cars:", 1)
		prt.FMT(pUserChoice.NumCars.ToString("N0"), 18)
		prt.NewLine()

		prt.FMT("Car Ownership:", 1)
		If pUserChoice.Ownership = 1 Then
			prt.FMT("Railroad", 18)
		End If
		If pUserChoice.Ownership = 2 Then
			prt.FMT("Private", 18)
		End If
		prt.NewLine()

		prt.FMT("COMMODITY: ", 1)
		prt.FMT(Commodity, 18)
		prt.NewLine()

		prt.FMT("Tons per Car:", 1)
		' After the loop CostCalc holds the last segment, so the tons and shipment size shown come
		' from the last segment.
		prt.FMT(CostCalc.ShipmentWeight.ToString("N0"), 18)
		prt.NewLine()

		prt.FMT("Shipment Size:", 1)
		If CostCalc.TypeOfMovement = 1 Then
			prt.FMT("Single Car Move", 18)
		End If
		If CostCalc.TypeOfMovement = 2 Then
			prt.FMT("Multiple Car Move", 18)
		End If
		If CostCalc.TypeOfMovement = 3 Then
			prt.FMT("Unit Train Move", 18)
		End If
		prt.NewLine()

		If pUserChoice.Rate > 0 Then
			prt.FMT("Move Revenue:", 1)
			prt.FMT(pUserChoice.Rate.ToString("C0"), 18)
		End If
		prt.NewLine()
		prt.NewLine()
		prt.NewLine()

		prt.FMT("Variable Cost of Service Summary", 39)
		prt.NewLine()

		prt.FMT("Ex Parte", 55)
		prt.FMT("Total", 69)
		prt.NewLine()

		prt.FMT("Railroad", 1)
		prt.FMT("Variable Cost", 23)
		prt.FMT("Loss & Damage", 38)
		prt.FMT("Adjustment", 54)
		prt.FMT("Variable Cost", 66)
		prt.NewLine()

		prt.FMT("--------------------", 1)
		prt.FMT("-------------", 23)
		prt.FMT("-------------", 38)
		prt.FMT("----------", 54)
		prt.FMT("-------------", 66)
		prt.NewLine()
		Dim AccumulatedCost(4) As Double

		For Column = 1 To NumSegments
			CostCalc = GetSegment(Column)
			CostArray = GetCost(Column)
			prt.FMT(CostCalc.CarrierID, 1, 20, False)
			prt.FMT(CostArray(0).ToString("C2"), 26, 10, True)
			AccumulatedCost(1) = AccumulatedCost(1) + CostArray(0)
			' The value printed under Loss & Damage is element 274 of the segment's array
			' multiplied by pUserChoice(Column). ComputeTotal and DetailPrintDataLine scale
			' element 274 the same way.
			VCCost = pUserChoice(Column) * (CostArray(274))
			AccumulatedCost(2) = AccumulatedCost(2) + VCCost
			prt.FMT(VCCost.ToString("C2"), 40, 7, True)
			prt.FMT(CostArray(319).ToString("C2"), 54, 10, True)
			TotalLossandDamageAdjustment = TotalLossandDamageAdjustment + CostArray(319)
			AccumulatedCost(3) = AccumulatedCost(3) + CostArray(319)
			' Row total = element 0 + scaled element 274 + element 319. TotalVariableCost sums
			' these row totals across segments.
			TotalCost = CostArray(0) + VCCost + CostArray(319)
			TotalVariableCost = TotalVariableCost + TotalCost
			prt.FMT(TotalCost.ToString("C2"), 66, 13, True)
			prt.NewLine()
		Next Column

		prt.NewLine()
		' A totals row is printed only when there are two or more segments, because with one
		' segment it would repeat the single row.
		If NumSegments > 1 Then
			prt.FMT("Total Costs for Move", 1, 20, False)
			prt.FMT(AccumulatedCost(1).ToString("C2"), 26, 10, True)
			prt.FMT(AccumulatedCost(2).ToString("C2"), 40, 7, True)
			prt.FMT(AccumulatedCost(3).ToString("C2"), 54, 10, True)
			prt.FMT(TotalVariableCost.ToString("C2"), 66, 13, True)
			prt.NewLine()
		End If
		prt.NewLine()
		prt.FMT("Cost per Hundred Weight", 1)
		' Tons × cars × 20 gives hundredweights. For example, a total of 12,000 with Weight 100
		' and 3 cars gives 12,000 / 6,000 = $2.0000 per hundredweight, $4,000.00 per carload and
		' $40.00 per ton.
		PreformatedText = (TotalVariableCost / (pUserChoice.Weight * pUserChoice.NumCars * 20)).ToString("C4")
		prt.FMT(PreformatedText, 29, 10, True)
		prt.NewLine()

		prt.FMT("Cost per Carload", 1)
		PreformatedText = (TotalVariableCost / pUserChoice.NumCars).ToString("C2")
		prt.FMT(PreformatedText, 29, 10, True)
		prt.NewLine()

		prt.FMT("Cost per Ton", 1)
		PreformatedText = (TotalVariableCost / pUserChoice.NumCars / pUserChoice.Weight).ToString("C2")
		prt.FMT(PreformatedText, 29, 10, True)
		If pUserChoice.Rate > 0 Then
			prt.NewLine()
			prt.FMT("R/VC Ratio", 1)
			' Revenue divided by total cost, as a percentage. A rate of 15,000 against a total of
			' 12,000 prints 125.00%.
			PreformatedText = (pUserChoice.Rate / TotalVariableCost * 100).ToString("N2") & "%"
			prt.FMT(PreformatedText, 29, 10, True)
		End If
		prt.NewLine()
		prt.NewLine()
		prt.NewLine()
		prt.FMT("Input Railroad Data File: ", 1)
		prt.FMT(frmParent.InputDataFile, 28)
		prt.NewLine()

		prt.FMT("----------", 1)
		prt.FMT("File Documentation Statements-----------------------------------------", 10)
		prt.NewLine()
		prt.NewLine()

		Dim myArray As System.Collections.Specialized.StringCollection
		Dim CurrentComment As Integer
		For Column = 1 To NumSegments
			CostCalc = GetSegment(Column)
			prt.FMT(CostCalc.CarrierID, 1, 10, False)
			'   get the documentation lines and put them in the output
			myArray = pETableData.GetRailroadComments(CostCalc.CarrierID)
			For CurrentComment = 0 To myArray.Count - 1
				prt.FMT(myArray(CurrentComment), 12)
				prt.NewLine()
			Next CurrentComment
		Next Column

		prt.NewLine()
		prt.FMT(cStar, 1)
		prt.NewPage()
	End Sub
	
	''' <summary>
	''' Walks the clsPrtControl rows in order and handles each code. -4 prints the footnote header,
	''' -3 a footnote line, -2 the footer, -1 a new page with column headings, and 0 a text-only
	''' line. An index from 1 to NUMFVALS - 1 prints that element for each segment, with a total.
	''' </summary>
	Private Sub ComputeDetailed()
		Dim Idx As Integer
		Dim FVarIdx As Integer
		Dim Page As String
		
		Page = New String("-"c, TotalColumns)
		
		For Idx = 1 To clsTable.NumberofDetailValues
			FVarIdx = clsTable(Idx)
			' A -5 row ends the whole table when jurisdictional output is off, so every row after
			' that marker is printed only when it is on.
			If (FVarIdx = -5) And (AddJurisdictional = False) Then
				Exit Sub
			End If
			If (FVarIdx = -4) Then
				DetailHeader()
			End If
			If (FVarIdx = -3) Then
				DetailFootNoteLine(clsTable.ReportText(Idx))
			End If
			If (FVarIdx = -2) Then
				DetailFooter()
			End If
			If (FVarIdx = -1) Then
				DetailNewPageHeader()
			End If
			If (FVarIdx = 0) Then
				DetailPrintOneLine(clsTable.ReportText(Idx))
			End If
			If ((FVarIdx > 0) And (FVarIdx < NUMFVALS)) Then
				DetailPrintDataLine(FVarIdx, clsTable.ReportText(Idx), clsTable.FormatSize(Idx), clsTable.OutputLineNum(Idx))
			End If
		Next Idx
	End Sub
	
	Private Sub ComputeTotal()
		Dim LineCount As Integer
		Dim Segment As MoveCost
		Dim FVars(NUMFVALS) As Double
		Dim FvarIdx As Integer
		Dim TblSum As Integer
		Dim Total(TotalSegmentsAllowed) As Double
		Dim JurisdSum(TotalSegmentsAllowed) As Double
		Dim VarLoss(TotalSegmentsAllowed) As Double
		Dim LossDamage(TotalSegmentsAllowed) As Double
		Dim Counter As Integer
		Dim TotalRVCRatio, TotalUnAdjustedVariableCost, TotalAdjustedVariableCost, PerCWT, PerCWT_FULLY As Double
		
		TotalNewPage()
		For Counter = 1 To clsTable.NumberofSumValues
			FvarIdx = clsTable.SumFValsIndex(Counter)
			TblSum = clsTable.SumIndex(Counter) + 600
			SumPrintDataLine(FvarIdx, TblSum, clsTable.SumTitle(Counter), clsTable.SumLineNumber(Counter))
			If TblSum = 650 Then
				TotalNewPage()
			End If
			If TblSum = 694 Then
				TotalNewPage()
			End If
		Next Counter
		
		' Index 0 of each array collects the sum over segments, and indexes 1 to NumSegments hold
		' the values of each segment.
		For LineCount = 1 To NumSegments
			Segment = GetSegment(LineCount)
			FVars = GetCost(LineCount)
			' As on the summary page, FVars(319) is already 0 when JurisdictionalCharges is off.
			Total(LineCount) = FVars(0) + FVars(319)
			Total(0) = Total(0) + Total(LineCount)
			VarLoss(LineCount) = FVars(320)
			JurisdSum(LineCount) = Total(LineCount) * VarLoss(LineCount)
			JurisdSum(0) = JurisdSum(0) + JurisdSum(LineCount)
			LossDamage(LineCount) = FVars(274) * pUserChoice(LineCount)
			LossDamage(0) = LossDamage(0) + LossDamage(LineCount)
		Next LineCount
		
		TotalUnAdjustedVariableCost = Total(0) + LossDamage(0)
		TotalAdjustedVariableCost = JurisdSum(0) + LossDamage(0)
		' Segment is the last segment from the loop. For example, 100 tons × 10 cars × 20 = 20,000
		' hundredweight, and a total of 50,000 then gives 2.5000.
		PerCWT = TotalUnAdjustedVariableCost / (Segment.ShipmentWeight * pUserChoice.NumCars * 20)
		PerCWT_FULLY = TotalAdjustedVariableCost / (Segment.ShipmentWeight * pUserChoice.NumCars * 20)
		
		' The ratio stays 0 unless the fully allocated total is positive. It is printed only when
		' a rate was entered.
		If TotalAdjustedVariableCost > 0 Then
			TotalRVCRatio = pUserChoice.Rate / TotalUnAdjustedVariableCost * 100
		End If
		
		SumPrintDataTotal(Total, 696, "TOTAL VARIABLE COST LESS LOSS & DAMAGE")
		SumPrintDataTotal(VarLoss, 697, "CONSTANT COST MARKUP RATIO")
		SumPrintDataTotal(JurisdSum, 698, "FULLY ALLOCATED COST LESS LOSS & DAMAGE")
		SumPrintDataTotal(LossDamage, 699, "LOSS AND DAMAGE CLAIMS")

		prt.FMT("700  TOTAL VARIABLE SHIPMENT COST", 1)
		prt.FMT(TotalUnAdjustedVariableCost.ToString("N2"), TotalColumnStart, 8, True)
		prt.NewLine()

		prt.FMT("701  TOTAL FULLY ALLOCATED SHIPMENT COST", 1)
		prt.FMT(TotalAdjustedVariableCost.ToString("N2"), TotalColumnStart, 8, True)
		prt.NewLine()

		prt.FMT("702  TOTAL VARIABLE COST PER HUNDREDWEIGHT", 1)
		prt.FMT(PerCWT.ToString("N4"), TotalColumnStart, 8, True)
		prt.NewLine()

		prt.FMT("703  TOTAL FULLY ALLOCATED COST PER HUNDREDWEIGHT ", 1)
		prt.FMT(PerCWT_FULLY.ToString("N4"), TotalColumnStart, 8, True)
		prt.NewLine()

		If pUserChoice.Rate > 0 Then
			prt.FMT("704  FREIGHT REVENUE TO VARIABLE COST RATIO ", 1)
			prt.FMT(TotalRVCRatio.ToString("N2"), TotalColumnStart, 8, True)
			prt.NewLine()
		End If
		prt.NewLine()
		If pUserChoice.JurisdictionalCharges = True Then
			prt.FMT("NOTE: LINE 696 IS THE SUM OF ADJUSTED LINES 601-695, PLUS LINE 587(JURISDICTIONAL ADD-ON).", 1)
		Else
			prt.FMT("NOTE: LINE 696 IS THE SUMMATION OF ADJUSTED LINES 601 THRU 695.", 1)
		End If
		prt.NewLine()

		prt.FMT("LINE 697 IS TAKEN FROM E2L220C1.", 7)
		prt.NewLine()

		prt.FMT("LINE 698 IS THE PRODUCT OF LINES 696 AND 697.", 7)
		prt.NewLine()

		prt.FMT("LINE 699 IS THE ALLOCATED LOSS AND DAMAGE COSTS FOR EACH PART OF THE MOVEMENT.", 7)
		prt.NewLine()

		prt.FMT("THE TOTAL IS THE AVERAGE FOR ALL PARTS OF THE MOVEMENT.", 9)
		prt.NewLine()

		prt.FMT("LINE 700 IS THE TOTAL VARIABLE COST FOR ALL CARRIERS OR REGIONS OF THE TOTAL", 7)
		prt.NewLine()
		prt.FMT("ADJUSTED COSTS SUMMATION OF LINES 696 AND 699.", 9)
		prt.NewLine()

		prt.FMT("LINE 701 IS THE TOTAL FULLY ALLOCATED COST FOR ALL CARRIERS OR REGIONS OF THE", 7)
		prt.NewLine()
		prt.FMT("TOTAL ADJUSTED COSTS SUMMATION OF LINES 698 AND 699.", 9)
		prt.NewLine()

		prt.FMT("LINE 702 EQUALS L700/(20 * NUMBER OF CARS * TONS PER CAR).", 7)
		prt.NewLine()
		prt.FMT("LINE 703 EQUALS L701/(20 * NUMBER OF CARS * TONS PER CAR).", 7)
		prt.NewLine()

		If pUserChoice.Rate > 0 Then
			prt.FMT("LINE 704 EQUALS FREIGHT REVENUE/L700.", 7)
		Else
			prt.FMT("LINE 704 (R/VC RATIO) NOT CALCULATED BECAUASE NO FREIGHT CHARGE ENTERED.", 7)
			prt.NewLine()
		End If

		prt.NewLine()

		prt.FMT("NOTE: VALUES IN THE COLUMNS LABELED COST ARE NOT ADJUSTED", 7)
		prt.NewLine()

		prt.FMT("BY THE UPDATE INDEX. ONLY THE TOTAL COLUMN CONTAINS", 13)
		prt.NewLine()

		prt.FMT("ADJUSTED VALUES FOR LINES 601 THRU 695 AND LINE 699.", 13)
		prt.NewLine()
		prt.NewLine()

		DetailFooter()

	End Sub
	
	''' <summary>
	''' Starts a new page for the totals section. Carrier names come from the 0-based Carrier list
	''' at ColumnDataStart + 6 and move right by ColumnDisplacement per segment. The Total heading
	''' starts one column left of TotalColumnStart.
	''' </summary>
	Private Sub TotalNewPage()
		Dim Page As String = New String("-"c, TotalColumns)
		Dim TableColumnStart As Integer
		Dim LineCount As Integer
		
		prt.NewPage()
		prt.FMT(Page, 1)
		prt.NewLine()
		prt.FMT("URCS Movement Costing Program", 53)
		prt.NewLine()
		prt.FMT("Summarization of Shipment Costs", 50)
		prt.NewLine()
		prt.NewLine()
		prt.FMT("Source", 44)

		TableColumnStart = Me.ColumnDataStart + 6
		For LineCount = 1 To NumSegments
			prt.FMT(pUserChoice.Carrier(LineCount - 1), TableColumnStart, 12)
			TableColumnStart = TableColumnStart + ColumnDisplacement
		Next LineCount
		prt.FMT("Total", TotalColumnStart - 1)

		prt.NewLine()
		prt.FMT("Line Description of Cost Element", 1)
		prt.FMT("Line", 45)
		TableColumnStart = ColumnDataStart + 6
		For LineCount = 1 To NumSegments
			prt.FMT("Costs", TableColumnStart)
			TableColumnStart = TableColumnStart + ColumnDisplacement
		Next LineCount
		prt.FMT("   Dollars", TotalColumnStart)
		prt.NewLine()

		prt.FMT("---- ---------------------------", 1)
		prt.FMT("----", 45)
		TableColumnStart = ColumnDataStart + 6
		For LineCount = 1 To NumSegments
			prt.FMT("-----", TableColumnStart)
			TableColumnStart = TableColumnStart + ColumnDisplacement
		Next LineCount
		prt.FMT("   -------", TotalColumnStart)
		prt.NewLine()
		prt.NewLine()
	End Sub
	
	''' <summary>
	''' Turns a 1-based segment number into an index into pUserChoice.URCS. It returns Nothing when
	''' the number is outside 1 to Count.
	''' </summary>
	Private Function GetSegment(ByVal Index As Integer) As CaldaVia.MoveCost
		Index = Index - 1
		If Index >= 0 And Index < pUserChoice.URCS.Count Then
			GetSegment = pUserChoice.URCS.Item(Index)
		Else
			GetSegment = Nothing
		End If
	End Function
	
	''' <summary>
	''' Returns segment n's array from dFvals. For an out-of-range n it returns a new array of
	''' zeros. With jurisdictional charges off it sets element 319 to 0 on the stored array itself,
	''' because the array is referenced and not copied, so later reads of dFvals also see 0.
	''' </summary>
	Private Function GetCost(ByVal Index As Integer) As Double()
		Dim dMyCost(NUMFVALS) As Double
		
		Index = Index - 1
		If Index >= 0 And Index < pUserChoice.URCS.Count Then
			dMyCost = dFvals.Item(Index)
		End If
		
		If pUserChoice.JurisdictionalCharges = False Then
            dMyCost(319) = 0
        End If
		GetCost = dMyCost
	End Function
	
	
	''' <summary>
	''' Starts a new page of the detail table. It prints the carrier IDs and the Segment and Total
	''' headings in the same columns that DetailPrintDataLine uses for values.
	''' </summary>
	Private Sub DetailNewPageHeader()
		Dim Page As String = New String("-"c, TotalColumns)
		Dim TblCol As Integer
		Dim Count As Integer
		
		prt.NewPage()
		prt.NewLine()
		prt.NewLine()
		prt.FMT(Page, 1)
		prt.NewLine()
		prt.FMT("URCS Move Cost Program", 55)
		prt.NewLine()
		prt.FMT("Computation of Shipment Costs", 52)
		prt.NewLine()
		prt.NewLine()

		TblCol = ColumnDataStart
		For Count = 1 To NumSegments
			Dim Segment As MoveCost = GetSegment(Count)
			prt.FMT(Segment.CarrierID, TblCol, 8)
			TblCol = TblCol + ColumnDisplacement
		Next Count

		TblCol = ColumnDataStart
		prt.NewLine()
		prt.FMT("Line Description of Computation", 1)
		For Count = 1 To NumSegments
			prt.FMT("Segment", TblCol)
			TblCol = TblCol + ColumnDisplacement
		Next Count
		prt.FMT("Total", TotalColumnStart)
		prt.NewLine()

		prt.FMT("---- --------------------------", 1)
		TblCol = ColumnDataStart
		For Count = 1 To NumSegments
			prt.FMT("--------", TblCol)
			TblCol = TblCol + ColumnDisplacement
		Next Count
		prt.FMT("-----", TotalColumnStart)
		prt.NewLine()
		
	End Sub
	
	Private Sub DetailHeader()
		Dim Page As String = New String("-"c, TotalColumns)
		
		prt.FMT(Page, 1)
		prt.NewLine()
		prt.NewLine()
		prt.FMT("URCS Move Cost Program", 55)
		prt.NewLine()
		prt.FMT("*****FOOTNOTES*****", 56)
		prt.NewLine()
		prt.NewLine()
	End Sub
	
	Private Sub DetailFootNoteLine(ByVal Text As String)
		prt.FMT(wildcardScruber(Text), 6)
		prt.NewLine()
	End Sub
	
	''' <summary>
	''' Closes a section with a dashed rule and today's date in the short date format, placed at
	''' column 123.
	''' </summary>
	Private Sub DetailFooter()
		Dim Page As String = New String("-"c, TotalColumns)
		Dim stDate As String
		
		prt.NewLine()
		prt.FMT(Page, 1)
		prt.NewLine()
		stDate = Now.ToString("d")
		prt.FMT(stDate, 123)
		prt.NewLine()
	End Sub
	
	Private Sub DetailPrintOneLine(ByVal Text As String)
		prt.FMT(wildcardScruber(Text), 6)
		prt.NewLine()
	End Sub
	
	''' <summary>
	''' Prints one detail line: the element Idx for each segment and, when positive, their sum in
	''' the Total column. A first pass over all segments finds the total and whether any value is
	''' too wide. Format 1 (two decimals) becomes 3 (no decimals) once a whole part has more than 6
	''' characters, and format 2 (four decimals) once it has more than 5. One wide value thus
	''' changes the whole line, so the columns stay aligned.
	''' </summary>
	Private Sub DetailPrintDataLine(ByVal Idx As Integer, ByVal Text As String, ByVal Format As Integer, ByVal LineNumber As String)
		Dim Column As Integer
		Dim Segment As MoveCost
		Dim dFVar(NUMFVALS) As Double
		Dim dValue As Double
		Dim Count As Integer
		Dim Total As Double
		Dim dSize As Integer
		
		If (Idx < 0) Or (Idx >= NUMFVALS) Then
			Exit Sub
		End If
		
		Total = 0
		For Count = 1 To NumSegments
			Segment = GetSegment(Count)
			dFVar = GetCost(Count)
			dValue = dFVar(Idx)
			' As on the summary page, element 274 is scaled by pUserChoice(Count) before it is
			' summed or printed.
			If Idx = 274 Then
				dValue = dFVar(Idx) * pUserChoice(Count)
			End If
			Total = Total + dValue
			dSize = SizeofWholeNumber(dValue)
			If (dSize > 6) And (Format = 1) Then
				Format = 3
			End If
			If (dSize > 5) And (Format = 2) Then
				Format = 3
			End If
		Next Count
		
		Column = ColumnDataStart
		prt.FMT(LineNumber, 1)
		prt.FMT(wildcardScruber(Text), 6)
		
		For Count = 1 To NumSegments
			dFVar = GetCost(Count)
			dValue = dFVar(Idx)
			If Idx = 274 Then
				dValue = dFVar(Idx) * pUserChoice(Count)
			End If
			
			If Format = 1 Then
				prt.FMT(dValue.ToString("N2"), Column, 8, True)
			End If
			If Format = 2 Then
				prt.FMT(dValue.ToString("N4"), Column, 8, True)
			End If
			If Format = 3 Then
				prt.FMT(dValue.ToString("N0"), Column, 8, True)
			End If
			Column = Column + ColumnDisplacement
		Next Count
		
		If (Total > 0) Then
			If Format = 1 Then
				prt.FMT(Total.ToString("N2"), TotalColumnStart, 8, True)
			End If
			If Format = 2 Then
				prt.FMT(Total.ToString("N4"), TotalColumnStart, 8, True)
			End If
			If Format = 3 Then
				prt.FMT(Total.ToString("N0"), TotalColumnStart, 8, True)
			End If
		End If
		prt.NewLine()
	End Sub
	
	''' <summary>
	''' Prints one line of the totals table. It gives the table line number, the resolved text and
	''' the source reference at column 45, then each segment's element Idx with two decimals,
	''' starting at ColumnDataStart + 3. A Total is printed only when the sum is positive. Other
	''' format codes are not used here.
	''' </summary>
	Private Sub SumPrintDataLine(ByVal Idx As Integer, ByVal TblLine As Integer, ByVal Text As String, ByVal SourceLin As String)
		Dim Column As Integer
		Dim Segment As MoveCost
		Dim dFVar(NUMFVALS) As Double
		Dim dValue As Double
		Dim Count As Integer
		Dim Total As Double
		
		If (Idx < 0) Or (Idx >= NUMFVALS) Then
			Exit Sub
		End If
		
		Total = 0
		For Count = 1 To NumSegments
			Segment = GetSegment(Count)
			dFVar = GetCost(Count)
			dValue = dFVar(Idx)
			Total = Total + dValue
		Next Count
		
		Column = ColumnDataStart + 3
		prt.FMT(TblLine.ToString, 1)
		prt.FMT(wildcardScruber(Text), 6)
		prt.FMT(SourceLin, 45)
		
		For Count = 1 To NumSegments
			dFVar = GetCost(Count)
			dValue = dFVar(Idx)
			prt.FMT(dValue.ToString("N2"), Column, 8, True)
			Column = Column + ColumnDisplacement
		Next Count
		
		If Total > 0 Then
			prt.FMT(Total.ToString("N2"), TotalColumnStart, 8, True)
		End If
		prt.NewLine()
		
	End Sub
	
	Private Sub SumPrintDataTotal(ByVal Value() As Double, ByVal TblLine As Integer, ByVal Text As String)
		Dim Column As Integer
		Dim Count As Integer
		Dim Total As Double
		Total = 0
		Column = ColumnDataStart + 3
		prt.FMT(TblLine.ToString, 1)
		prt.FMT(wildcardScruber(Text), 6)
		
		For Count = 1 To NumSegments
			Total = Total + Value(Count)
			If TblLine = 697 Then
				prt.FMT(Value(Count).ToString("N5"), Column, 8, True)
			Else
				prt.FMT(Value(Count).ToString("N2"), Column, 8, True)
			End If
			Column = Column + ColumnDisplacement
		Next Count
		If TblLine <> 697 Then
			prt.FMT(Total.ToString("N2"), TotalColumnStart, 8, True)
		End If
		prt.NewLine()
		
	End Sub
	
	''' <summary>
	''' Counts the characters of the number rounded to whole units. For example, 1234567.8 becomes
	''' "1234568", which gives 7. A minus sign is counted too.
	''' </summary>
	Private Function SizeofWholeNumber(ByVal Number As Double) As Integer
		Dim SizeString As String
		SizeString = Number.ToString("F0")
		SizeofWholeNumber = SizeString.Length
	End Function
	
	''' <summary>
	''' Fills in placeholders in report text from the user's choices. Replace changes every
	''' occurrence of a placeholder. For example, with FtCar 3, "(#1)" becomes "103" and "(#4)"
	''' becomes "203". With CommIdx 12, "(#5)" becomes "312".
	''' </summary>
	Private Function wildcardScruber(ByVal orig As String) As String
		Dim temp As String = ""
		Dim answ As String = ""
		Dim pos As Integer
		Dim idx As Integer
		
		temp = orig
		pos = temp.IndexOf("(#1)")
		If pos >= 0 Then
			idx = 100 + pUserChoice.FtCar
			answ = idx.ToString
			temp = temp.Replace("(#1)", answ)
		End If
		
		' "(#2)" is filled in only when the text also contains "factor" or "ratio". With "factor"
		' it becomes 6 for more than one carrier and 5 otherwise. With "ratio" it becomes 2 or 3
		' for Ownership 1 or 2. Text containing neither word keeps "(#2)" unchanged.
		pos = temp.IndexOf("(#2)")
		If pos >= 0 Then
			pos = temp.IndexOf("factor")
			If pos >= 0 Then
				If pUserChoice.Carrier.Count > 1 Then
					answ = "6"
				Else
					answ = "5"
				End If
				temp = temp.Replace("(#2)", answ)
			Else
				pos = temp.IndexOf("ratio")
				If pos >= 0 Then
					If pUserChoice.Ownership = 1 Then
						answ = "2"
					ElseIf pUserChoice.Ownership = 2 Then
						answ = "3"
					End If
					temp = temp.Replace("(#2)", answ)
				End If
			End If
		End If
		
		pos = temp.IndexOf("(#4)")
		If pos >= 0 Then
			idx = 200 + pUserChoice.FtCar
			answ = idx.ToString
			temp = temp.Replace("(#4)", answ)
		End If
		
		pos = temp.IndexOf("(#5)")
		If pos >= 0 Then
			idx = 300 + pUserChoice.CommIdx
			answ = idx.ToString
			temp = temp.Replace("(#5)", answ)
		End If
		wildcardScruber = temp
	End Function
End Class
