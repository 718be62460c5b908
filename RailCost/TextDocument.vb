''*******************************************************************************************************************************
' TextDocument.vb
Public Class TextDocument
    'Inherit from Printdcoument Class
    Inherits System.Drawing.Printing.PrintDocument

    'Font to print in
    Dim PrintFont As Font
    'Array to hold the Text
    Private _Text() As String
    ''' <summary>
    ''' Parallel to Text: a True entry ends the page once the line at that index has been printed.
    ''' </summary>
    Private _PageControl() As Boolean

    'PageNumber to keep track of which page is getting printed
    Private _PageNumber As Integer

    'DependentPrintPosition to keep track of the no of lines printed
    Private _Offset As Integer

    Private _StartPage As Integer 'what is the first page to print
    Private _EndPage As Integer 'what is the last page to print
    Private _fhead As Font 'font for the head

    'Constructor sets the Text to be printed
    Sub New(ByRef PrintOutput As Report, ByVal FontSize As Integer)
        ' Both arrays are references shared with the Report, so later changes to it show here.
        Me.Text = PrintOutput.Text
        _PageControl = PrintOutput.PageControl
        'Set the Font
        PrintFont = New Font("Courier New", FontSize, FontStyle.Regular, GraphicsUnit.Point, 0)
        _fhead = New Font("Courier New", FontSize, FontStyle.Bold, GraphicsUnit.Pixel)

    End Sub

    Public Property Text() As String()
        Get
            Return _Text
        End Get
        Set(ByVal Value As String())
            _Text = Value
        End Set
    End Property

    Public Property PageNumber() As Integer
        Get
            Return _PageNumber
        End Get
        Set(ByVal Value As Integer)
            _PageNumber = Value
        End Set
    End Property

    Public Property Offset() As Integer
        Get
            Return _Offset
        End Get
        Set(ByVal Value As Integer)
            _Offset = Value
        End Set
    End Property
    Public Property StartPage() As Integer
        Get
            Return _StartPage
        End Get
        Set(ByVal Value As Integer)
            ' Stored zero-based, and the getter returns the stored value: setting 3 reads back 2.
            _StartPage = (Value - 1)
        End Set
    End Property
    Public Property EndPage() As Integer
        Get
            Return _EndPage
        End Get
        Set(ByVal Value As Integer)
            _EndPage = (Value - 1)
        End Set
    End Property
    ''' <summary>
    ''' True where the line at Index ends its page. Lines past the flags' end have no flag.
    ''' </summary>
    Private Function PageEndsAt(ByVal Index As Integer) As Boolean
        Return Index <= _PageControl.GetUpperBound(0) AndAlso _PageControl(Index)
    End Function
#Region " handling _Beginprint Event "

    ''****************************************************************************************************************************************
    'This is the handler for _Beginprint Event
    Public Sub _BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles MyBase.BeginPrint
        'start at the correct page

        'Cast the sender object back to TextDocument type
        Dim srcDocument As TextDocument = CType(sender, TextDocument)
        ' Every run starts from the first line and page, whatever an earlier run left.
        srcDocument.Offset = 0
        _PageNumber = 0

        ' For a page range, the run starts by moving Offset past the earlier pages, counting page
        ' breaks until _PageNumber reaches _StartPage.
        Select Case srcDocument.PrinterSettings.PrintRange
            Case Printing.PrintRange.AllPages
                _PageNumber = 0
            Case Printing.PrintRange.SomePages
                ' A StartPage of 3 is stored as 2, so two pages of lines are skipped.
                Do Until _PageNumber >= _StartPage
                    'Get to correct page
                    Do
                        srcDocument.Offset += 1
                    Loop Until PageEndsAt(srcDocument.Offset - 1) Or srcDocument.Offset > srcDocument.Text.GetUpperBound(0)
                    _PageNumber += 1  'increment page count by 1, you hit a page break (or end)
                Loop


        End Select

    End Sub


#End Region

#Region " Handling _PrintPage Event "
    '*******************************************************************************************************************************************
    'Now create the handler for the _PrintPage Event
    Public Sub _PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        'Cast the sender object back to TextDocument type
        Dim srcDocument As TextDocument = CType(sender, TextDocument)

        'Print the contents line by line.Set all the margins
        Dim leftMargin As Single = e.MarginBounds.Left + 40
        ' The 40 is added inside the margin bounds, in the Graphics page units.
        Dim topMargin As Single = e.MarginBounds.Top + 40
        'Find the Height of the font
        Dim lineHeight As Single = PrintFont.GetHeight(e.Graphics)
        'set new header font
        Dim fhead As New Font("Courier New", 14, FontStyle.Bold, GraphicsUnit.Pixel)
        'place page indicator (number) in header
        Dim pnt As New Point((e.PageBounds.X + (e.PageBounds.Width / 2)), e.PageBounds.Y)

        ' Shown 1-based, centred at the top of the page bounds rather than inside the margins.
        e.Graphics.DrawString((1 + _PageNumber).ToString, fhead, Brushes.Black, pnt)
        fhead.Dispose()

        ' At least one line is taken per page. The loop ends when the next line would not fit, at
        ' a page-break flag or at the end of Text.
        Do
            'determien how many pages to print based on the page counter
            If Not srcDocument.PrinterSettings.PrintRange = Printing.PrintRange.AllPages Then
                ' Lines outside the range still advance Offset but are not drawn.
                If srcDocument.PageNumber <= _EndPage And srcDocument.PageNumber >= srcDocument.StartPage Then
                    'Print one line of the Text to be printed. Every line is printed at newly incremented Y position
                    e.Graphics.DrawString(srcDocument.Text(srcDocument.Offset), PrintFont, Brushes.Black, leftMargin, topMargin)
                    topMargin += lineHeight
                End If
            Else  'print all pages form start
                e.Graphics.DrawString(srcDocument.Text(srcDocument.Offset), PrintFont, Brushes.Black, leftMargin, topMargin)
                topMargin += lineHeight
            End If
            'Add one line to the DependentPrintPosition
            srcDocument.Offset += 1
        Loop Until topMargin + lineHeight > e.MarginBounds.Bottom Or PageEndsAt(srcDocument.Offset - 1) Or srcDocument.Offset > srcDocument.Text.GetUpperBound(0)


        'if the TextDocument.Printposition is < Lines to be printed then print another page
        If srcDocument.Offset <= srcDocument.Text.GetUpperBound(0) Then
            ' HasMorePages stays False unless set here, which ends the job.
            If srcDocument.PrinterSettings.PrintRange = Printing.PrintRange.AllPages Then
                e.HasMorePages = True 'send to printer
                srcDocument.PageNumber += 1
            Else
                ' Stops once the page number reaches the zero-based _EndPage.
                If _EndPage > _PageNumber Then
                    e.HasMorePages = True  'send to printer
                    srcDocument.PageNumber += 1
                Else
                    e.HasMorePages = False


                End If
            End If
        Else
            ' Resets so the next run starts from the first line.
            srcDocument.Offset = 0 'set to 0 after the last print occurs
        End If

    End Sub
#End Region
End Class
'********************************************************************
