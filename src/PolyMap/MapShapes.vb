' Provides planar geometry on map coordinates: a two-point line segment, an axis-aligned rectangle
' whose Top is the larger Y, and a circle whose radius is in miles. The segment methods build on
' one another. IntersectsLineAt is the core intersection test: Intersects wraps it, and
' ShortestLine uses it before falling back to endpoint projections. ShortestLine in turn backs
' DistanceTo and DistanceToInMiles. Segments and circles report their bounds as MapRect values,
' and segments, rectangles and circles can all be turned into MapPoly polygons. Segments and
' rectangles share a comma-separated text form written with round-trip invariant formatting and
' read back with Val.
Namespace PolyMap

  ''' <summary>
  ''' Point1 and Point2 are public fields that stay Nothing under the parameterless constructor.
  ''' Only the X1..Y2 property setters create them on demand; the getters and nearly every method
  ''' assume both already exist.
  ''' </summary>
  Public Class MapLineSegment

#Region " Constructors "
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The source segment's Name is not carried over; the new segment takes Named instead, which
    ''' defaults to an empty string.
    ''' </summary>
    Public Sub New(ByVal LineSeg As MapLineSegment, Optional ByVal Named As String = "")
      Point1 = New MapPoint(LineSeg.Point1)
      Point2 = New MapPoint(LineSeg.Point2)
      Name = Named
    End Sub

    Public Sub New(ByVal MapPoint1 As MapPoint, ByVal MapPoint2 As MapPoint, Optional ByVal Named As String = "")
      Point1 = New MapPoint(MapPoint1)
      Point2 = New MapPoint(MapPoint2)
      Name = Named
    End Sub
    Public Sub New(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, Optional ByVal Named As String = "")
      Point1 = New MapPoint(X1, Y1)
      Point2 = New MapPoint(X2, Y2)
      Name = Named
    End Sub

    ''' <summary>
    ''' Each pixel point is turned into map coordinates by the MapPoint constructor that takes
    ''' MapCoordinates, so both endpoints share the same view transform.
    ''' </summary>
    Public Sub New(ByVal point1 As Drawing.Point, ByVal point2 As Drawing.Point, ByVal MapCoords As MapCoordinates, Optional ByVal Named As String = "")
      Me.Point1 = New MapPoint(point1, MapCoords)
      Me.Point2 = New MapPoint(point2, MapCoords)
      Name = Named
    End Sub
#End Region

    Public Name As String
    Public Point1 As MapPoint
    Public Point2 As MapPoint

    ''' <summary>
    ''' The setter creates Point1 when it is missing, so a segment made with New() can be filled one
    ''' coordinate at a time. The getter has no such guard and throws a NullReferenceException while
    ''' Point1 is Nothing.
    ''' </summary>
    Public Property X1() As Double
      Get
        Return Point1.X
      End Get
      Set(ByVal value As Double)
        If Point1 Is Nothing Then Point1 = New MapPoint
        Point1.X = value
      End Set
    End Property

    Public Property Y1() As Double
      Get
        Return Point1.Y
      End Get
      Set(ByVal value As Double)
        If Point1 Is Nothing Then Point1 = New MapPoint
        Point1.Y = value
      End Set
    End Property

    Public Property X2() As Double
      Get
        Return Point2.X
      End Get
      Set(ByVal value As Double)
        If Point2 Is Nothing Then Point2 = New MapPoint
        Point2.X = value
      End Set
    End Property

    Public Property Y2() As Double
      Get
        Return Point2.Y
      End Get
      Set(ByVal value As Double)
        If Point2 Is Nothing Then Point2 = New MapPoint
        Point2.Y = value
      End Set
    End Property

    Public Function Length() As Double
      Return Point1.DistanceTo(Point2)
    End Function

    Public Function LengthInMiles() As Double
      Return Point1.DistanceToInMiles(Point2)
    End Function

    ''' <summary>
    ''' Ignores Me and compares the two arguments. Endpoint order does not matter, so (A,B) equals
    ''' (B,A). Because And and Or do not short-circuit, all four point comparisons always run.
    ''' </summary>
    Public Function Equals(ByVal LineSegment1 As MapLineSegment, ByVal LineSegment2 As MapLineSegment) As Boolean
      Return (LineSegment1.Point1.Equals(LineSegment2.Point1) And LineSegment1.Point2.Equals(LineSegment2.Point2)) Or (LineSegment1.Point1.Equals(LineSegment2.Point2) And LineSegment1.Point2.Equals(LineSegment2.Point1))
    End Function

    ''' <summary>
    ''' Same order-independent test as the two-argument Equals, but with Me as the first segment.
    ''' </summary>
    Public Function Equal(ByVal LineSegment As MapLineSegment) As Boolean
      Return ((Me.Point1.Equals(LineSegment.Point1) And Me.Point2.Equals(LineSegment.Point2)) Or (Me.Point1.Equals(LineSegment.Point2) And Me.Point2.Equals(LineSegment.Point1)))
    End Function

    ''' <summary>
    ''' Writes into the existing MapPoint objects through MapPoint.Copy instead of replacing them,
    ''' so both points must already be set. Objects that other code holds as Point1 or Point2
    ''' therefore see the new values.
    ''' </summary>
    Public Sub Copy(ByVal LineSegment As MapLineSegment)
      Me.Point1.Copy(LineSegment.Point1)
      Me.Point2.Copy(LineSegment.Point2)
    End Sub
    Public Sub Copy(ByVal Point1 As MapPoint, ByVal Point2 As MapPoint)
      Me.Point1.Copy(Point1)
      Me.Point2.Copy(Point2)
    End Sub
    Public Sub Copy(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double)
      Me.Point1.X = X1
      Me.Point1.Y = Y1
      Me.Point2.X = X2
      Me.Point2.Y = Y2
    End Sub

    ''' <summary>
    ''' Example: Me (0,0)-(1,0) and the other segment (0,0)-(0,1) give 1*1 - 0*0 = 1. The sign tells
    ''' which side the other direction turns toward, and zero means the segments are parallel.
    ''' </summary>
    Public Function CrossProd(ByVal LineSegment As MapLineSegment) As Double
      'shows whether this line segment is:
      '   Parallel: Cross product = 0, 
      '   Shorter,
      '   Longer or
      '   Perpendicular: dot product = 0

      CrossProd = (Me.X2 - Me.X1) * (LineSegment.Y2 - LineSegment.Y1) - (Me.Y2 - Me.Y1) * (LineSegment.X2 - LineSegment.X1)

    End Function

    ''' <summary>
    ''' With the same pair (0,0)-(1,0) and (0,0)-(0,1), this gives 1*0 + 0*1 = 0, so perpendicular
    ''' reports True.
    ''' </summary>
    Public Function DotProd(ByVal LineSegment As MapLineSegment) As Double
      'shows whether this line segment is:
      '   Parallel: Cross product = 0, 
      '   Shorter,
      '   Longer or
      '   Perpendicular: dot product = 0
      DotProd = (Me.X2 - Me.X1) * (LineSegment.X2 - LineSegment.X1) + (Me.Y2 - Me.Y1) * (LineSegment.Y2 - LineSegment.Y1)
    End Function

    ''' <summary>
    ''' The test is exact equality with zero, so directions that are only almost parallel, or whose
    ''' product carries rounding residue, report False.
    ''' </summary>
    Public Function parallel(ByVal LineSegment As MapLineSegment) As Boolean
      Return (Me.CrossProd(LineSegment) = 0)
    End Function

    Public Function perpendicular(ByVal LineSegment As MapLineSegment) As Boolean
      Return (Me.DotProd(LineSegment) = 0)
    End Function

    ''' <summary>
    ''' Returns an angle in radians, not a rise-over-run ratio. It is measured from Point2 toward
    ''' Point1; for (0,0)-(1,1) it is Atan2(-1,-1), which is -3*pi/4.
    ''' </summary>
    Public Function Slope() As Double
      Return Math.Atan2(Me.Point1.Y - Me.Point2.Y, Me.Point1.X - Me.Point2.X)
    End Function

    ''' <summary>
    ''' True only when the distance MapPoint reports from pt to this segment is exactly zero. There
    ''' is no tolerance.
    ''' </summary>
    Public Function Intersects(ByVal pt As MapPoint) As Boolean
      Return pt.DistanceTo(Me) = 0
    End Function

#Region "        Intersects(Line2 as MapLine)"
    ''' <summary>
    ''' True whenever IntersectsLineAt finds any shared point, including a touching endpoint or a
    ''' collinear overlap.
    ''' </summary>
    Public Function Intersects(ByVal Line2 As MapLineSegment) As Boolean
      Return Not (Me.IntersectsLineAt(Line2) Is Nothing)
    End Function
#End Region

#Region "        IntersectsLineAt(Line2 as MapLine)"
    ''' <summary>
    ''' Point-like segments are handled first because they would make the parametric denominator
    ''' zero. The Line2 test runs first, so when both segments are points,
    ''' Me.Intersects(Line2.Point1) decides the result.
    ''' </summary>
    Public Function IntersectsLineAt(ByVal Line2 As MapLineSegment) As MapPoint
      ' Calculates the intersection of line segments.
      ' Returns the intersection point, or Nothing if the segments do not intersect.

      If Line2.Point1.Equals(Line2.Point2) Then
        If Me.Intersects(Line2.Point1) Then
          Return Line2.Point1
        Else
          Return Nothing
        End If
      End If

      ' Me has collapsed to a single point, so the point-on-segment test is done from Line2's
      ' side.
      If Me.Point1.Equals(Me.Point2) Then
        If Line2.Intersects(Me.Point1) Then
          Return Me.Point1
        Else
          Return Nothing
        End If
      End If

      Dim a, b, c As Double
      Dim atime, btime As Double
      atime = 0
      btime = 0

      ' a is the cross product of the two directions. atime = b/a and btime = c/a are the
      ' fractions along Me and Line2 where their lines meet. Example: Me (0,0)-(2,2) and Line2
      ' (0,2)-(2,0) give a=-8, b=-4 and c=-4, so both fractions are 0.5 and the point is (1,1).
      a = (Line2.Y2 - Line2.Y1) * (Me.X2 - Me.X1) - (Line2.X2 - Line2.X1) * (Me.Y2 - Me.Y1)
      b = (Line2.X2 - Line2.X1) * (Me.Y1 - Line2.Y1) - (Line2.Y2 - Line2.Y1) * (Me.X1 - Line2.X1)
      c = (Me.X2 - Me.X1) * (Me.Y1 - Line2.Y1) - (Me.Y2 - Me.Y1) * (Me.X1 - Line2.X1)

      If a <> 0 Then
        atime = b / a
        btime = c / a
        ' Both fractions must lie in 0..1 inclusive for the crossing to fall within both segments;
        ' endpoints count as hits.
        If atime >= 0 And atime <= 1 And btime >= 0 And btime <= 1 Then
          Return New MapPoint(Me.X1 + atime * (Me.X2 - Me.X1), Me.Y1 + atime * (Me.Y2 - Me.Y1))
        Else
          Return Nothing
        End If
      ElseIf b <> 0 And c <> 0 Then
        ' a is zero, so the lines are parallel. Non-zero b and c mean Me.Point1 is off Line2's
        ' line, so the segments can never meet. If either is zero, the segments are collinear and
        ' control falls through to the overlap search below.
        Return Nothing
      End If

      '  return an intersect point (with lowest values)
      Dim ipX, ipY As Double
      ipX = 0
      ipY = 0

      ' For collinear segments the result is the first endpoint that lies inside the other
      ' segment's range. Me's endpoints are checked before Line2's. The X range is used unless Me
      ' is vertical, in which case the Y range is used. Example: Me (0,0)-(4,0) and Line2
      ' (2,0)-(6,0): Me.X1=0 is outside 2..6, Me.X2=4 is inside, so the result is (4,0).
      If Me.X1 <> Me.X2 Then
        If ValBetween(Me.X1, Line2.X1, Line2.X2) Then
          ipX = Me.X1 : ipY = Me.Y1
        ElseIf ValBetween(Me.X2, Line2.X1, Line2.X2) Then
          ipX = Me.X2 : ipY = Me.Y2
        ElseIf ValBetween(Line2.X1, Me.X1, Me.X2) Then
          ipX = Line2.X1 : ipY = Line2.Y1
        ElseIf ValBetween(Line2.X2, Me.X1, Me.X2) Then
          ipX = Line2.X2 : ipY = Line2.Y2
        Else
          Return Nothing
        End If
      Else
        ipX = Me.X1
        If ValBetween(Me.Y1, Line2.Y1, Line2.Y2) Then
          ipY = Me.Y1
        ElseIf ValBetween(Me.Y2, Line2.Y1, Line2.Y2) Then
          ipY = Me.Y2
        ElseIf ValBetween(Line2.Y1, Me.Y1, Me.Y2) Then
          ipY = Line2.Y1
        ElseIf ValBetween(Line2.Y2, Me.Y1, Me.Y2) Then
          ipY = Line2.Y2
        Else
          Return Nothing
        End If
      End If
      Return New MapPoint(ipX, ipY)

    End Function

    ''' <summary>
    ''' Inclusive range test that accepts its bounds in either order, so ValBetween(3, 5, 1) is
    ''' True.
    ''' </summary>
    Private Function ValBetween(ByVal x As Double, ByVal a As Double, ByVal b As Double) As Boolean
      If a <= b Then
        Return (a <= x AndAlso x <= b)
      Else
        Return (b <= x AndAlso x <= a)
      End If
    End Function
#End Region

#Region "      IsCoincident(ByVal Line2 As MapLine) As Boolean"
    ''' <summary>
    ''' Uses the same a, b and c as IntersectsLineAt but compares the ranges strictly. Segments that
    ''' only touch at an endpoint are therefore not coincident: (0,0)-(2,0) and (2,0)-(4,0) give 2
    ''' &lt;= 2, so the result is False, while IntersectsLineAt returns (2,0) for the same pair.
    ''' </summary>
    Public Function IsCoincident(ByVal Line2 As MapLineSegment) As Boolean

      ' Returns true if both lines are collinear and their ranges overlap:
      '    if the line is not vertical, the X ranges
      '              [min(Line1.X1,Line1.X2)..max(Line1.X1,Line1.X2)] and
      '              [min(Line2.X1,Line2.X2)..max(Line2.X1,Line2.X2)] overlap,
      '    otherwise the Y ranges
      '              [min(Line1.Y1,Line1.Y2)..max(Line1.Y1,Line1.Y2)] and
      '              [min(Line2.Y1,Line2.Y2)..max(Line2.Y1,Line2.Y2)] overlap. 

      Dim a As Double
      a = (Line2.Y2 - Line2.Y1) * (Me.X2 - Me.X1) - (Line2.X2 - Line2.X1) * (Me.Y2 - Me.Y1)
      If a <> 0 Then Return False

      Dim b, c As Double
      b = (Line2.X2 - Line2.X1) * (Me.Y1 - Line2.Y1) - (Line2.Y2 - Line2.Y1) * (Me.X1 - Line2.X1)
      c = (Me.X2 - Me.X1) * (Me.Y1 - Line2.Y1) - (Me.Y2 - Me.Y1) * (Me.X1 - Line2.X1)

      ' Parallel lines that are offset from each other leave both b and c non-zero.
      If b <> 0 And c <> 0 Then Return False

      If Me.X1 <> Me.X2 Then
        Return Not (Math.Max(Me.X1, Me.X2) <= Math.Min(Line2.X1, Line2.X2) Or Math.Min(Me.X1, Me.X2) >= Math.Max(Line2.X1, Line2.X2))
      Else
        Return Not (Math.Max(Me.Y1, Me.Y2) <= Math.Min(Line2.Y1, Line2.Y2) Or Math.Min(Me.Y1, Me.Y2) >= Math.Max(Line2.Y1, Line2.Y2))
      End If

    End Function
#End Region

#Region "      DistanceTo(ByVal Line2 As MapLine) As Double "
    ''' <summary>
    ''' Returns the length of ShortestLine, which is zero whenever the segments intersect or
    ''' overlap.
    ''' </summary>
    Public Function DistanceTo(ByVal Line2 As MapLineSegment) As Double
      Return Me.ShortestLine(Line2).Length
    End Function
#End Region

#Region "      DistanceToInMiles(ByVal Line2 As MapLine) As Double"
    Public Function DistanceToInMiles(ByVal Line2 As MapLineSegment) As Double
      Return Me.ShortestLine(Line2).LengthInMiles
    End Function
#End Region

#Region "      ShortestLine(ByVal Line2 as MapLine) as MapLine"

    ''' <summary>
    ''' When the segments intersect, the result is a zero-length segment at the intersection point.
    ''' Otherwise it is the shortest of four candidates: each endpoint joined to the point
    ''' NearestPointOnLine gives on the other segment.
    ''' </summary>
    Private Function ShortestLine(ByVal Line2 As MapLineSegment) As MapLineSegment

      ' if the lines intersect, the shortest line is the intersect point
      Dim loc As MapPoint = Me.IntersectsLineAt(Line2)
      If Not loc Is Nothing Then
        Return New MapLineSegment(loc, loc)
      End If

      Dim sd, dist As Double
      Dim _line As MapLineSegment
      Dim point As MapPoint

      ' line not yet intersected, so we need to find the shortest line between the
      ' two lines. There are 4 possible lines - from Line1.X1/Y1 to Line2, Line1.X2/Y2
      ' to line2, Line2.X1/Y1 to Line1 and Line2.X2/Y2 to Line1. Determine the shortest of these
      ' as the shortest line. 
      point = Me.Point1.NearestPointOnLine(Line2)
      dist = Me.Point1.DistanceTo(point)
      _line = New MapLineSegment(Point1, point)

      point = Me.Point2.NearestPointOnLine(Line2)
      sd = Me.Point2.DistanceTo(point)
      ' The comparison is strict, so on a tie the earlier candidate is kept, in the order
      ' Me.Point1, Me.Point2, Line2.Point1, Line2.Point2.
      If sd < dist Then
        dist = sd
        _line = New MapLineSegment(Point2, point)
      End If

      point = Line2.Point1.NearestPointOnLine(Me)
      sd = Line2.Point1.DistanceTo(point)
      If sd < dist Then
        dist = sd
        _line = New MapLineSegment(Line2.Point1, point)
      End If

      point = Line2.Point2.NearestPointOnLine(Me)
      sd = Line2.Point2.DistanceTo(point)
      If sd < dist Then
        dist = sd
        _line = New MapLineSegment(Line2.Point2, point)
      End If

      ShortestLine = _line

    End Function

#End Region

#Region "      ToString() As String"
    ''' <summary>
    ''' The "R" format with the invariant culture writes X1,Y1,X2,Y2 with a '.' decimal separator
    ''' and enough digits for FromString to recover the same Double values.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim ic As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
      Return Point1.X.ToString("R", ic) & "," & Point1.Y.ToString("R", ic) & "," & Point2.X.ToString("R", ic) & "," & Point2.Y.ToString("R", ic)
    End Function
#End Region

#Region "      FromString(ByVal s As String)"
    ''' <summary>
    ''' Expects at least four comma-separated fields and throws IndexOutOfRangeException on fewer.
    ''' Val reads only the leading number of each field and gives 0 for text that is not numeric.
    ''' The values are written straight into Point1 and Point2, which must already exist.
    ''' </summary>
    Public Sub FromString(ByVal StringVal As String)
      Dim MyArray() As String
      MyArray = StringVal.Split(CType(",", Char))
      Point1.X = Val(MyArray(0))
      Point1.Y = Val(MyArray(1))
      Point2.X = Val(MyArray(2))
      Point2.Y = Val(MyArray(3))
    End Sub
#End Region

#Region "     Extent() As MapRect"
    ''' <summary>
    ''' The MapRect constructor takes Top, Bottom, Left, Right, so the larger Y becomes Top and the
    ''' smaller X becomes Left. Example: Point1 (3,1) and Point2 (1,5) take the outer Else and the
    ''' inner first branch, giving Top 5, Bottom 1, Left 1, Right 3.
    ''' </summary>
    Public Function Extent() As MapRect

      If Point1.X < Point2.X Then
        If Point1.Y < Point2.Y Then
          Extent = New MapRect(Point2.Y, Point1.Y, Point1.X, Point2.X)
        Else
          Extent = New MapRect(Point1.Y, Point2.Y, Point1.X, Point2.X)
        End If
      Else
        If Point1.Y < Point2.Y Then
          Extent = New MapRect(Point2.Y, Point1.Y, Point2.X, Point1.X)
        Else
          Extent = New MapRect(Point1.Y, Point2.Y, Point2.X, Point1.X)
        End If
      End If
    End Function
#End Region

#Region " OverLap(ByVal Line2 As MapLine) "
    ''' <summary>
    ''' The result always has four slots. The collected points fill the front of the array and the
    ''' rest stay Nothing, so callers must check each entry.
    ''' </summary>
    Public Function OverLap(ByVal Line2 As MapLineSegment) As MapPoint()

      ' The array has four slots (upper bound 3). Unfilled slots stay Nothing, so callers must
      ' check each entry.
      Dim ips(3) As MapPoint
      Dim idx As Integer = 0

      ' Only the projections of the segments onto one axis are compared: X when Me is not
      ' vertical, Y when it is. Whether the segments lie on one line is not checked here.
      If Point1.X <> Point2.X Then

        If Me.between(Point1.X, Line2.Point1.X, Line2.Point2.X) Then
          ' A candidate is skipped only when it equals the first stored point. Later entries are
          ' not compared with each other.
          If idx = 0 OrElse Not ips(0).Equals(Point1) Then
            ips(idx) = Me.Point1 : idx += 1
          End If
        End If

        If Me.between(Point2.X, Line2.Point1.X, Line2.Point2.X) Then
          If idx = 0 OrElse Not ips(0).Equals(Point2) Then
            ips(idx) = Me.Point2 : idx += 1
          End If
        End If

        If Me.between(Line2.Point1.X, Point1.X, Point2.X) Then
          If idx = 0 OrElse Not ips(0).Equals(Line2.Point1) Then
            ips(idx) = Line2.Point1 : idx += 1
          End If
        End If

        If Me.between(Line2.Point2.X, Point1.X, Point2.X) Then
          If idx = 0 OrElse Not ips(0).Equals(Line2.Point2) Then
            ips(idx) = Line2.Point2
            idx += 1
          End If
        End If

      Else

        If Me.between(Point1.Y, Line2.Point1.Y, Line2.Point2.Y) Then
          If idx = 0 OrElse Not ips(0).Equals(Point1) Then
            ips(idx) = Me.Point1
            idx += 1
          End If
        End If

        If Me.between(Point2.Y, Line2.Point1.Y, Line2.Point2.Y) Then
          If idx = 0 OrElse Not ips(0).Equals(Point2) Then
            ips(idx) = Me.Point2
            idx += 1
          End If
        End If

        If Me.between(Line2.Point1.Y, Point1.Y, Point2.Y) Then
          If idx = 0 OrElse Not ips(0).Equals(Line2.Point1) Then
            ips(idx) = Line2.Point1
            idx += 1
          End If
        End If

        If Me.between(Line2.Point2.Y, Point1.Y, Point2.Y) Then
          If idx = 0 OrElse Not ips(0).Equals(Line2.Point2) Then
            ips(idx) = Line2.Point2
            idx += 1
          End If
        End If

      End If
      Return ips
    End Function
#End Region
#Region "       private function between(a,b,c) As Boolean"
    ''' <summary>
    ''' Inclusive range test with bounds in either order, the same rule as ValBetween.
    ''' </summary>
    Private Function between(ByVal a As Double, ByVal b As Double, ByVal c As Double) As Boolean
      If b < c Then
        Return (b <= a And a <= c)
      Else
        Return (c <= a And a <= b)
      End If
    End Function
#End Region
#Region "      ToPointF() As PointF()"
    ''' <summary>
    ''' Copies each endpoint's X and Y unchanged into a PointF, narrowing Double to Single.
    ''' </summary>
    Public Function ToPointF(ByVal MapCoord As MapCoordinates) As PointF()
      Dim pts(1) As PointF
      Dim pt As New PointF
      pt.X = Me.Point1.X
      pt.Y = Me.Point1.Y
      pts(0) = pt
      pt = Nothing
      pt = New PointF
      pt.X = Me.Point2.X
      pt.Y = Me.Point2.Y
      pts(1) = pt
      Return pts
    End Function
#End Region

#Region "      ToPixPointF() As PointF()"
    ''' <summary>
    ''' Maps to pixels by subtracting the view's Left and Top and dividing by the per-pixel scale. Y
    ''' is flipped so that larger map Y becomes a smaller pixel row. Example: Left -100, XtoLon 0.01
    ''' and X -99.5 give pixel x 50; Top 40, YtoLat 0.01 and Y 39.8 give pixel y about 20.
    ''' </summary>
    Public Function ToPixPointF(ByVal MapCoord As MapCoordinates) As PointF()

      Dim pts(1) As PointF
      Dim pt As New PointF
      pt.X = (Me.Point1.X - MapCoord.Left) / MapCoord.XtoLon
      pt.Y = (MapCoord.Top - Me.Point1.Y) / MapCoord.YtoLat
      pts(0) = pt
      pt = Nothing
      pt = New PointF
      pt.X = (Me.Point2.X - MapCoord.Left) / MapCoord.XtoLon
      pt.Y = (MapCoord.Top - Me.Point2.Y) / MapCoord.YtoLat
      pts(1) = pt
      Return pts
    End Function
#End Region

#Region "      ToLine() As MapLine"
    Public Function ToLine() As MapLine
      Return New MapLine(Me)
    End Function
#End Region

#Region "     Buffer "

    ''' <summary>
    ''' Builds a polygon around a copy of the segment, so Me is never modified. The plain result is
    ''' a four-corner box, one corner per Pnts.Add. With Rounded the box's end edges are replaced by
    ''' semicircular arcs.
    ''' </summary>
    Public Function Buffer(ByVal Distance As Double, Optional ByVal Rounded As Boolean = False) As MapPoly
      Dim l1 As MapLineSegment
      l1 = New MapLineSegment(Me)
      Dim angle As Double = 0
      Dim tanAngle As Double = 0
      Dim DistLat As Double
      Dim DistLon As Double
      Dim Pnts As New MapPoints

      ' Distance becomes a Y offset and an X offset, each scaled by a factor that depends on the
      ' mean Y of the endpoints. The X factor includes the cosine of that mean Y taken as degrees,
      ' so DistLon grows as the mean Y moves away from zero.
      DistLat = Distance / (68.703 + (l1.Point1.Y + l1.Point2.Y) / 2 * 0.695 / 90)
      DistLon = Distance / (Math.Cos((l1.Point1.Y + l1.Point2.Y) / 2 * Math.PI / 180) * 69.172)

      'NOTE: Y coordinates are each unique, so it is easier to check for the X coordinate dimension remaining the same
      'between the two points.
      If Me.Point1.X = Me.Point2.X Then
        'points vary across the X (vertically)
        'We may have to switch point 1 & 2 to ensure that we build a positive square starting with point 3
        If l1.Point1.Y > l1.Point2.Y Then
          'Reverse switching points
          Dim Temp As New MapPoint(l1.Point1)
          ' Orders the copy so that Point1 has the smaller Y, which fixes the corner order of the
          ' box.
          l1.Point1 = l1.Point2
          l1.Point2 = Temp
        End If
        ' The corners are offset sideways by DistLon and lengthwise by DistLat. With Rounded the
        ' lengthwise offset is zero, so the box's ends sit on the endpoints where the arcs will be
        ' centred.
        Pnts.Add(New MapPoint(l1.Point1.X - DistLon, l1.Point2.Y + CDbl(IIf(Rounded, 0, DistLat))))
        Pnts.Add(New MapPoint(l1.Point2.X + DistLon, l1.Point2.Y + CDbl(IIf(Rounded, 0, DistLat))))
        Pnts.Add(New MapPoint(l1.Point2.X + DistLon, l1.Point1.Y - CDbl(IIf(Rounded, 0, DistLat))))
        Pnts.Add(New MapPoint(l1.Point1.X - DistLon, l1.Point1.Y - CDbl(IIf(Rounded, 0, DistLat))))

      ElseIf Me.Point1.Y = Me.Point2.Y Then
        'points are vary across the Y (horizontally)
        'We may have to switch point 1 & 2 to ensure that we build a positive square starting with point 3
        If l1.Point1.X > l1.Point2.X Then
          'Reverse switching points
          Dim Temp As New MapPoint(l1.Point1)
          ' Orders the copy so that Point1 has the smaller X.
          l1.Point1 = l1.Point2
          l1.Point2 = Temp
        End If

        ' Mirror of the vertical case: the sideways offset is DistLat and the lengthwise offset is
        ' DistLon, which is dropped when Rounded is set.
        Pnts.Add(New MapPoint(l1.Point1.X - CDbl(IIf(Rounded, 0, DistLon)), l1.Point1.Y - DistLat))
        Pnts.Add(New MapPoint(l1.Point1.X - CDbl(IIf(Rounded, 0, DistLon)), l1.Point2.Y + DistLat))
        Pnts.Add(New MapPoint(l1.Point2.X + CDbl(IIf(Rounded, 0, DistLon)), l1.Point2.Y + DistLat))
        Pnts.Add(New MapPoint(l1.Point2.X + CDbl(IIf(Rounded, 0, DistLon)), l1.Point1.Y - DistLat))
      Else
        'points vary across both X & Y
        'get the tangent of the line (Y/X)
        tanAngle = Math.Atan((Me.Point2.Y - Me.Point1.Y) / (Me.Point2.X - Me.Point1.X))
        'radian angle of the line
        angle = tanAngle - (Math.PI / 2)
        'We may have to switch point 1 & 2 to ensure that we build a positive square starting with point 3
        If l1.Point1.X > l1.Point2.X Then
          'Reverse switching points
          Dim Temp As New MapPoint(l1.Point1)
          l1.Point1 = l1.Point2
          l1.Point2 = Temp
        End If


        'of the radian angle of the line is negative, then we need to invert the corner calculations.
        If tanAngle < 0 Then
          ' tanAngle lies in (-pi/2, pi/2) and angle is the perpendicular to it. Because every
          ' term uses Abs, the sign of tanAngle decides which way the endpoints move. Here the
          ' line slopes downward, so the ends are pushed outward along it by the lengthwise
          ' offset, or not at all when Rounded.
          l1.Point1.X = l1.Point1.X - Math.Abs(Math.Cos(tanAngle)) * CDbl(IIf(Rounded, 0, DistLon))
          l1.Point1.Y = l1.Point1.Y + Math.Abs(Math.Sin(tanAngle)) * CDbl(IIf(Rounded, 0, DistLat))
          l1.Point2.X = l1.Point2.X + Math.Abs(Math.Cos(tanAngle)) * CDbl(IIf(Rounded, 0, DistLon))
          l1.Point2.Y = l1.Point2.Y - Math.Abs(Math.Sin(tanAngle)) * CDbl(IIf(Rounded, 0, DistLat))

          ' Each end then gets two corners, one on either side of the line, offset along the
          ' perpendicular angle by the scaled DistLon and DistLat.
          Pnts.Add(New MapPoint(l1.Point1.X - Math.Abs(Math.Cos(angle)) * DistLon, l1.Point1.Y - Math.Abs(Math.Sin(angle)) * DistLat))
          Pnts.Add(New MapPoint(l1.Point1.X + Math.Abs(Math.Cos(angle)) * DistLon, l1.Point1.Y + Math.Abs(Math.Sin(angle)) * DistLat))
          Pnts.Add(New MapPoint(l1.Point2.X + Math.Abs(Math.Cos(angle)) * DistLon, l1.Point2.Y + Math.Abs(Math.Sin(angle)) * DistLat))
          Pnts.Add(New MapPoint(l1.Point2.X - Math.Abs(Math.Cos(angle)) * DistLon, l1.Point2.Y - Math.Abs(Math.Sin(angle)) * DistLat))
        Else
          ' Upward-sloping line: the endpoints move outward with both X and Y sign patterns
          ' reversed from the downward case.
          l1.Point1.X = l1.Point1.X - Math.Abs(Math.Cos(tanAngle)) * CDbl(IIf(Rounded, 0, DistLon))
          l1.Point1.Y = l1.Point1.Y - Math.Abs(Math.Sin(tanAngle)) * CDbl(IIf(Rounded, 0, DistLat))
          l1.Point2.X = l1.Point2.X + Math.Abs(Math.Cos(tanAngle)) * CDbl(IIf(Rounded, 0, DistLon))
          l1.Point2.Y = l1.Point2.Y + Math.Abs(Math.Sin(tanAngle)) * CDbl(IIf(Rounded, 0, DistLat))

          Pnts.Add(New MapPoint(l1.Point1.X + Math.Abs(Math.Cos(angle)) * DistLon, l1.Point1.Y - Math.Abs(Math.Sin(angle)) * DistLat))
          Pnts.Add(New MapPoint(l1.Point1.X - Math.Abs(Math.Cos(angle)) * DistLon, l1.Point1.Y + Math.Abs(Math.Sin(angle)) * DistLat))
          Pnts.Add(New MapPoint(l1.Point2.X - Math.Abs(Math.Cos(angle)) * DistLon, l1.Point2.Y + Math.Abs(Math.Sin(angle)) * DistLat))
          Pnts.Add(New MapPoint(l1.Point2.X + Math.Abs(Math.Cos(angle)) * DistLon, l1.Point2.Y - Math.Abs(Math.Sin(angle)) * DistLat))

        End If
      End If

      'build semi circle around the end points
      If Rounded Then
        Dim Pnts2 As New MapPoints
        Dim MidPnt As MapPoint
        ' The first arc is centred on the midpoint of corners 0 and 1, which is one end of the
        ' box. Its start angle comes from the direction running from corner 0 to corner 1.
        MidPnt = New MapPoint(Pnts.Points(0).X + ((Pnts.Points(1).X - Pnts.Points(0).X) / 2), Pnts.Points(0).Y + ((Pnts.Points(1).Y - Pnts.Points(0).Y) / 2))
        'Use the angle between the two edge points and step from +270 to +90 degrees around it
        'to generate 180 degrees around the end point.  A -10 degree step is used since the
        'degrees are converted directly to x,y coordinates.
        'ATan2 returns results beteen -Pi and Pi
        angle = (Math.Atan2(Pnts.Points(1).Y - Pnts.Points(0).Y, Pnts.Points(1).X - Pnts.Points(0).X)) * 180 / Math.PI
        ' Steps down from angle+270 to angle+90 in 10-degree steps, a half turn of points on an
        ' ellipse with radii DistLon and DistLat.
        For i As Double = angle + 270 To angle + 90 Step -10
          Pnts2.Add(CircleDegreesToXY(MidPnt, i, DistLon, DistLat))
        Next
        MidPnt = New MapPoint(Pnts.Points(2).X + ((Pnts.Points(3).X - Pnts.Points(2).X) / 2), Pnts.Points(2).Y + ((Pnts.Points(3).Y - Pnts.Points(2).Y) / 2))
        angle = (Math.Atan2(Pnts.Points(3).Y - Pnts.Points(2).Y, Pnts.Points(3).X - Pnts.Points(2).X)) * 180 / Math.PI
        ' The second arc covers the other end, from angle-90 down to angle-270, so the arc points
        ' continue around the outline in one direction.
        For i As Double = angle - 90 To angle - 270 Step -10
          Pnts2.Add(CircleDegreesToXY(MidPnt, i, DistLon, DistLat))
        Next
        ' Only the arc points are kept. The straight sides come from joining the last point of one
        ' arc to the first point of the next.
        Pnts = Pnts2
      End If
      Return New MapPoly(New MapParts(Pnts))
    End Function

    ''' <summary>
    ''' Since -sin(-d) is sin(d) and sin(90+d) is cos(d), this gives X = Center.X + sin(d)*radiusx
    ''' and Y = Center.Y - cos(d)*radiusy. Example: 0 degrees gives (cx, cy-ry) and 90 degrees gives
    ''' (cx+rx, cy).
    ''' </summary>
    Private Function CircleDegreesToXY(ByVal Center As MapPoint, ByVal degree As Double, ByVal radiusx As Double, ByVal radiusy As Double) As MapPoint
      Dim mpt_out As New MapPoint

      mpt_out.X = Center.X - (Math.Sin(-degree * Math.PI / 180) * radiusx)
      mpt_out.Y = Center.Y - (Math.Sin((90 + degree) * Math.PI / 180) * radiusy)
      Return mpt_out
    End Function

#End Region

#Region "     ClipLine(ByVal p1 As MapPoint, ByVal p2 As MapPoint) As MapLine"
    ''' <summary>
    ''' Works in the parametric form Point1 + t*(Point2-Point1), where p1 and p2 act as opposite
    ''' corners of the clip rectangle. A zero-length segment is returned as a copy.
    ''' </summary>
    Public Function ClipLine(ByVal p1 As MapPoint, ByVal p2 As MapPoint) As MapLineSegment
      'This will calculates the intersection of the line with the Rect(defined rectangle) 
      'and clips the line to the defined Rect.

      If Point1.Equals(Point2) Then Return New MapLineSegment(Me)

      Dim t1 As Double
      Dim t2 As Double
      ' Vertical segment: only the Y bounds can limit t.
      If Point2.X = Point1.X Then
        t1 = (p1.Y - Point1.Y) / (Point2.Y - Point1.Y)
        t2 = (p2.Y - Point1.Y) / (Point2.Y - Point1.Y)
      Else
        t1 = (p1.X - Point1.X) / (Point2.X - Point1.X)
        t2 = (p2.X - Point1.X) / (Point2.X - Point1.X)
        ' Non-axis segment: the t interval allowed by X is intersected with the one allowed by Y.
        ' Example: (0,0)-(10,10) with p1 (2,3) and p2 (8,7) gives X t values 0.2 and 0.8 and Y t
        ' values 0.3 and 0.7, so t runs from 0.3 to 0.7 and the result is (3,3)-(7,7).
        If Point2.Y <> Point1.Y Then
          Dim t3 As Double = (p1.Y - Point1.Y) / (Point2.Y - Point1.Y)
          Dim t4 As Double = (p2.Y - Point1.Y) / (Point2.Y - Point1.Y)
          Dim temp1 As Double = Math.Max(Math.Min(t1, t2), Math.Min(t3, t4))
          Dim temp2 As Double = Math.Min(Math.Max(t1, t2), Math.Max(t3, t4))
          t1 = temp1
          t2 = temp2
        End If
      End If
      ' t is not limited to 0..1, so the returned segment lies on the same line but can extend
      ' past the original endpoints when the clip bounds do.
      Return New MapLineSegment(New MapPoint(Point1.X + (t1 * (Point2.X - Point1.X)), Point1.Y + (t1 * (Point2.Y - Point1.Y))), _
                         New MapPoint(Point1.X + (t2 * (Point2.X - Point1.X)), Point1.Y + (t2 * (Point2.Y - Point1.Y))))
    End Function
#End Region

#Region "      MidPoint() As MapPoint"
    Public Shadows Function MidPoint() As MapPoint
      MidPoint = New MapPoint((Me.Point1.X + Me.Point2.X) / 2, (Me.Point1.Y + Me.Point2.Y) / 2)
    End Function
#End Region

#Region "      angle() as double"
    ' Returns the angle between this line segment and another one,
    ' in degrees unless indegrees is False (then in radians).

    Public Function angle(ByVal otherline As MapLineSegment, Optional ByVal indegrees As Boolean = True) As Double

      Dim angler As Double
      ' Acos of the dot product divided by both segment lengths, so the result ranges from 0 to
      ' 180 degrees and does not depend on which segment is given first.
      angler = Math.Acos(((Me.Point2.X - Me.Point1.X) * (otherline.Point2.X - otherline.Point1.X) + _
                          (Me.Point2.Y - Me.Point1.Y) * (otherline.Point2.Y - otherline.Point1.Y)) / Length / otherline.Length)
      If indegrees Then
        Return angler * 180 / Math.PI
      Else
        Return angler
      End If
    End Function
#End Region


  End Class


  ''' <summary>
  ''' Y grows upward in this rectangle, so Top is expected to be at least Bottom and Left at most
  ''' Right. Intersect(point), Contains and Add all rely on that order.
  ''' </summary>
  Public Class MapRect
    Public Name As String
    Public Top As Double
    Public Bottom As Double
    Public Left As Double
    Public Right As Double

    Public Sub New()
    End Sub
    ''' <summary>
    ''' The arguments are used as given; a lower-right point that is above or left of the upper-left
    ''' point is not reordered.
    ''' </summary>
    Public Sub New(ByVal UpperLeft As MapPoint, ByVal LowerRight As MapPoint, Optional ByVal Named As String = "")
      Top = UpperLeft.Y
      Bottom = LowerRight.Y
      Left = UpperLeft.X
      Right = LowerRight.X
      Name = Named

    End Sub

    ''' <summary>
    ''' The pixel values are stored without conversion, so this rectangle is in screen units with
    ''' Top smaller than Bottom, unlike map rectangles.
    ''' </summary>
    Public Sub New(ByVal UpperLeft As System.Drawing.Point, ByVal LowerRight As System.Drawing.Point, Optional ByVal Named As String = "")
      Top = UpperLeft.Y
      Bottom = LowerRight.Y
      Left = UpperLeft.X
      Right = LowerRight.X
      Name = Named

    End Sub

    Public Sub New(ByVal UpperLeft As System.Drawing.Point, ByVal LowerRight As System.Drawing.Point, ByVal MapCoords As MapCoordinates, Optional ByVal Named As String = "")
      Dim pt1 As MapPoint
      Dim pt2 As MapPoint
      pt1 = New MapPoint(UpperLeft, MapCoords)
      pt2 = New MapPoint(LowerRight, MapCoords)

      Top = pt1.Y
      Bottom = pt2.Y
      Left = pt1.X
      Right = pt2.X
      Name = Named

    End Sub

    Public Sub New(ByVal TopPt As Double, ByVal BottomPt As Double, ByVal LeftPt As Double, ByVal RightPt As Double, Optional ByVal Named As String = "")
      Top = TopPt
      Bottom = BottomPt
      Left = LeftPt
      Right = RightPt
      Name = Named
    End Sub

    Public Sub New(ByVal rect As MapRect)
      Top = rect.Top
      Bottom = rect.Bottom
      Left = rect.Left
      Right = rect.Right
      Name = rect.Name
    End Sub

    Public Function Height() As Double
      Return Math.Abs(Top - Bottom)
    End Function

    ''' <summary>
    ''' Measured down the left edge from Top to Bottom; WidthInMiles uses the top edge.
    ''' </summary>
    Public Function HeightInMiles() As Double
      Dim pt1 As New MapPoint(Left, Top)
      Return pt1.DistanceToInMiles(New MapPoint(Left, Bottom))
    End Function

    Public Function Width() As Double
      Return Math.Abs(Right - Left)
    End Function

    Public Function WidthInMiles() As Double
      Dim pt1 As New MapPoint(Left, Top)
      Return pt1.DistanceToInMiles(New MapPoint(Right, Top))
    End Function

    ''' <summary>
    ''' Field order is Top, Bottom, Left, Right, which matches the constructor and FromString.
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim ic As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
      Return Top.ToString("R", ic) & "," & Bottom.ToString("R", ic) & "," & Left.ToString("R", ic) & "," & Right.ToString("R", ic)
    End Function

    ''' <summary>
    ''' Needs at least four comma-separated fields, read in the same order ToString writes them. Val
    ''' turns fields that are not numeric into 0.
    ''' </summary>
    Public Sub FromString(ByVal s As String)
      Dim MyArray() As String
      MyArray = s.Split(CType(",", Char))
      Top = Val(MyArray(0))
      Bottom = Val(MyArray(1))
      Left = Val(MyArray(2))
      Right = Val(MyArray(3))
    End Sub

    ''' <summary>
    ''' The four corners run bottom-left, top-left, top-right, bottom-right, clockwise when Y points
    ''' up. The first corner is not repeated at the end.
    ''' </summary>
    Public Function ToPolygon() As MapPoly
      Dim parts As MapParts
      Dim pts As New MapPoints
      pts.Add(New MapPoint(Left, Bottom))
      pts.Add(New MapPoint(Left, Top))
      pts.Add(New MapPoint(Right, Top))
      pts.Add(New MapPoint(Right, Bottom))
      parts = New MapParts(pts)
      ToPolygon = New MapPoly(parts)
    End Function

    Public Function Center() As MapPoint
      ' With Left at most Right and Bottom at most Top, this is the midpoint. Abs keeps the
      ' half-extent positive but adds it to Left and Bottom, so reversed edges shift the result.
      Return New MapPoint(Math.Abs(Left - Right) / 2 + Left, Math.Abs(Top - Bottom) / 2 + Bottom)
    End Function

    Public Function TopLeft() As MapPoint
      Return New MapPoint(Left, Top)
    End Function

    Public Function BottomRight() As MapPoint
      Return New MapPoint(Right, Bottom)
    End Function

    ''' <summary>
    ''' Returns a new bounding rectangle that covers both rectangles and keeps Me's Name; Me itself
    ''' is unchanged.
    ''' </summary>
    Public Function Add(ByVal rect As MapRect) As MapRect
      Dim ReturnVal As New MapRect(Me.TopLeft, Me.BottomRight, Me.Name)
      If rect.Left < ReturnVal.Left Then ReturnVal.Left = rect.Left
      If rect.Right > ReturnVal.Right Then ReturnVal.Right = rect.Right
      If rect.Top > ReturnVal.Top Then ReturnVal.Top = rect.Top
      If rect.Bottom < ReturnVal.Bottom Then ReturnVal.Bottom = rect.Bottom
      Return ReturnVal
    End Function

    ''' <summary>
    ''' Shared edges count as intersecting because the tests are strict. A rectangle whose Right is
    ''' 5 meets one whose Left is 5.
    ''' </summary>
    Public Function Intersect(ByVal rect As MapRect) As Boolean
      'For 2 boxes to not intersect, they will either be: to the left, right, up or down, 
      'If a point on the plane in the box is outside one of these available intersections, the boxes do not overlap
      Return Not (Me.Left > rect.Right Or Me.Right < rect.Left Or Me.Top < rect.Bottom Or Me.Bottom > rect.Top)
    End Function

    Public Function Intersect(ByVal point As MapPoint) As Boolean
      Intersect = (point.X >= Left) And (point.X <= Right) And (point.Y >= Bottom) And (point.Y <= Top)
    End Function

    ''' <summary>
    ''' Inclusive on every side, so a rectangle contains an exact copy of itself.
    ''' </summary>
    Public Function Contains(ByVal rect As MapRect) As Boolean
      If Me.Bottom <= rect.Bottom AndAlso Me.Top >= rect.Top AndAlso Me.Left <= rect.Left AndAlso Me.Right >= rect.Right Then
        Contains = True
      Else
        Contains = False
      End If
    End Function

  End Class


  ''' <summary>
  ''' Radius is treated as miles by ToPolygon and Extent; Center is in map coordinates.
  ''' </summary>
  Public Class MapCircle
    Public Name As String
    Public Center As MapPoint
    Public Radius As Double 'IN MILES!

    Public Sub New()
      Center = New MapPoint
      Radius = 0
    End Sub
    Public Sub New(ByVal CenterX As Double, ByVal CenterY As Double, ByVal RadiusInMiles As Double)
      Center = New MapPoint(CenterX, CenterY)
      Radius = RadiusInMiles
    End Sub

    Public Sub New(ByVal circleCenter As MapPoint, ByVal circleRadiusInMiles As Double)
      ' Stores the given MapPoint itself rather than a copy, so later changes to that object move
      ' the circle.
      Center = circleCenter
      Radius = circleRadiusInMiles
    End Sub

    Public Function ToPolygon(Optional ByVal Sides As Integer = 36) As MapPoly
      Dim returnMpoly As New MapPoly()
      ' Delegates to MapPoly.Circle, passing Radius as both radii; Sides defaults to 36.
      Return returnMpoly.Circle(Center, Radius, Radius, Sides)
    End Function

    Public Function Extent(Optional ByVal MapCoords As MapCoordinates = Nothing) As MapRect
      Dim returnMRect As New MapRect()
      Dim tmpPoint As MapPoint
      ' Each edge comes from moving the centre north, south, west or east by Radius miles with the
      ' great-circle helpers. Only the Y or X coordinate of each moved point is kept.
      returnMRect.Top = Center.CoordsGreatCircleMoveNS(Radius).Y
      returnMRect.Bottom = Center.CoordsGreatCircleMoveNS(-Radius).Y
      returnMRect.Left = Center.CoordsGreatCircleMoveEW(-Radius).X
      returnMRect.Right = Center.CoordsGreatCircleMoveEW(Radius).X

      ' When MapCoords is given, both corners are converted with ToPixPointF, so the returned
      ' rectangle holds pixel values rather than map coordinates.
      If Not (MapCoords Is Nothing) Then
        tmpPoint = New MapPoint(returnMRect.TopLeft)
        returnMRect.Top = tmpPoint.ToPixPointF(MapCoords).Y
        returnMRect.Left = tmpPoint.ToPixPointF(MapCoords).X
        tmpPoint = New MapPoint(returnMRect.BottomRight)
        returnMRect.Bottom = tmpPoint.ToPixPointF(MapCoords).Y
        returnMRect.Right = tmpPoint.ToPixPointF(MapCoords).X
      End If

      Return returnMRect
    End Function

  End Class



End Namespace
