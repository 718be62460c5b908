' Drives a batch costing run from one form. At start-up a unit cost data file is loaded into
' UnitFactors, either from saved settings or by asking the user, and a clsBatchMoves processor is
' built around it. The user then picks a batch control text file, whose lines are uppercased,
' checked by the processor and kept in ProcessRec, and an output CSV, which is opened at once as
' the shared StreamWriter SWr. The Process button is enabled only once both are chosen; it sends
' each kept line through ProcessMove and writes any returned text to SWr before closing it. Paths
' and limits are read from and saved to clsAppSettings under the FileControlName section.
#Region " Imports "

Imports System.IO
Imports AlleDex
Imports System.Collections.Specialized
Imports FileCon
#End Region

Public Class frmBatchControl

#Region " Windows Form Designer generated code "

	''' <summary>
	''' The unit cost data is loaded during construction, so the form can close itself before it is
	''' shown if no data file can be loaded.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
		InitializeProgram()
	End Sub

#Region " Variable definitions "

	''' <summary>
	''' Section name for the settings reads and writes; some calls use the literal "MoveCost"
	''' instead, which matches only while this value is unchanged.
	''' </summary>
	Public FileControlName As String = "MoveCost"
	Private ErrorMessage As String
	Private BatchOutputFile As String
	Private EtableData As UnitFactors
	Private BatchProcess As clsBatchMoves
	Private FileSettings As clsAppSettings
	''' <summary>
	''' Uppercased control file lines accepted by isProcessingVariable, in file order; refilled by
	''' each ProcessInputFile call and consumed by ProcessRailMoves.
	''' </summary>
	Private ProcessRec As New StringCollection
	Private URCSComm As ArrayList
	''' <summary>
	''' Opened when the output file is chosen and handed to ProcessMove; closed after processing or
	''' when the form closes.
	''' </summary>
	Private SWr As StreamWriter
	Private RailProcessingFile As String
	''' <summary>
	''' MaxErrorAllowed is the number of bad lines tolerated per control file, read from settings
	''' with 0 as the default.
	''' </summary>
	Private MaxErrorAllowed, ErrorCount As Integer
	''' <summary>
	''' InputFileDefined and OutputFileDefined together gate the Process button.
	''' </summary>
	Private InputFileDefined As Boolean
	Private OutputFileDefined As Boolean
#End Region
#End Region
#Region " Tool Bar code "

#End Region

#Region " Menu Strip Events "
	Private Sub mOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mOpen.Click
		' Moves are costed from the unit factors the batch processor was built with.
		If UserDialogFile() Then
			BatchProcess = New clsBatchMoves(EtableData)
			' Defaults are applied again because the processor is a new object.
			BatchProcess.UpdateDefaultValues(FileControlName)
		End If
	End Sub 'mOpen_Click

	Private Sub mExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mExit.Click

		Me.Close()
	End Sub

	Private Sub mnuDataDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataDef.Click

		Dim frmDefaultOptions As New frmBatchOptions(Me)
		' The form stays disabled while the options dialog is open and is re-enabled only after
		' the settings have been reapplied.
		Me.Enabled = False
		frmDefaultOptions.ShowDialog()

		' Settings are reloaded after the modal options dialog returns, and the processor defaults
		' and the error limit below are refreshed from them.
		FileSettings = New clsAppSettings(FileControlName)

		BatchProcess.UpdateDefaultValues(FileControlName)

		MaxErrorAllowed = FileSettings.GetSettingInt(FileControlName, "Batch Process Control File Errors Allowed", 0)
		Me.Enabled = True

	End Sub


#End Region
#Region " Input and Output button click events "

	Private Sub btnInputFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputFile.Click

		Dim ProcessFile As String
		Dim DirectoryName As String
		Dim ret As Boolean
		Me.Enabled = False
		Dim fileDialog As New OpenFileDialog
		fileDialog.Title = "Choose Batch Control File"
		fileDialog.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
		fileDialog.InitialDirectory = FileSettings.GetSettingStr("MoveCost", "Batch Input Directory", "C:\")

		If fileDialog.ShowDialog() = DialogResult.OK Then
			Me.Enabled = True

			ProcessFile = fileDialog.FileName

			lblInput.Text = ProcessFile
			fileDialog.Dispose()
			DirectoryName = GetPathName(ProcessFile)
			FileSettings.SaveSettingStr("MoveCost", "Batch Input Directory", DirectoryName)

			' A rejected file clears the label and leaves the input button enabled so another file
			' can be chosen; ProcessRec still holds whatever lines were accepted before the
			' rejection.
			ret = ProcessInputFile(ProcessFile)

			If ret = False Then
				BtnQuit.Select()
				lblInput.Text = ""
				ProcessFile = ""
				Exit Sub
			End If

			' Disabling the button once a file is accepted keeps the control file from being
			' swapped afterwards.
			InputFileDefined = True
			btnInputFile.Enabled = False

			If InputFileDefined And OutputFileDefined Then
				btnProcess.Enabled = True
				btnProcess.Select()
			End If

			' This runs after any Process selection above, so focus ends on the output button even
			' when both files are set.
			btnOutputFile.Select()

		Else
			Me.Enabled = True
			Me.btnInputFile.Select()
		End If


		' Reached on acceptance or on cancel, because a rejected file exits earlier; after this
		' the unit cost file can no longer be replaced from the menu.
		mOpen.Enabled = False

	End Sub

	Private Sub btnOutputFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputFile.Click

		Dim DirectoryName As String
		Me.Enabled = False
		Dim fileDialog As New SaveFileDialog
		fileDialog.Title = "Choose Output Results File"
		fileDialog.Filter = "CSV files (*.csv)|*.csv|All files (*.*)|*.*"
		fileDialog.InitialDirectory = FileSettings.GetSettingStr("MoveCost", "Batch Output Directory", "C:\")
		If fileDialog.ShowDialog() = DialogResult.OK Then

			Me.Enabled = True
			BatchOutputFile = fileDialog.FileName
			fileDialog.Dispose()
			lblOutput.Text = BatchOutputFile
			DirectoryName = GetPathName(BatchOutputFile)
			FileSettings.SaveSettingStr("MoveCost", "Batch Output Directory", DirectoryName)

			Try

				' The writer opens the chosen path at once, creating or overwriting it; on failure
				' OutputFileDefined stays False and the output button stays enabled for another
				' try.
				SWr = New System.IO.StreamWriter(BatchOutputFile)
				OutputFileDefined = True

			Catch

				MessageBox.Show("There is a problem processing " & BatchOutputFile, "Output File Processing Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
				Exit Sub

			End Try

			btnOutputFile.Enabled = False

		Else
			Me.Enabled = True
			btnOutputFile.Select()

		End If

		If InputFileDefined And OutputFileDefined Then
			btnProcess.Enabled = True
			btnProcess.Select()
		End If
	End Sub
#End Region
#Region " Process button click event "

	Private Sub btnProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcess.Click
		If ProcessRailMoves() Then
			BtnQuit.Text = "Done"
			BtnQuit.Select()
		End If
	End Sub
#End Region
#Region " To return to frmOpening "

	Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click

		' The form is hidden while frmOpening runs modally and closes only once that screen
		' returns.
		Me.Hide()

		Dim screen As New frmOpening
		screen.WindowState = Me.WindowState
		screen.ShowDialog()

		Me.Close()

	End Sub
#End Region
#Region " Universal Subroutine "
	''' <summary>
	''' Returns the path up to and including its last backslash, e.g. "C:\data\run.txt" gives
	''' "C:\data\"; a name with no backslash gives an empty string, since LastIndexOf returns -1.
	''' </summary>
	Private Function GetPathName(ByVal FileNameandPath As String) As String

		Dim index As Integer
		Dim DirectoryName As String

		index = FileNameandPath.LastIndexOf("\")
		DirectoryName = FileNameandPath.Substring(0, index + 1)

		Return DirectoryName
	End Function

	Private Function ProcessInputFile(ByVal BatchFileName As String) As Boolean
		Dim SRead As StreamReader

		Dim CheckLine As String
		Dim LogicChk As Boolean
		Dim LineCount As Long
		Dim ObsoleteString As String
		Dim ErrorProcessMsg As String

		' Each file is checked and stored on its own, so nothing is kept from an earlier file.
		ProcessRec.Clear()
		ErrorCount = 0
		Try

			SRead = New StreamReader(BatchFileName)
			'Input record to check

		Catch

			ErrorProcessMsg = "Cannot open: " & BatchFileName
			MessageBox.Show(ErrorProcessMsg, "Error Processing Input File", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Return False

		End Try


		' Peek returns -1 only at the end of the stream, so every line is read, blank ones
		' included.
		Do While Not SRead.Peek = -1

			CheckLine = SRead.ReadLine.ToUpper
			LineCount = LineCount + 1

			' Lines are uppercased before checking, so ProcessRec and later ProcessMove see only
			' uppercase text.
			LogicChk = BatchProcess.isProcessingVariable(CheckLine)

			If LogicChk Then
				ProcessRec.Add(CheckLine)
			Else
				ObsoleteString = ""
				ObsoleteString = BatchProcess.checkForObsoleteOrAllowedCommands(CheckLine)
				' "True" marks a line that is allowed but is not a move; it is skipped without
				' being stored or counted. Any other result is counted as an error and shown as
				' the error text.
				If ObsoleteString <> "True" Then
					' ErrorCount counts the bad lines of this file.
					ErrorCount = ErrorCount + 1
					' The limit is strict: with MaxErrorAllowed 0 the first bad line rejects the
					' file, and with 2 the third one does. Bad lines under the limit are dropped
					' without notice.
					If ErrorCount > MaxErrorAllowed Then
						MessageBox.Show("Output Processing Errors: " & ErrorCount.ToString & " Exceeded the Maximum Allowable Errors " _
						& MaxErrorAllowed.ToString & " " & ObsoleteString & " Line Number:" & LineCount.ToString, "Error Processing Input File", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
						SRead.Close()
						Return False
					End If
				End If
			End If
		Loop

		SRead.Close()

		Return True

	End Function
#End Region
#Region " Initial Program Set up Logic "

	''' <summary>
	''' Settings come first because the data file lookup reads them, then the unit cost data, then
	''' the processor, which is built from EtableData.
	''' </summary>
	Private Sub InitializeProgram()
		' To set up selections and such logic
		Dim DataFileLoaded As Boolean = False

		FileSettings = New clsAppSettings(FileControlName)

		DataFileLoaded = GetInitialDataFile()

		If Not DataFileLoaded Then
			' DataFileLoaded is still False here, so this branch is taken only when the dialog
			' also fails, and the form closes; when the dialog succeeds, set-up continues.
			If DataFileLoaded = UserDialogFile() Then
				If Not DataFileLoaded Then
					Me.Close()
					Exit Sub
				End If
			End If
		End If

		InputFileDefined = False
		OutputFileDefined = False

		BatchProcess = New clsBatchMoves(EtableData)

		URCSComm = BatchProcess.GetCommodity()

		BatchProcess.UpdateDefaultValues(FileControlName)
		MaxErrorAllowed = FileSettings.GetSettingInt(FileControlName, "Batch Process Control File Errors Allowed", 0)

	End Sub
#End Region
#Region " Initital Data File Open Logic "
	Private Function GetInitialDataFile() As Boolean

		' Open the file
		Dim InputDirectory As String, inputfile As String
		Try
			' The saved file name and directory are stored separately; an empty saved name skips
			' loading and returns False.
			inputfile = FileSettings.GetSettingStr(FileControlName, "Input File", "")

		Catch ex As Exception

			MessageBox.Show(ex.Message)
			inputfile = ""

		End Try

		If inputfile.Length > 0 Then
			Try

				InputDirectory = FileSettings.GetSettingStr(FileControlName, "Input Directory", "")

				' The saved directory ends in a backslash from GetPathName, so plain concatenation
				' gives the full path.
				RailProcessingFile = InputDirectory & inputfile

				If OpenEtableFileLogic() Then
					Return True
				End If

			Catch ex As Exception

				MessageBox.Show(ex.Message & ex.StackTrace)

			End Try
		End If
		Return False
	End Function

	Private Function OpenEtableFileLogic() As Boolean

		Try
			' If the constructor throws, EtableData keeps its previous value and False is
			' returned.
			EtableData = New UnitFactors(RailProcessingFile)

			Dim railabbrev As StringCollection = EtableData.GetRailroadAbbrev()

			' Resets the wait cursor that UserDialogFile sets before loading.
			Me.Cursor = Cursors.Default
			Me.Text = "Railroad Costing Batch Program   -    Using Input File: " & FileSettings.GetSettingStr(FileControlName, "Input File", "")

		Catch ex As Exception

			Me.Cursor = Cursors.Default
			MessageBox.Show(ex.Message, "Unit Cost File Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Return False

		End Try

		Return True

	End Function

#End Region
#Region "Obtaining a new Input File"

	Private Function UserDialogFile() As Boolean

		Dim fileDialog As New OpenFileDialog
		Dim DirectoryName As String
		Dim FileNameOnly As String

		Me.Enabled = False
		DirectoryName = "C:\"
		fileDialog.Title = "Choose URCS Unit Cost Data"
		fileDialog.Filter = "URCS Files|*.XML|All Files|*.*"

		fileDialog.InitialDirectory = FileSettings.GetSettingStr("MoveCost", "Input Directory", DirectoryName)
		Me.Enabled = True
		Dim NameStart, PathLength As Integer

		If fileDialog.ShowDialog() = DialogResult.OK Then

			Me.Cursor = Cursors.WaitCursor
			Me.Refresh()
			RailProcessingFile = fileDialog.FileName
			fileDialog.Dispose()
			DirectoryName = GetPathName(RailProcessingFile)
			' Directory and name are saved before the file is loaded, so a file that fails to load
			' is still the one start-up tries next time.
			FileSettings.SaveSettingStr(FileControlName, "Input Directory", DirectoryName)

			' For "C:\data\costs.xml" the last backslash is at 7, so NameStart is 8, the length is
			' 17, and the 9 characters taken are "costs.xml".
			NameStart = RailProcessingFile.LastIndexOf("\") + 1
			PathLength = RailProcessingFile.Length
			FileNameOnly = RailProcessingFile.Substring(NameStart, PathLength - NameStart)

			FileSettings.SaveSettingStr(FileControlName, "Input File", FileNameOnly)

			If OpenEtableFileLogic() Then

				Return True

			Else

				Return False

			End If

		Else

			' On cancel the Quit button is enabled so the user can still leave the form.
			BtnQuit.Enabled = True
			Return False

		End If

	End Function

#End Region

#Region " Process individual rail cost movements "

	Private Function ProcessRailMoves() As Boolean


		Dim sProcessString As String
		Dim isize As Integer
		Dim NumberMoves As Integer
		Dim ValueofMaxTonsPerCar As Integer
		Dim iprocess As Integer

		isize = ProcessRec.Count

		iprocess = 0
		NumberMoves = 0

		' Falls back to 200 when no maximum is saved.
		ValueofMaxTonsPerCar = FileSettings.GetSettingInt(FileControlName, "Maximum Tons Per Car", 200)

		For Each sItem As String In ProcessRec

			iprocess += 1

			' SWr is passed in as well as receiving the returned line, so output may also be
			' written inside ProcessMove; an empty result adds no line.
			sProcessString = BatchProcess.ProcessMove(sItem, SWr, ValueofMaxTonsPerCar)

			If sProcessString.Length > 0 Then

				SWr.WriteLine(sProcessString)

			End If

			' Progress is the share of lines done, e.g. 3 of 8 gives 37.5, which CInt rounds to
			' 38; an empty ProcessRec never enters the loop, so no division by zero occurs.
			pbContProg.Value = CInt(CSng(iprocess) / CSng(isize) * 100)

		Next

		SWr.Flush()
		SWr.Close()

		' The writer is closed at this point, so the Process button is disabled and a form runs
		' the batch only once.
		btnProcess.Enabled = False

		Return True

	End Function
#End Region

	''' <summary>
	''' An output file chosen but not written to is closed with the form.
	''' </summary>
	Private Sub frmBatchControl_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
		If SWr IsNot Nothing Then SWr.Close()
	End Sub

	Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click

		My.Forms.frmAbout.Show()

	End Sub
End Class
