Option Strict On
''' <summary>
''' Holds one shipment's move: per-segment lists plus car, tonnage and movement settings, with the
''' limits used to validate them.
''' </summary>
Public Class clsMoveDef
    Public URCS As New ArrayList 'URCS commodity code
    Public Carrier As New ArrayList 'Carrier Sector Code
    Public ShipType As New ArrayList 'Shipment type code
    Public Distance As New ArrayList 'Distance in miles
    Public FtCar As Integer 'Freight car
    Public NumCars As Integer 'Number of cars
    Public Ownership As Integer 'ownership of said cars
    Public CommIdx As Integer 'commodity Index selector
    Public Weight As Double 'weight in tons
    Public MoveIdx As Integer 'movement type
    Public Rate As Double 'rate
    Private SegmentCount As Integer = 0
    Private InterTerminal As Boolean = False
    Private UntFtCarRange As Integer 'low number of freight cars for a unit train
    Private FtMaxTons As Integer 'weight of a ft car can only be so high
    Private MaxMiles As Integer 'how far can a car go in a single move
    Private MakeWhole As Boolean  'are surcharges to be included
    Private ErrMsg As String 'error message could be one of many

    Public Sub DefSegment(ByVal RR As String, ByVal Shipment As Integer, ByVal Dist As Double)
        'defines the segment portion of a move IF all data is present
        Dim sType As Integer
        ' The segment lists fill independently: an empty RR adds no carrier, and ShipType is added
        ' even when the distance is rejected, so the three counts can differ.
        If RR.Length > 0 Then Carrier.Add(RR) 'only add in the railroad code
        ' SegmentCount rises only when a distance is accepted, so after a rejected distance the
        ' next call is still treated as the first segment.
        If SegmentCount = 0 Then
            'first segment
            If Shipment > 1 Then
                InterTerminal = True 'only applies if first terminal is port drayage
                ' Shipment 2 gives type 6, 3 gives 7.
                sType = Shipment + 4
            Else
                ' Shipment 0 gives type 1, 1 gives type 2.
                sType = Shipment + 1 'intermodal
            End If
        Else
            ' InterTerminal is set only on a first segment and never cleared, so it holds for
            ' every later segment on this object.
            If InterTerminal Then
                sType = 7 'port to port segment
            Else
                If Shipment = 0 Then sType = 3 Else sType = 4 'a to ramp or ramp to ramp
            End If
        End If
        ShipType.Add(sType)
        'add distance to this segment
        If Dist > 0 And Dist <= MaxMiles Then 'only add if the length is reasonable
            Distance.Add(Dist)
            SegmentCount += 1
        End If
    End Sub

    Public Function ValidateFtCars() As Boolean
        'did we assign freight cars and that it meets criteria
        'must be >0 and a unit train must have at least the minimum number of cars
        If NumCars < 1 Or (MoveIdx = 3 And NumCars < UntFtCarRange) Then
            If NumCars < 1 Then ErrMsg = "Enter a valid number of freight cars for this shipment"
            If MoveIdx = 3 And NumCars < UntFtCarRange Then ErrMsg = "The number of freight cars for a unit train must be greater than " & UntFtCarRange.ToString
            Return False
        Else
            ErrMsg = ""
            Return True
        End If
    End Function

    Public Function ValidateTons() As Boolean
        'do we assign cars to a shipment with reasonable tonnage
        'is it less than maximum or > 1
        If Weight < 1 Or Weight > FtMaxTons Then
            If Weight < 1 Then
                ErrMsg = "The number of tons must be greater than 1 and less than " & FtMaxTons.ToString
            Else
                ErrMsg = "The number of tons per car cannot exceed " & FtMaxTons.ToString
            End If
            Return False
        Else
            ErrMsg = ""
            Return True
        End If
    End Function

    Public Property UnitTrainFreightCarRangeLow() As Integer
        Get
            Return UntFtCarRange
        End Get
        Set(ByVal val As Integer)
            ' Zero or negative values are ignored and the previous limit is kept.
            If val > 0 Then UntFtCarRange = val
        End Set
    End Property

    Public Property MaximumTonsPerCar() As Integer
        Get
            Return FtMaxTons
        End Get
        Set(ByVal val As Integer)
            If val > 0 Then FtMaxTons = val
        End Set
    End Property

    Public Property MaximumNumberOfMiles() As Integer
        Get
            Return MaxMiles
        End Get
        Set(ByVal val As Integer)
            If val > 0 Then MaxMiles = val
        End Set
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return ErrMsg
        End Get
    End Property

    ''' <summary>
    ''' Accepts digits and any number of dots, so "." and "1.2.3" return True; signs, spaces and
    ''' commas return False.
    ''' </summary>
    Public Function isNumber(ByVal TestText As String) As Boolean
        'returns true/false if a sequence contains numbers
        Dim isN As Boolean = True 'assume its a number
        If TestText.Length = 0 Then Return False
        For Each ch As Char In TestText
            If (ch < "0" Or ch > "9") Then
                isN = False
                If ch = "." Then isN = True
                If isN = False Then Return isN
            End If
        Next
        Return isN
    End Function

    Public ReadOnly Property Segments() As Integer
        Get
            Return SegmentCount   'how many valid segments are present
        End Get
    End Property

    ''' <summary>
    ''' Index is 1-based and the result is a fraction, not a percent: segments of 100 and 300 miles
    ''' give 0.75 for index 2. Out of range or zero total gives 0.
    ''' </summary>
    Default Public ReadOnly Property PercentSegmentMiles(ByVal Index As Integer) As Double
        Get
            Dim TotalMiles As Double  'determines the percent of a shipment's miles each segment performs
            Dim i As Integer
            If Index > 0 And Index < (SegmentCount + 1) Then
                If Distance.Count > 0 And Distance.Count <= SegmentCount Then
                    For i = 1 To SegmentCount
                        TotalMiles += CDbl(Distance(i - 1))
                    Next
                    If TotalMiles > 0 Then Return CDbl(Distance(Index - 1)) / TotalMiles
                End If
            End If
            Return 0
        End Get
    End Property

    Public Property JurisdictionalCharges() As Boolean
        Get
            Return MakeWhole
        End Get
        Set(ByVal value As Boolean)
            MakeWhole = value
        End Set
    End Property

End Class
