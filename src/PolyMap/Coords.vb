' Holds polygon and polyline geometry as arrays of map points and derives segments, lengths,
' extents, convex hulls and containment tests from them. MapPoints keeps one ring or path in its
' Points array. Nearly every query first turns that array into MapLineSegment objects through
' LineSegment or ToLineSegments, where the Close flag decides whether a closing segment back to
' the first point is added. Containment checks build on IsPointIn, OnEdge and segment
' intersection, and recurse on split segments when an edge touches the boundary. MapParts groups
' several MapPoints rings and concatenates their segments.
Namespace PolyMap
Public Class MapPoints

    Public Name As String
    Public Pen As System.Drawing.Pen
    Public HatchBrush As System.Drawing.Drawing2D.HatchBrush
    ''' <summary>
    ''' Vertices in drawing order; stays Nothing until Add, FromString or a ReDim creates it, and a
    ''' closed ring may repeat its first point at the end, which Count(True) detects.
    ''' </summary>
    Public Points() As MapPoint

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copy constructor that builds a fresh MapPoint for each source point, so later changes to
    ''' this array do not touch Pts.Points; Pen and HatchBrush are not carried over and Name comes
    ''' from Named.
    ''' </summary>
    Public Sub New(ByVal Pts As MapPoints, Optional ByVal Named As String = "")
        ReDim Points(Pts.Count - 1)
        For I As Integer = 0 To Pts.Count - 1
            Points(I) = New MapPoint(Pts.Points(I), "")
        Next
        Me.Name = Named
    End Sub

    ''' <summary>
    ''' Grows the array by exactly one slot per call, copying the existing elements each time, so
    ''' building n points costs about n squared element copies.
    ''' </summary>
    Public Sub Add(ByVal Point As MapPoint)
        If Points Is Nothing Then
            ReDim Points(0)
        Else
            ReDim Preserve Points(UBound(Points) + 1)
        End If
        Points(UBound(Points)) = Point
    End Sub

    ''' <summary>
    ''' Counts vertices that start a distinct segment: with Close set and the last point equal to
    ''' the first, the duplicate is dropped, e.g. A,B,C,D,A gives 4. Points(0) is read when Close is
    ''' set, so the array must not be empty.
    ''' </summary>
    Public Function Count(Optional ByVal Close As Boolean = False) As Integer
        If Close AndAlso Points(0).Equals(Points(Points.Length - 1)) Then
            'there is no need to calculate an extra line segment if the points are already joined
            Count = Points.Length - 1
        Else
            Count = Points.Length
        End If
    End Function

    Public Sub Clear()
        Erase Points
    End Sub

    ''' <summary>
    ''' Returns the segment from vertex Index to the next; an Index equal to the last position wraps
    ''' back to vertex 0, so indices 0 to Length-1 walk the closed ring, and any other index yields
    ''' Nothing.
    ''' </summary>
    Public Function LineSegment(ByVal Index As Integer) As MapLineSegment
        LineSegment = Nothing
        If Index >= 0 And Index < Points.Length - 1 Then
            LineSegment = New MapLineSegment(Points(Index), Points(Index + 1), "")
        ElseIf Index = Points.Length - 1 Then
            LineSegment = New MapLineSegment(Points(Index), Points(0), "")
        End If
    End Function

    Public Function ToLineSegments(Optional ByVal Close As Boolean = False) As MapLineSegment()
        Dim I As Integer 'index
        Dim N As Integer 'number of lines
        Dim LS As MapLineSegment 'line segment
        ' Upper bound is Count(Close) minus 2 for open paths or minus 1 for closed rings, giving
        ' n-1 or n segments. For four distinct points, open gives segments 0..2 and closed gives
        ' 0..3, where index 3 wraps to point 0. For A,B,C,D,A closed, Count is 4, so indices 0..3
        ' never need the wrap.
        ReDim ToLineSegments(Count(Close) - CInt(IIf(Close, 1, 2)))
        ' re refers to the same array as the function's return value, so filling re fills the
        ' result.
        Dim re() As MapLineSegment = ToLineSegments
        N = 0
        For I = 0 To Count(Close) - CInt(IIf(Close, 1, 2))
            LS = New MapLineSegment(LineSegment(I), "")
            re(N) = LS
            N += 1
        Next
    End Function

    ''' <summary>
    ''' Converts each map point in order, one PointF per vertex, including any repeated closing
    ''' point.
    ''' </summary>
    Public Function ToPointF() As PointF()
        Dim I As Integer
        Dim MyPoint As MapPoint
        Dim Point As PointF
        ReDim ToPointF(Points.Length - 1)
        I = 0
        For Each MyPoint In Points
            Point = Nothing
            Point = MyPoint.ToPointF
            ToPointF(I) = Point
            I += 1
        Next
    End Function

    ''' <summary>
    ''' Same walk as ToPointF but through MapPoint.ToPixPointF, so the output depends on the scaling
    ''' held in MapCoord.
    ''' </summary>
    Public Function ToPixPointF(ByVal MapCoord As MapCoordinates) As PointF()
        Dim I As Integer
        Dim MyPoint As MapPoint
        Dim Point As PointF
        ReDim ToPixPointF(Points.Length - 1)
        Dim re() As PointF = ToPixPointF
        I = 0
        For Each MyPoint In Points
            Point = Nothing
            Point = MyPoint.ToPixPointF(MapCoord)
            re(I) = Point
            I += 1
        Next
    End Function

    Public Function IsPointIn(ByVal Point As MapPoint) As Boolean
        'returns true if Point is inside Points
        Dim I As Integer
        Dim InPoly As Boolean
        InPoly = False
        I = Count(True) - 1
        For J As Integer = 0 To Count(True) - 1
            ' An edge counts only when Point.Y lies in the half-open span between its end Ys and
            ' Point lies left of the edge's X at that height. The half-open span stops a ray
            ' through a shared vertex from counting twice. A horizontal edge never passes the Y
            ' test, so its Double division by zero cannot change the result.
            If ((Points(J).Y <= Point.Y And Point.Y < Points(I).Y) Or (Points(I).Y <= Point.Y And Point.Y < Points(J).Y)) And _
                (Point.X < (Points(I).X - Points(J).X) * (Point.Y - Points(J).Y) / (Points(I).Y - Points(J).Y) + Points(J).X) Then
                InPoly = Not InPoly
            End If
            I = J
        Next
        IsPointIn = InPoly
    End Function

    ''' <summary>
    ''' Sums (x2 - x1) * (y2 + y1) over every edge, including the wrap back to point 0. For
    ''' (0,0),(0,1),(1,1),(1,0) only the edge along y=1 contributes, 1 * 2 = 2, so the result is
    ''' True; reversing the order gives -2 and False.
    ''' </summary>
    Function ClockWiseness() As Boolean
        Dim CW As Double
        CW = 0
        For I As Integer = 0 To Points.Length - 1
            'cross product
            CW += (LineSegment(I).Point2.X - LineSegment(I).Point1.X) * _
                (LineSegment(I).Point2.Y + LineSegment(I).Point1.Y)
        Next
        ClockWiseness = CW > 0
    End Function

    ''' <summary>
    ''' Returns a new ring of shifted points; Name, Pen and HatchBrush are left unset.
    ''' </summary>
    Public Function Offset(ByVal XOffSet As Double, ByVal YOffSet As Double) As MapPoints
        Dim MyPoint As MapPoint
        Offset = New MapPoints
        For Each MyPoint In Points
            Offset.Add(MyPoint.Offset(XOffSet, YOffSet))
        Next
    End Function

    Public Function ConvexHull() As MapPoly
        'based on the jarvis algorithm
        Dim MinAng As Double
        Dim IHull As Integer
        Dim Hull As MapPoints
        Dim Culled As System.Collections.ArrayList
        Dim J As Integer
        Dim V As MapPoint
        Dim Hull0 As MapPoint
        Dim MinIndex As Integer
        Dim ThisHull As MapPoint
        Dim Ai As Double
        Dim PrevAngle As Double
        Dim K As Integer
        Dim HX As Double
        Dim HY As Double
        Dim TempV As MapPoint
        Dim TempAng As Double
        Culled = New System.Collections.ArrayList
        For Each V In Points
            Culled.Add(V)
        Next
        ' HullCull keeps only points lying on or beyond the box from GetMinMaxBox, shrinking the
        ' candidate set before wrapping.
        Culled = HullCull(Culled)
        Hull0 = Culled(0)
        MinIndex = 0
        ' The start vertex is the one with the lowest Y, ties broken by lowest X. It is removed
        ' from the candidates, so it is only reached again by the closing test.
        For J = 0 To Culled.Count - 1
            ThisHull = Culled(J)
            If ThisHull.Y < Hull0.Y OrElse _
                ThisHull.Y = Hull0.Y AndAlso _
                ThisHull.X < Hull0.X Then
                Hull0 = ThisHull
                MinIndex = J
            End If
        Next J
        Hull = New MapPoints
        Hull.Add(Hull0)
        Culled.RemoveAt(MinIndex)
        PrevAngle = 0
        ' Each pass picks the candidate with the smallest pseudo-angle from the last hull vertex
        ' that is not below PrevAngle, so the angles only rise as the wrap goes round; candidates
        ' whose X equals -1 are skipped.
        Do
            HX = Hull.Points(Hull.Count(False) - 1).X
            HY = Hull.Points(Hull.Count(False) - 1).Y
            Hull0 = Nothing
            Ai = 360.0
            IHull = 0
            For K = 0 To Culled.Count - 1
                TempV = Culled(K)
                If TempV.X <> -1 Then
                    TempAng = AngleValue(HX, HY, TempV.X, TempV.Y)
                    If TempAng >= PrevAngle And Ai > TempAng Then
                        Ai = TempAng
                        Hull0 = TempV
                        IHull = K
                    End If
                End If
            Next K
            ' The wrap ends when the direction back to the first hull vertex is at or below the
            ' best candidate's angle, meaning closing the ring turns no further than any remaining
            ' point. If no candidate qualified, Ai stays 360 and the test passes whenever MinAng
            ' is not below PrevAngle.
            MinAng = AngleValue(HX, HY, Hull.Points(0).X, Hull.Points(0).Y)
            If MinAng >= PrevAngle And Ai >= MinAng Then
                Exit Do
            End If
            Hull.Add(Hull0)
            Culled.RemoveAt(IHull)
            PrevAngle = Ai
        Loop
        ' The hull ring is returned as the single part of a new MapPoly; its last point does not
        ' repeat the first.
        ConvexHull = New MapPoly
        ConvexHull.Parts.Add(Hull)
    End Function

    ''' <summary>
    ''' Keeps a point when its X or Y reaches or passes a side of the box from GetMinMaxBox; points
    ''' strictly inside on both axes are dropped.
    ''' </summary>
    Private Function HullCull(ByVal points As System.Collections.ArrayList) As System.Collections.ArrayList
        Dim extent As MapRect
        Dim p As MapPoint
        Dim culled As System.Collections.ArrayList
        extent = GetMinMaxBox(points)
        culled = New System.Collections.ArrayList
        For Each p In points
            If p.X <= extent.Left OrElse p.X >= extent.Right OrElse _
                p.Y <= extent.Top OrElse p.Y >= extent.Bottom Then
                culled.Add(p)
            End If
        Next
        Return culled
    End Function

    ''' <summary>
    ''' Takes x1 as the larger X of p3 and p1, x2 as the smaller X of p4 and p2, y1 as the larger Y
    ''' of p3 and p4, and y2 as the smaller Y of p2 and p1. The box is built from those inner
    ''' coordinates of the four diagonal extremes.
    ''' </summary>
    Private Function GetMinMaxBox(ByVal points As System.Collections.ArrayList) As MapRect
        Dim p1 As MapPoint
        Dim p2 As MapPoint
        Dim p3 As MapPoint
        Dim p4 As MapPoint
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        GetMinMaxCorners(points, p3, p4, p1, p2)
        x1 = p3.X
        y1 = p3.Y
        x2 = p4.X
        If y1 < p4.Y Then y1 = p4.Y
        If x2 > p2.X Then x2 = p2.X
        y2 = p2.Y
        If x1 < p1.X Then x1 = p1.X
        If y2 > p1.Y Then y2 = p1.Y
        Return New MapRect(y1, y2, x1, x2, "")
    End Function

    ''' <summary>
    ''' Each test keeps the point that maximises one diagonal score: ul the smallest x+y, ur the
    ''' largest x-y, ll the largest y-x and lr the largest x+y. Ties keep the earlier point because
    ''' the comparisons are strict; points(0) seeds all four, so the list must not be empty.
    ''' </summary>
    Private Sub GetMinMaxCorners(ByVal points As System.Collections.ArrayList, ByRef ul As MapPoint, ByRef ur As MapPoint, ByRef ll As MapPoint, ByRef lr As MapPoint)
        Dim p As MapPoint
        ul = points(0)
        ur = ul
        ll = ul
        lr = ul
        For Each p In points
            If -p.X - p.Y > -ul.X - ul.Y Then ul = p
            If p.X - p.Y > ur.X - ur.Y Then ur = p
            If -p.X + p.Y > -ll.X + ll.Y Then ll = p
            If p.X + p.Y > lr.X + lr.Y Then lr = p
        Next
    End Sub

    ''' <summary>
    ''' Pseudo-angle in degrees: the diamond ratio dy/(|dx|+|dy|) is shifted per quadrant so it
    ''' rises with the true angle without trigonometry. For example, (1,1) gives 0.5 and 45, (-1,0)
    ''' gives 2 and 180, (-1,-1) gives 2.5 and 225, and (0,-1) gives 3 and 270.
    ''' </summary>
    Private Function AngleValue(ByVal x1 As Double, ByVal y1 As Double, _
        ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim dx As Double
        Dim dy As Double
        Dim ax As Double
        Dim ay As Double
        Dim t As Double
        dx = x2 - x1
        ax = Math.Abs(dx)
        dy = y2 - y1
        ay = Math.Abs(dy)
        ' Coincident points get 4, that is 360, which the strict Ai > TempAng test in ConvexHull
        ' never prefers over its starting Ai.
        If ax + ay = 0 Then
            t = 4
        Else
            t = (dy) / (ax + ay)
        End If
        If dx < 0 Then
            t = 2 - t
        ElseIf dy < 0 Then
            t = 4 + t
        End If
        Return t * 90.0
    End Function

    ''' <summary>
    ''' Takes the cross product of each segment with the next one around the closed ring, the last
    ''' pairing with the first through Mod. Once both a negative and a positive turn have appeared,
    ''' the ring bends both ways and True returns early. Zero products from collinear edges set
    ''' neither flag.
    ''' </summary>
    Public Function IsConcave() As Boolean
        Dim Convex As Boolean
        Dim Concave As Boolean
        Dim C As Double 'cross product
        Convex = False
        Concave = False
        For I As Integer = 0 To Points.Length - 1
            C = LineSegment(I).CrossProd(LineSegment((I + 1) Mod Points.Length))
            If C < 0.0 Then Convex = True
            If C > 0.0 Then Concave = True
            If Convex And Concave Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Totals the segment lengths; Closed adds the edge back to the first point unless the ring
    ''' already repeats it.
    ''' </summary>
    Public Function Length(ByVal Closed As Boolean) As Double
        Dim L As Double
        Dim LS() As MapLineSegment
        L = 0.0
        LS = ToLineSegments(Closed)
        For Each M As MapLineSegment In LS
            L = L + M.Length
        Next
        Return L
    End Function

    ''' <summary>
    ''' Same summation as Length but in miles per segment, so both totals cover exactly the same
    ''' segments.
    ''' </summary>
    Public Function LengthInMiles(ByVal Closed As Boolean) As Double
        Dim L As Double
        Dim LS() As MapLineSegment
        L = 0.0
        LS = ToLineSegments(Closed)
        For Each M As MapLineSegment In LS
            L = L + M.LengthInMiles
        Next
        Return L
    End Function

    ''' <summary>
    ''' Reverses vertex order, which flips the result of ClockWiseness; only Name is carried across.
    ''' </summary>
    Public Function Declockwise() As MapPoints
        Dim I As Integer 'index
        Declockwise = New MapPoints
        ReDim Declockwise.Points(Points.Length - 1)
        Declockwise.Name = Name
        For I = 0 To Points.Length - 1
            Declockwise.Points(Points.Length - 1 - I) = Points(I)
        Next
    End Function

    ''' <summary>
    ''' Ignores this instance's vertices because the parameter Points shadows the field. Each
    ''' coordinate is Rnd() scaled by the picture box size, so values fall in [0, Width) and [0,
    ''' Height).
    ''' </summary>
    Public Function RandPoints(ByVal Points As Integer, ByRef DrawingArea As _
                               System.Windows.Forms.PictureBox) As MapPoints
        Dim I As Integer
        RandPoints = New MapPoints
        ReDim RandPoints.Points(Points - 1)
        For I = 0 To Points - 1
            RandPoints.Points(I) = New MapPoint(Rnd() * DrawingArea.Width, Rnd() * DrawingArea.Height, "")
        Next
    End Function

    ''' <summary>
    ''' Builds a new ring of transformed points in the same order and keeps Name.
    ''' </summary>
    Public Function Transform(ByVal T As Transforms) As MapPoints
        Dim I As Integer
        Transform = New MapPoints
        ReDim Transform.Points(Points.Length - 1)
        Transform.Name = Name
        For I = 0 To Points.Length - 1
            Transform.Points(I) = Points(I).Transform(T)
        Next
    End Function

    ''' <summary>
    ''' Joins point strings with ':' by prefixing each one and then dropping the first character, so
    ''' three points give a:b:c; FromString splits on the same separator.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim P As MapPoint 'holder for each point as its processed
        Dim Str As System.Text.StringBuilder 'used to store the string for all points
        If Points.Length = 0 Then
            ToString = ""
            Exit Function
        End If
        Str = New System.Text.StringBuilder
        For Each P In Points
            Str.Append(":" & P.ToString)
        Next
        Return Str.ToString.Substring(1)
    End Function

    ''' <summary>
    ''' Replaces the whole array with one point per ':'-separated piece, so a point's own text must
    ''' not contain ':' for the round trip through ToString to hold.
    ''' </summary>
    Public Sub FromString(ByVal Point As String)
        Dim P As String()
        P = Point.Split(":".ToCharArray)
        ReDim Points(P.Length - 1)
        For P1 As Integer = 0 To P.Length - 1
            Points(P1) = New MapPoint(P(P1), "")
        Next
    End Sub

    ''' <summary>
    ''' Exchanges the two references passed ByRef, so both caller variables change.
    ''' </summary>
    Public Shared Sub Swap(ByRef A As MapPoint, ByRef B As MapPoint)
        Dim T As MapPoint
        T = A
        A = B
        B = T
    End Sub

    ''' <summary>
    ''' Scans every vertex for the X and Y range, with Top tracking the largest Y and Bottom the
    ''' smallest; an empty array returns Nothing.
    ''' </summary>
    Public Function Extent(Optional ByVal MapCoords As MapCoordinates = Nothing) As MapRect
        Dim I As Integer
        If Points.Length = 0 Then
            Extent = Nothing
            Exit Function
        End If
        Extent = New MapRect(Points(0).Y, Points(0).Y, Points(0).X, Points(0).X, "")
        For I = 1 To Points.Length - 1
            If Points(I).X < Extent.Left Then Extent.Left = Points(I).X
            If Points(I).X > Extent.Right Then Extent.Right = Points(I).X
            If Points(I).Y > Extent.Top Then Extent.Top = Points(I).Y
            If Points(I).Y < Extent.Bottom Then Extent.Bottom = Points(I).Y
        Next
        If MapCoords IsNot Nothing Then
            'convert map points into screen points
            Dim MP As MapPoint
            ' Each corner is converted on its own, so the pixel rectangle follows whatever axis
            ' orientation MapCoords applies.
            MP = New MapPoint(Extent.TopLeft, "")
            Extent.Top = MP.ToPixPointF(MapCoords).Y
            Extent.Left = MP.ToPixPointF(MapCoords).X
            MP = New MapPoint(Extent.BottomRight, "")
            Extent.Bottom = MP.ToPixPointF(MapCoords).Y
            Extent.Right = MP.ToPixPointF(MapCoords).X
        End If
    End Function

    ''' <summary>
    ''' Requires poly's first vertex to be inside or on this ring, then checks every closed edge of
    ''' poly with the segment test; one failing edge decides False.
    ''' </summary>
    Public Function Contains(ByVal poly As MapPoints) As Boolean
        Dim i As MapLineSegment
        Dim lb As MapLineSegment()
        Dim la As MapLineSegment()

        If Not IsPointIn(poly.Points(0)) AndAlso Not OnEdge(poly.Points(0), True) Then
            Return False
        End If

        la = ToLineSegments(True)
        lb = poly.ToLineSegments(True)
        For Each i In lb
            If Not Contains(i, la) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Decides whether segment ls lies within the closed ring whose edges are ls1. The first pass
    ''' handles ls running along an edge: the part on that edge is accepted, and the leftover pieces
    ''' out to the nearest points on that edge are checked recursively.
    ''' </summary>
    Private Function Contains(ByVal ls As MapLineSegment, ByRef ls1() As MapLineSegment) As Boolean
        Dim a As MapLineSegment
        Dim b As MapLineSegment
        Dim c As MapLineSegment
        Dim d As MapLineSegment
        Dim ts As MapLineSegment
        Dim ip As MapPoint
        Dim l As MapLineSegment

        For Each a In ls1
            If ls.IsCoincident(a) Then
                If a.Intersects(ls.Point1) Then
                    If a.Intersects(ls.Point2) Then
                        Return True
                    Else
                        b = New MapLineSegment(ls.Point2, ls.Point2.NearestPointOnLine(a), "")
                        Return Contains(b, ls1)
                    End If
                ElseIf a.Intersects(ls.Point2) Then
                    c = New MapLineSegment(ls.Point1, ls.Point1.NearestPointOnLine(a), "")
                    Return Contains(c, ls1)
                Else
                    d = New MapLineSegment(ls.Point1, ls.Point1.NearestPointOnLine(a), "")
                    If Not Contains(d, ls1) Then
                        Return False
                    End If

                    d = New MapLineSegment(ls.Point2, ls.Point2.NearestPointOnLine(a), "")
                    Return Contains(d, ls1)
                End If
            End If
        Next

        ' Second pass: an end touching an edge is fine if the other end is inside. If both ends
        ' touch the boundary, the segment is halved at its midpoint and each half is rechecked,
        ' since it could pass outside between them.
        For Each ts In ls1
            If ts.Intersects(ls.Point1) Then
                'p2 is on the edge of polygon
                If OnEdge(ls.Point2, True) Then
                    'check the mid point
                    ip = ls.MidPoint
                    l = New MapLineSegment(ls.Point1, ip, "")
                    If Not Contains(l, ls1) Then Return False
                    l = New MapLineSegment(ip, ls.Point2, "")
                    If Not Contains(l, ls1) Then Return False
                Else
                    If Not IsPointIn(ls.Point2) Then
                        Return False
                    End If
                End If
            ElseIf ts.Intersects(ls.Point2) Then
                'p1 is on the edge of polygon
                If OnEdge(ls.Point1, True) Then
                    ip = ls.MidPoint
                    l = New MapLineSegment(ls.Point1, ip, "")
                    If Not Contains(l, ls1) Then Return False
                    l = New MapLineSegment(ip, ls.Point2, "")
                    If Not Contains(l, ls1) Then Return False
                Else
                    If Not IsPointIn(ls.Point1) Then
                        Return False
                    End If
                End If
            Else
                ' A crossing at an edge's own endpoint is a vertex touch, so the two pieces either
                ' side of ip are rechecked. A crossing in the middle of an edge means ls leaves
                ' the ring, giving False.
                ip = ts.IntersectsLineAt(ls)
                If ip IsNot Nothing Then
                    'intersected at ip, but have to account for a corner
                    If ts.Point1.Equals(ip) OrElse ts.Point2.Equals(ip) Then
                        l = New MapLineSegment(ip, ls.Point1, "")
                        If Not Contains(l, ls1) Then Return False
                        l = New MapLineSegment(ip, ls.Point2, "")
                        If Not Contains(l, ls1) Then Return False
                    Else
                        Return False
                    End If
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Tests p against the ring's segments, with ClosePoly deciding whether the closing edge is
    ''' included.
    ''' </summary>
    Public Function OnEdge(ByVal p As MapPoint, ByVal ClosePoly As Boolean) As Boolean
        Dim ls() As MapLineSegment
        ls = ToLineSegments(ClosePoly)
        Return OnEdge(p, ls)
    End Function

    Public Function OnEdge(ByVal p As MapPoint, ByVal ls() As MapLineSegment) As Boolean
        For Each a As MapLineSegment In ls
            If a.Intersects(p) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Stricter than Contains: the first vertex must pass IsPointIn alone, and any intersection
    ''' Intersects reports between an edge of this ring and an edge of thispart rejects the part,
    ''' where Contains would follow the edges along the boundary.
    ''' </summary>
    Public Function CompletelyContains(ByVal thispart As MapPoints) As Boolean
        If Not IsPointIn(thispart.Points(0)) Then Return False
        Dim ls() As MapLineSegment
        Dim ls2() As MapLineSegment
        ls = ToLineSegments(True)
        ls2 = thispart.ToLineSegments(True)
        For Each a As MapLineSegment In ls
            For Each a2 As MapLineSegment In ls2
                If a.Intersects(a2) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function

End Class

''' <summary>
''' Groups several MapPoints rings under one Name; Part stays Nothing until the first Add.
''' </summary>
Public Class MapParts
    Public Name As String
    Public Part() As MapPoints

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Deep copy through the MapPoints copy constructor; every copied part takes Named as its name,
    ''' replacing the source part names.
    ''' </summary>
    Public Sub New(ByVal prts As MapParts, ByVal Named As String)
        ReDim Part(prts.Count - 1)
        For i As Integer = 0 To prts.Count - 1
            Part(i) = New MapPoints(prts.Part(i), Named)
        Next
        Me.Name = Named
    End Sub

    Public Sub New(ByVal points As MapPoints, Optional ByVal Named As String = "")
        Add(points)
        Me.Name = Named
    End Sub

    ''' <summary>
    ''' Stores the given object itself, growing Part by one slot per call.
    ''' </summary>
    Public Sub Add(ByVal points As MapPoints)
        If Part Is Nothing Then
            ReDim Part(0)
        Else
            ReDim Preserve Part(UBound(Part) + 1)
        End If
        Part(UBound(Part)) = points
        If points.Name IsNot Nothing Then Part(UBound(Part)).Name = points.Name
        If points.Pen IsNot Nothing Then Part(UBound(Part)).Pen = points.Pen
        If points.HatchBrush IsNot Nothing Then Part(UBound(Part)).HatchBrush = points.HatchBrush
    End Sub

    Public Sub Clear()
        Erase Part
    End Sub

    Public Function Count() As Integer
        Return Part.Length
    End Function

    ''' <summary>
    ''' Concatenates each part's segments in part order; no segment joins one part to the next, and
    ''' the result is Nothing when the parts yield no segments.
    ''' </summary>
    Public Function ToLineSegments(Optional ByVal ClosePoly As Boolean = False) As MapLineSegment()
        Dim lines() As MapLineSegment
        Dim thisline() As MapLineSegment
        For Each p As MapPoints In Part
            thisline = p.ToLineSegments(ClosePoly)
            For Each l As MapLineSegment In thisline
                If lines Is Nothing Then
                    ReDim lines(0)
                Else
                    ReDim Preserve lines(UBound(lines) + 1)
                End If
                lines(UBound(lines)) = l
            Next
        Next
        Return lines
    End Function

End Class

End Namespace
