''' <summary>
''' Builds report text one line at a time by placing values at column positions, and records which
''' lines start a new page.
''' </summary>
Public Class PrintSetup

    Const MAXLINES As Integer = 1000

    ''' <summary>
    ''' The array has MAXLINES + 1 entries, so the Report's flags outnumber its lines.
    ''' </summary>
    Dim PageControl(MAXLINES) As Boolean
    Dim Rpt As New ArrayList
    Dim NumLines As Integer = 0
    Dim CurLoc As Integer
    Dim CurLine As New System.Text.StringBuilder(150)
    Public Sub New()
        Dim idx As Integer
        For idx = 0 To MAXLINES - 1
            PageControl(idx) = False
        Next
    End Sub

    Public Sub FMT(ByVal Value As String, ByVal StartLocation As Integer)
        Format(Value, StartLocation, 0, False)
    End Sub

    Public Sub FMT(ByVal Value As String, ByVal StartLocation As Integer, ByVal Length As Integer)
        Format(Value, StartLocation, Length, False)
    End Sub

    Public Sub FMT(ByVal Value As String, ByVal StartLocation As Integer, ByVal Length As Integer, ByVal PadRight As Boolean)
        Format(Value, StartLocation, Length, PadRight)
    End Sub

    Private Sub Format(ByVal Value As String, ByVal StLoc As Integer, ByVal Len As Integer, ByVal PadRight As Boolean)
        'general format routine
        'in VB, the string is copied in to a mutable StringBuilder class
        Dim idx As Integer
        Dim sz As Integer
        ' Nothing or an empty value changes nothing, not even filler spaces.
        If Value Is Nothing Then Exit Sub
        If Value.Length > 0 Then
            ' Columns are 0-based. With CurLoc 5 and StLoc 10, five spaces are added and the value
            ' starts at column 10. A start inside existing text moves to the line's end, so
            ' nothing is overwritten.
            If StLoc < Me.CurLoc Then StLoc = CurLoc 'don't backup if existing text is in that region
            If CurLoc < StLoc Then
                sz = StLoc - CurLoc - 1
                For idx = 0 To sz
                    CurLine.Append(" ")  'fill in the empty space between with fillers
                Next
            End If
            If Len = 0 Then
                'send the whole value to the string as is
                CurLine.Append(Value)
            Else
                ' PadRight True right-justifies via PadLeft. Neither call truncates, so a value
                ' longer than Len pushes later columns right.
                If PadRight Then CurLine.Append(Value.PadLeft(Len)) Else CurLine.Append(Value.PadRight(Len))
            End If
            CurLoc = CurLine.Length   'increment the current Location
        End If
    End Sub

    Public Sub NewLine()
        'assume a default max size
        NewLine(150)
    End Sub
    Public Sub NewLine(ByVal CharactersInLine As Integer)
        'send current line to the report and start a new line
        If CurLoc > 0 Then Rpt.Add(CurLine.ToString) Else Rpt.Add("  ")
        NumLines += 1
        CurLoc = 0 'reset this to the line beginning
        ' 0 is treated as 150; this sets only the initial capacity, not a line limit.
        If CharactersInLine = 0 Then CharactersInLine = 150
        CurLine = New System.Text.StringBuilder(CharactersInLine)
    End Sub

    Public Sub NewPage()
        ' Flags the index of the next line to be added; past MAXLINES the call does nothing.
        If NumLines < MAXLINES Then PageControl(NumLines) = True  'set this value to true
    End Sub

    Public ReadOnly Property OutputText() As String()
        Get
            ' Each read adds the current line as a new line, so reading twice adds an extra line.
            NewLine()
            Return CType(Rpt.ToArray(GetType(System.String)), String())
        End Get
    End Property

    Public ReadOnly Property OutputReport() As Report
        Get
            Dim Lines() As String
            ' Unlike OutputText this does not add the current line, so an unfinished line is left
            ' out.
            Lines = CType(Rpt.ToArray(GetType(System.String)), String())
            ' The Report shares this PageControl array, so later NewPage calls also change it.
            Dim Output As New Report(Lines, PageControl)
            Return Output
        End Get
    End Property
End Class

''' <summary>
''' Pairs the report lines with their page-break flags.
''' </summary>
Public Structure Report
    Private _Pagecontrol() As Boolean
    Private _Outputtext() As String

    Sub New(ByRef Text() As String, ByRef PageController() As Boolean)
        _Outputtext = Text
        _Pagecontrol = PageController
    End Sub

    Public ReadOnly Property Text() As String()
        Get
            Return _Outputtext
        End Get
    End Property
    Public ReadOnly Property PageControl() As Boolean()
        Get
            Return _Pagecontrol
        End Get
    End Property
End Structure
