' Holds a multi-part polyline or polygon, depending on ClosePoly, as point lists in Parts, and
' answers geometric questions about it. Most methods flatten Parts into line segments, passing
' ClosePoly so that a closing edge is included or left out. They then compare segments pairwise
' for self-crossing, minimum distance, tolerance matching or crossing points. ToString and
' FromString convert the shape to and from text, and _Simplify thins each part in place with a
' recursive Douglas-Peucker pass. Every method reads Parts at call time, so FromString and
' TransformMe, which replace parts, change the result of every later query.
Namespace PolyMap
Public Class MapShape
    Public Name As String
    Protected ClosePoly As Boolean 'whether or not to close the polygon, or treat it as a connection (line, huwy)
    ''' <summary>
    ''' Each entry of Parts.Part is one MapPoints path or ring, and every method here loops over
    ''' those entries.
    ''' </summary>
    Public Parts As New MapParts
    Public Pen As Pen
    Public HatchBrush As System.Drawing.Drawing2D.HatchBrush

    ''' <summary>
    ''' Returns True when two segments cross at a point that is not an endpoint of either. Segments
    ''' from all parts share one list, so a crossing between two different parts also counts. For
    ''' example, a closed square gives four segments that touch only at corners, so the result is
    ''' False.
    ''' </summary>
    Public Function Complex() As Boolean
        'check if any lines intersect themselves
        Dim lines() As MapLineSegment
        Dim mp As MapPoints
        Dim linelist() As MapLineSegment
        Dim ml As MapLineSegment
        Dim nml As MapLineSegment
        'add all segments into a single list
        For Each mp In Parts.Part
            ' ClosePoly decides whether the edge from the last point back to the first is added.
            linelist = mp.ToLineSegments(Me.ClosePoly)
            For Each ml In linelist
                If lines Is Nothing Then
                    ReDim lines(0)
                Else
                    ' The array grows by one slot per segment, and lines stays Nothing until the
                    ' first segment arrives.
                    ReDim Preserve lines(lines.Length)
                End If
                nml = New MapLineSegment(ml.Point1, ml.Point2, "")
                lines(lines.Length - 1) = nml
            Next
        Next
        'now loop over the list and look for intersects
        If lines Is Nothing Then Return False
        Dim pt As MapPoint
        For i As Integer = 0 To lines.Length - 2
            ' Starting j at i+1 visits each unordered pair once and never compares a segment with
            ' itself.
            For j As Integer = i + 1 To lines.Length - 1
                If lines(i).Intersects(lines(j)) Then 'if this poly is simple, they can only touch
                    pt = lines(i).IntersectsLineAt(lines(j))
                    ' Neighbouring segments always share a vertex, so touching at an endpoint is
                    ' allowed and only an interior crossing returns True.
                    If Not (pt.Equals(lines(i).Point1) Or pt.Equals(lines(i).Point2) Or pt.Equals(lines(j).Point1) Or pt.Equals(lines(j).Point2)) Then
                        Return True
                    End If
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Starts the box at the first point and widens it with each later point. Top takes the largest
    ''' Y and Bottom the smallest. For points (1,5) and (3,2), this gives Left 1, Right 3, Top 5 and
    ''' Bottom 2.
    ''' </summary>
    Public Function Extent(Optional ByVal MapCoords As MapCoordinates = Nothing) As MapRect
        Dim re As MapRect
        For Each mp As MapPoints In Parts.Part
            For Each pt As MapPoint In mp.Points
                If re Is Nothing Then
                    re = New MapRect(pt.Y, pt.Y, pt.X, pt.X, "")
                Else
                    If pt.X < re.Left Then
                        re.Left = pt.X
                    End If
                    If pt.X > re.Right Then
                        re.Right = pt.X
                    End If
                    If pt.Y > re.Top Then
                        re.Top = pt.Y
                    End If
                    If pt.Y < re.Bottom Then
                        re.Bottom = pt.Y
                    End If
                End If
            Next
        Next
        If MapCoords IsNot Nothing Then 'return in logical coordinates
            Dim mp As MapPoint
            mp = New MapPoint(re.TopLeft, "")
            ' Each corner is captured into mp before its fields are overwritten. BottomRight reads
            ' Bottom and Right, which the first conversion leaves untouched.
            re.Top = mp.ToPixPointF(MapCoords).Y
            re.Left = mp.ToPixPointF(MapCoords).X
            mp = New MapPoint(re.BottomRight, "")
            re.Bottom = mp.ToPixPointF(MapCoords).Y
            re.Right = mp.ToPixPointF(MapCoords).X
        End If
        Return re
    End Function
    ''' <summary>
    ''' Writes "x,y,x,y" per part and joins parts with ":". For example, parts (1,2),(3,4) and (5,6)
    ''' give "1,2,3,4:5,6". Substring(1) strips the leading separator. Numbers are written in the
    ''' invariant culture, so a decimal comma never splits fields.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim re As New Text.StringBuilder
        For Each mp As MapPoints In Parts.Part
            Dim sb As New Text.StringBuilder
            For Each pt As MapPoint In mp.Points
                sb.Append("," & pt.ToString)
            Next
            ' Drops the part's leading comma. An empty part leaves sb empty but still adds a ':'
            ' separator.
            If sb.Length > 0 Then sb.Remove(0, 1)
            re.Append(":" & sb.ToString)
        Next
        If re.Length = 0 Then Return ""
        Return re.ToString.Substring(1)
    End Function
    ''' <summary>
    ''' Splits the text into parts on ':' and reads each part's values as X,Y pairs using the
    ''' invariant culture. For "1,2,3,4:5,6" it builds the part (1,2),(3,4) and the part (5,6). An
    ''' odd number of values makes p(j+1) go out of range, and text that is not a number throws from
    ''' Double.Parse. Parts has already been replaced when either happens.
    ''' </summary>
    Public Sub FromString(ByVal s As String)
        Parts = New MapParts
        Dim m As MapPoints
        For Each part As String In s.Split(":"c)
            m = New MapPoints
            ' An empty part string splits into a single empty field, and Double.Parse throws on
            ' it.
            Dim p() As String = part.Split(","c)
            For j As Integer = 0 To p.Length - 1 Step 2
                m.Add(New MapPoint(Double.Parse(p(j), System.Globalization.CultureInfo.InvariantCulture), Double.Parse(p(j + 1), System.Globalization.CultureInfo.InvariantCulture), ""))
            Next
            Parts.Add(m)
        Next
    End Sub

    ''' <summary>
    ''' Tol is a plain distance that is squared once here, so the recursion compares squared
    ''' distances and never takes a square root. Parts with fewer than two points are left as they
    ''' are.
    ''' </summary>
    Protected Sub _Simplify(ByVal Tol As Double)
        'simplified implementation of the Douglas-Peucker algorithm
        Dim Tol2 As Double = Tol ^ 2

        For Each p As MapPoints In Parts.Part
            If p.Count >= 2 Then
                Dim Count As Integer = p.Count
                Dim Marker(Count) As Boolean
                For i As Integer = 0 To Count - 1 : Marker(i) = False : Next
                ' The first and last points are always kept, and the recursion starts from the
                ' span between them.
                Marker(0) = True
                Marker(Count - 1) = True
                SimplifyFlt2D(Tol2, p, Marker, 0, Count - 1)
                Dim NeededCount As Integer = 0
                For i As Integer = 0 To Count - 1
                    If Marker(i) Then NeededCount += 1
                Next
                ' A closed part cut down to its two endpoints would fall to a line, so every
                ' interior point is kept instead. For example, (0,0),(1,0.1),(2,0) with Tol 0.5
                ' would drop its middle point, but when ClosePoly is set all three points stay.
                If ClosePoly And NeededCount = 2 Then
                    For i As Integer = 1 To Count - 2
                        If Not Marker(i) Then
                            Marker(i) = True
                            NeededCount += 1
                        End If
                    Next
                End If
                Dim j As Integer
                j = 0
                ' Kept points are moved forward in place. Because j never exceeds i, no point is
                ' overwritten before it has been read.
                For i As Integer = 0 To Count - 1
                    If Marker(i) Then
                        p.Points(j) = p.Points(i)
                        j += 1
                    End If
                Next
                ReDim Preserve p.Points(NeededCount - 1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the interior point between j and k that lies farthest from segment A-B. If its squared
    ''' distance is above Tol2, it marks that point and repeats on both halves.
    ''' </summary>
    Private Sub SimplifyFlt2D(ByRef Tol2 As Double, ByRef Orig As MapPoints, ByRef Marker() As Boolean, ByVal j As Integer, ByVal k As Integer)
        Dim i As Integer = 0
        Dim ifound As Integer = 0
        Dim dist2 As Double = 0
        Dim L2 As Double = 0
        Dim pB As Double = 0
        Dim co As Double = 0
        Dim qr As Double = 0
        Dim A As New MapPoint
        Dim B As New MapPoint
        Dim V As New MapPoint
        Dim W As New MapPoint
        Dim ProjPt As New MapPoint

        ' A span with no interior points ends the recursion.
        If k <= j + 1 Then Exit Sub
        A = Orig.Points(j)
        B = Orig.Points(k)
        V = VecMinInt2D(B, A)
        L2 = DotProdInt2D(V, V)
        dist2 = 0
        ifound = 0
        For i = j + 1 To k - 1
            W = VecMinInt2D(Orig.Points(i), A)
            co = DotProdInt2D(W, V)
            ' co measures how far W projects along V. At or below 0 the nearest point is A, and
            ' above L2 it is B. When A equals B, V is zero and co is 0, so the division below runs
            ' only when L2 is greater than 0.
            If co <= 0 Then
                qr = DistSquaredInt2D(Orig.Points(i), A)
            Else
                If co > L2 Then
                    qr = DistSquaredInt2D(Orig.Points(i), B)
                Else
                    Try
                        pB = co / L2
                    Catch ex As Exception
                        pB = 0
                    End Try
                    ' For A(0,0), B(4,0) and the point (1,1): co is 4 and L2 is 16, so pB is 0.25,
                    ' the projected point is (1,0) and qr is 1.
                    ProjPt.X = A.X + pB * V.X
                    ProjPt.Y = A.Y + pB * V.Y
                    qr = DistSquaredInt2D(Orig.Points(i), ProjPt)
                End If
            End If
            ' The comparison is strict, so when distances tie the earliest point is chosen.
            If qr > dist2 Then
                ifound = i
                dist2 = qr
            End If
        Next
        If dist2 > Tol2 Then
            Marker(ifound) = True
            SimplifyFlt2D(Tol2, Orig, Marker, j, ifound)
            SimplifyFlt2D(Tol2, Orig, Marker, ifound, k)
        End If
    End Sub

    ''' <summary>
    ''' These helpers treat MapPoint as a plain 2D vector. This one returns A minus B, component by
    ''' component.
    ''' </summary>
    Private Function VecMinInt2D(ByVal A As MapPoint, ByVal B As MapPoint) As MapPoint
        Dim C As New MapPoint
        C.X = A.X - B.X
        C.Y = A.Y - B.Y
        Return C
    End Function

    Private Function DotProdInt2D(ByVal A As MapPoint, ByVal B As MapPoint) As Double
        Return (A.X * B.X + A.Y * B.Y)
    End Function

    Private Function DistSquaredInt2D(ByVal A As MapPoint, ByVal B As MapPoint) As Double
        Return (NormSquaredInt2D(VecMinInt2D(A, B)))
    End Function

    Private Function NormSquaredInt2D(ByVal A As MapPoint) As Double
        Return (A.X * A.X + A.Y * A.Y)
    End Function


    ''' <summary>
    ''' Adds up the length of every part, each including its closing edge when ClosePoly is set.
    ''' </summary>
    Public Function Length() As Double
        Dim TotalLen As Double = 0
        For Each MP As MapPoints In Parts.Part
            TotalLen += MP.Length(Me.ClosePoly)
        Next
        Return TotalLen
    End Function

    Public Function LengthInMiles() As Double
        Dim TotalLen As Double = 0
        For Each MP As MapPoints In Parts.Part
            TotalLen += MP.LengthInMiles(Me.ClosePoly)
        Next
        Return TotalLen
    End Function

    Public Function PointCount() As Integer
        Dim Count As Integer = 0
        For I As Integer = 0 To Parts.Count - 1
            Count += Parts.Part(I).Count
        Next
        Return Count
    End Function

    ''' <summary>
    ''' Flattens all parts into one list in order, and the boundaries between parts are lost.
    ''' </summary>
    Public Function ToMapPoints() As MapPoints
        Dim re As New MapPoints
        For Each mp As MapPoints In Parts.Part
            For Each MP2 As MapPoint In mp.Points
                re.Add(MP2)
            Next
        Next
        Return re
    End Function

    Public Sub TransformMe(ByVal T As Transforms)
        For I As Integer = 0 To Parts.Part.Length - 1
            'already thought about just sending the transforms one at a time, but 
            'transform can alter the number of points, figure this is the best way to handle it
            Parts.Part(I) = Parts.Part(I).Transform(T)
        Next
    End Sub

    ''' <summary>
    ''' Returns the point itself when it lies exactly on a segment, meaning the distance equals 0.0,
    ''' and Nothing otherwise. It passes False instead of ClosePoly when building segments.
    ''' </summary>
    Public Function IntersectsAt(ByVal Point As MapPoint) As MapPoint
        For Each line As MapLineSegment In Parts.ToLineSegments(False)
            If Point.DistanceTo(line) = 0.0 Then
                Return Point
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds one entry for each segment that Line crosses, in segment order.
    ''' </summary>
    Public Function IntersectsAt(ByVal Line As MapLineSegment) As MapPoints
        Dim re As New MapPoints
        Dim mp As MapPoint
        For Each line2 As MapLineSegment In Parts.ToLineSegments(False)
            mp = line2.IntersectsLineAt(Line)
            If mp IsNot Nothing Then
                re.Add(mp)
            End If
        Next
        Return re
    End Function
    ''' <summary>
    ''' Checks every segment of this shape against every segment of Line, so the cost is the product
    ''' of their segment counts.
    ''' </summary>
    Public Function IntersectsAt(ByVal Line As MapLine) As MapPoints
        Dim re As New MapPoints
        Dim mp As MapPoint
        For Each mapline As MapLineSegment In Parts.ToLineSegments(False)
            For Each lineseg As MapLineSegment In Line.Parts.ToLineSegments(False)
                mp = mapline.IntersectsLineAt(lineseg)
                If mp IsNot Nothing Then
                    re.Add(mp)
                End If
            Next
        Next
        Return re
    End Function

    Public Function IntersectsAt(ByVal Polygon As MapPoly) As MapPoints
        'return the list of points where the polygon intersects this shape
        Dim re As New MapPoints
        Dim mp As MapPoint
        For Each line As MapLineSegment In Parts.ToLineSegments(False)
            ' This shape's segments are built with False, while the polygon's are built with its
            ' own ClosePoly, so its closing edge is tested.
            For Each lineseg As MapLineSegment In Polygon.Parts.ToLineSegments(Polygon.ClosePoly)
                mp = line.IntersectsLineAt(lineseg)
                If mp IsNot Nothing Then
                    re.Add(mp)
                End If
            Next
        Next
        Return re
    End Function

    Public Function PointWithinTOL(ByVal Point As MapPoint, Optional ByVal TOL As Double = 0, Optional ByVal InMiles As Boolean = False) As Boolean
        'does point fall within TOL of a line (linesegments that make up each part) in the shape?
        'if so, we consider the two the same
        For Each mp As MapPoints In Parts.Part
            ' Subtracting 1 for open shapes skips the closing edge. A 4-point open part tests
            ' segments 0 to 2, and a closed one tests 0 to 3.
            For i As Integer = 0 To mp.Points.Length - 1 - CInt(IIf(ClosePoly, 0, 1))
                If InMiles Then
                    ' TOL must be in the same unit as the distance chosen by InMiles.
                    If Point.DistanceToInMiles(mp.LineSegment(i)) <= TOL Then
                        Return True
                    End If
                Else
                    If Point.DistanceTo(mp.LineSegment(i)) <= TOL Then
                        Return True
                    End If
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' The check runs both ways: every vertex of each shape must lie within TOL of some segment of
    ''' the other. So the same path drawn with a different number of vertices can still count as the
    ''' same. A shape and a polygon never match if their closure differs.
    ''' </summary>
    Public Function Same(ByVal m As MapShape, Optional ByVal TOL As Double = 0, Optional ByVal InMiles As Boolean = False) As Boolean
        If Me.ClosePoly <> m.ClosePoly Then
            Return False
        End If
        'check all m points are close to our segs
        For Each mp As MapPoints In m.Parts.Part
            For Each MP2 As MapPoint In mp.Points
                If Not PointWithinTOL(MP2, TOL, InMiles) Then
                    Return False
                End If
            Next
        Next
        'now, check all of our points are close to m segs
        For Each mp As MapPoints In Parts.Part
            For Each MP2 As MapPoint In mp.Points
                If Not m.PointWithinTOL(MP2, TOL, InMiles) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function
    Public Function intersects_TOL(ByVal shape As MapShape, ByVal tol As Double, ByVal InMiles As Boolean) As Boolean
        ' True when the closest approach between the two shapes' segments is within tol.
        Return (Me._DistanceTo(shape, InMiles) <= tol)
    End Function

    ''' <summary>
    ''' Brute-force minimum over every pair of segments from both shapes. The result is seeded with
    ''' the first pair, so an empty segment list throws when it indexes element 0.
    ''' </summary>
    Protected Function _DistanceTo(ByVal shape As MapShape, Optional ByVal InMiles As Boolean = False) As Double
        'calculate smallest distance between this shape and input shape
        'method: form each line and compare distances between the two
        Dim mylinesegs() As MapLineSegment = Parts.ToLineSegments(Me.ClosePoly)
        Dim shapelinesegs() As MapLineSegment = shape.Parts.ToLineSegments(shape.ClosePoly)
        ' IIf evaluates both of its arguments, so the plain distance and the distance in miles are
        ' both computed on every call.
        Dim distance As Double = CDbl(IIf(InMiles, mylinesegs(0).DistanceToInMiles(shapelinesegs(0)), mylinesegs(0).DistanceTo(shapelinesegs(0))))
        Dim soFarSoGood As Double = distance
        For Each mylineseg As MapLineSegment In mylinesegs
            For Each shapelineseg As MapLineSegment In shapelinesegs
                distance = CDbl(IIf(InMiles, mylineseg.DistanceToInMiles(shapelineseg), mylineseg.DistanceTo(shapelineseg)))
                If distance < soFarSoGood Then soFarSoGood = distance
            Next
        Next
        Return soFarSoGood
    End Function

    Protected Function _DistanceTo(ByVal lineseg As MapLineSegment, Optional ByVal InMiles As Boolean = False) As Double
        'calculate smallest distance between this shape and input lineseg
        'method: form each line and compare distances between the two
        Dim mylinesegs() As MapLineSegment = Parts.ToLineSegments(Me.ClosePoly)
        Dim distance As Double = CDbl(IIf(InMiles, mylinesegs(0).DistanceToInMiles(lineseg), mylinesegs(0).DistanceTo(lineseg)))
        Dim soFarSoGood As Double = distance
        For Each mylineseg As MapLineSegment In mylinesegs
            distance = CDbl(IIf(InMiles, mylineseg.DistanceToInMiles(lineseg), mylineseg.DistanceTo(lineseg)))
            If distance < soFarSoGood Then soFarSoGood = distance
        Next
        Return soFarSoGood
    End Function

    Protected Function _DistanceTo(ByVal point As MapPoint, Optional ByVal InMiles As Boolean = False) As Double
        'calculate smallest distance between this shape and input point
        'method: form each line and compare distances between the two
        Dim mylinesegs() As MapLineSegment = Parts.ToLineSegments(Me.ClosePoly)
        ' The seed is the distance to the first vertex. That is never smaller than the distance to
        ' the first segment, so the loop's first step replaces it or matches it.
        Dim distance As Double = CDbl(IIf(InMiles, point.DistanceToInMiles(mylinesegs(0).Point1), point.DistanceTo(mylinesegs(0).Point1)))
        Dim soFarSoGood As Double = distance
        For Each mylineseg As MapLineSegment In mylinesegs
            distance = CDbl(IIf(InMiles, point.DistanceToInMiles(mylineseg), point.DistanceTo(mylineseg)))
            If distance < soFarSoGood Then soFarSoGood = distance
        Next
        Return soFarSoGood
    End Function
End Class
End Namespace
