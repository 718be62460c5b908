' Loads a fixed-width control file, Worktable.CON, from the application's startup folder into
' parallel arrays and exposes them through 1-based read-only properties. The constructor reads the
' file once: the first 572 rows after the header fill the detail arrays through
' Populate_DetailData, and every later row fills the summary arrays through Populate_SumData. Each
' detail row's values share one slot across the six detail arrays, and each summary row's values
' share one slot across the four summary arrays. Slots the file does not reach keep their default
' values.
Imports FileCon
Public Class clsPrtControl

    ''' <summary>
    ''' Row count that separates detail rows from summary rows, and the size of the detail lookups.
    ''' </summary>
    Private Const mNUMConLINES As Integer = 572
    Private Const mNUMSumLINES As Integer = 95
    Dim FileControlName As String = "MoveCost"

    'file values
    Private mFValsIndex(mNUMConLINES) As Integer
    Private misTotalLine(mNUMConLINES) As Boolean
    Private mFormatSize(mNUMConLINES) As Integer
    Private mValueCalculated(mNUMConLINES) As Boolean
    Private mReportLineNum(mNUMConLINES) As String
    Private mLineTitle(mNUMConLINES) As String

    'summary file
    Private mSumIndex(mNUMSumLINES) As Integer
    Private mSumTitle(mNUMSumLINES) As String
    Private mSumLineNum(mNUMSumLINES) As String
    Private mSumFValsIndex(mNUMSumLINES) As Integer

    ''' <summary>
    ''' Any exception, whether from a missing file or a malformed row, ends the read at that point,
    ''' so rows stored before it remain available.
    ''' </summary>
    Public Sub New()
        'get data from control file if available
        Dim filename As String = Application.StartupPath & "\"
        Dim conName As String = filename & "Worktable.CON"
        Dim i, lastData, lastSum As Integer
        Dim codeLine As String
        Dim conSR As System.IO.StreamReader = Nothing
        Dim FVLocation, isTotal, Fmt, Flag, StoreLoc, LineLen As Integer
        Dim RepLineNum As String
        Dim ReportText As String
        Try
            conSR = New System.IO.StreamReader(conName)
            ' The first line is read and discarded as a header, so detail row 1 is the file's
            ' second line.
            codeLine = conSR.ReadLine
            Do While Not conSR.Peek = -1
                codeLine = conSR.ReadLine  'get a line, must be read by column since file rows have different data
                i += 1
                LineLen = codeLine.Length  'find the size for sums/totals
                ' i starts at 0 and is incremented before this test, so rows 1 to 572 are detail
                ' rows and row 573 onward are summary rows.
                If i > 0 And i <= mNUMConLINES Then
                    'read in detail file
                    lastData += 1
                    ' Detail columns: 0-2 array location, 3-4 total flag, 5-6 format size, 7-8
                    ' calculated flag. For example, "012010201" gives location 12, total 1, format
                    ' 2, flag 1.
                    FVLocation = CInt(codeLine.Substring(0, 3))
                    isTotal = CInt(codeLine.Substring(3, 2))
                    Fmt = CInt(codeLine.Substring(5, 2))
                    Flag = CInt(codeLine.Substring(7, 2))
                    ' Columns 10-13 hold the report line number and column 15 to the end holds the
                    ' title; shorter rows leave these empty.
                    If LineLen > 9 Then RepLineNum = codeLine.Substring(10, 4) Else RepLineNum = ""
                    If LineLen > 15 Then ReportText = codeLine.Substring(15, LineLen - 15) Else ReportText = ""
                    Populate_DetailData(FVLocation, isTotal, Fmt, Flag, RepLineNum, ReportText, lastData)

                Else
                    ' lastSum counts summary rows from 1 and becomes the slot they are stored in.
                    lastSum += 1
                    FVLocation = CInt(codeLine.Substring(0, 2))
                    ReportText = codeLine.Substring(3, 40)
                    RepLineNum = codeLine.Substring(43, 4)
                    ' The trailing number from column 47 is passed as Populate_SumData's last
                    ' argument and stored in mSumFValsIndex, while lastSum is passed as the slot.
                    StoreLoc = CInt(codeLine.Substring(47, LineLen - 47))
                    Populate_SumData(FVLocation, ReportText, RepLineNum, lastSum, StoreLoc)

                End If
            Loop

        Catch
            MessageBox.Show("Cannot open control file " & conName, "Control File Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If conSR IsNot Nothing Then conSR.Close()
        End Try
    End Sub

    'DETAIL Data Readonly Properties
    Default Public ReadOnly Property LineIndex(ByVal Index As Integer) As Integer
        Get
            ' Callers use 1-based indexes: index 1 reads slot 0, and any index outside 1 to 572
            ' returns 0 instead of throwing.
            If Index > 0 And Index <= mNUMConLINES Then Return mFValsIndex(Index - 1) Else Return 0
        End Get
    End Property
    Public ReadOnly Property isTotalLine(ByVal Index As Integer) As Boolean
        Get
            If Index > 0 And Index <= mNUMConLINES Then Return misTotalLine(Index - 1) Else Return False
        End Get
    End Property
    Public ReadOnly Property FormatSize(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mNUMConLINES Then Return mFormatSize(Index - 1) Else Return 0
        End Get
    End Property
    Public ReadOnly Property isCalculatedLine(ByVal Index As Integer) As Boolean
        Get
            If Index > 0 And Index <= mNUMConLINES Then Return mValueCalculated(Index - 1) Else Return False
        End Get
    End Property
    Public ReadOnly Property OutputLineNum(ByVal Index As Integer) As String
        Get
            If Index > 0 And Index <= mNUMConLINES Then Return mReportLineNum(Index - 1) Else Return ""
        End Get
    End Property

    Public ReadOnly Property ReportText(ByVal Index As Integer) As String
        Get
            If Index > 0 And Index <= mNUMConLINES Then Return mLineTitle(Index - 1) Else Return ""
        End Get
    End Property
    ''' <summary>
    ''' Returns the fixed capacity, not the number of rows actually read from the file.
    ''' </summary>
    Public ReadOnly Property NumberofDetailValues() As Integer
        Get
            Return mNUMConLINES
        End Get
    End Property

    'sum data ReadOnly Properties
    Public ReadOnly Property SumIndex(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mNUMSumLINES Then Return mSumIndex(Index - 1) Else Return 0
        End Get
    End Property
    Public ReadOnly Property SumTitle(ByVal Index As Integer) As String
        Get
            If Index > 0 And Index <= mNUMSumLINES Then Return mSumTitle(Index - 1) Else Return 0
        End Get
    End Property
    Public ReadOnly Property SumLineNumber(ByVal Index As Integer) As String
        Get
            If Index > 0 And Index <= mNUMSumLINES Then Return mSumLineNum(Index - 1) Else Return 0
        End Get
    End Property
    Public ReadOnly Property SumFValsIndex(ByVal Index As Integer) As Integer
        Get
            If Index > 0 And Index <= mNUMSumLINES Then Return mSumFValsIndex(Index - 1) Else Return 0
        End Get
    End Property
    Public ReadOnly Property NumberofSumValues() As Integer
        Get
            Return mNUMSumLINES
        End Get
    End Property

    ''' <summary>
    ''' StoreLoc is the 1-based row position; slots outside the first 572 are ignored, so extra rows
    ''' cannot overwrite anything.
    ''' </summary>
    Private Sub Populate_DetailData(ByVal FValLoc As Integer, ByVal isTot As Integer, ByVal FMT As Integer, ByVal Flag As Integer, ByVal LinNum As String, ByVal Title As String, ByVal StoreLoc As Integer)

        Dim L1 As Integer = StoreLoc - 1
        If L1 >= 0 And L1 < mNUMConLINES Then
            mFValsIndex(L1) = FValLoc
            misTotalLine(L1) = False
            ' Only the value 1 marks a line as a total; any other number, such as 2, leaves it
            ' False.
            If isTot = 1 Then misTotalLine(L1) = True

            mFormatSize(L1) = FMT

            mValueCalculated(L1) = False
            If Flag = 1 Then mValueCalculated(L1) = True

            mReportLineNum(L1) = LinNum
            mLineTitle(L1) = Title
        End If
    End Sub
    ''' <summary>
    ''' MemoryLoc goes to SumIndex and FVALSLoc to SumFValsIndex, which is the reverse of their
    ''' order in the caller's parsed fields.
    ''' </summary>
    Private Sub Populate_SumData(ByVal MemoryLoc As Integer, ByVal Title As String, ByVal LineNum As String, ByVal StoreLoc As Integer, ByVal FVALSLoc As Integer)

        'set up variables
        Dim L1 As Integer = StoreLoc - 1
        ' Summary rows beyond the 95th are silently dropped.
        If L1 >= 0 And L1 < mNUMSumLINES Then
            mSumIndex(L1) = MemoryLoc
            mSumTitle(L1) = Title
            mSumLineNum(L1) = LineNum
            mSumFValsIndex(L1) = FVALSLoc
        End If

    End Sub

End Class
