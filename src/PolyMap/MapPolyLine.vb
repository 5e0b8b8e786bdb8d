Namespace PolyMap
''' <summary>
''' Open shape (road, line): each part is a chain of points with no closing segment.
''' </summary>
Public Class MapLine
    Inherits MapShape

    Public Sub New()
        ClosePoly = False
    End Sub
    ''' <summary>
    ''' "name,x,y,x,y,…" or plain "x,y,x,y,…", parts joined by ":". Taken as Object so that text
    ''' held in an ArrayList can be passed as it is, which the MapLineSegment overload would
    ''' otherwise make ambiguous.
    ''' </summary>
    Public Sub New(ByVal ShapeString As Object)
        Me.New()
        FromShapeString(CStr(ShapeString))
    End Sub
    Public Sub New(ByVal ShapeString As String, ByVal Named As String)
        Me.New(ShapeString)
        Name = Named
    End Sub
    Public Sub New(ByVal Segment As MapLineSegment)
        Me.New()
        Dim pts As New MapPoints
        pts.Add(New MapPoint(Segment.Point1))
        pts.Add(New MapPoint(Segment.Point2))
        Parts.Add(pts)
        Name = Segment.Name
    End Sub

    ''' <summary>
    ''' Douglas-Peucker with tolerance Tol in map units, applied to this line, which is returned.
    ''' </summary>
    Public Function Simplify(ByVal Tol As Double) As MapLine
        _Simplify(Tol)
        Return Me
    End Function

    Public Function Intersects(ByVal Polygon As MapPoly) As Boolean
        Return Polygon.Intersects(Me)
    End Function

    Public Function DistanceTo(ByVal Point As MapPoint) As Double
        Return _DistanceTo(Point, False)
    End Function
    Public Function DistanceToInMiles(ByVal Point As MapPoint) As Double
        Return _DistanceTo(Point, True)
    End Function

    ''' <summary>
    ''' The point halfway along each part.
    ''' </summary>
    Public Function Centers() As MapPoints
        Dim re As New MapPoints
        For Each part As MapPoints In Parts.Part
            Dim half As Double = part.Length(False) / 2
            Dim c As MapPoint = part.Points(0)
            For Each seg As MapLineSegment In part.ToLineSegments(False)
                If seg.Length >= half AndAlso seg.Length > 0 Then
                    c = New MapPoint(seg.X1 + (seg.X2 - seg.X1) * half / seg.Length, seg.Y1 + (seg.Y2 - seg.Y1) * half / seg.Length)
                    Exit For
                End If
                half -= seg.Length
            Next
            re.Add(New MapPoint(c, ""))
        Next
        Return re
    End Function

    ''' <summary>
    ''' The area within Distance miles of each part, one outline a part. Rounded gives round ends
    ''' and outer corners; otherwise the ends are squared off Distance beyond the line and corners
    ''' are mitred, as MapLineSegment.Buffer does for one segment. The work is done in miles with
    ''' that method's miles per degree at the line's middle latitude. A sharp inner corner on a
    ''' segment shorter than Distance leaves a small loop in the outline.
    ''' </summary>
    Public Function Buffer(ByVal Distance As Double, Optional ByVal Rounded As Boolean = False) As MapPoly
        Dim lat As Double = Extent().Center.Y
        Dim kx As Double = Math.Cos(lat * Math.PI / 180) * 69.172
        Dim ky As Double = 68.703 + lat * 0.695 / 90
        Dim re As New MapPoly
        re.Name = Name
        For Each part As MapPoints In Parts.Part
            Dim line As New List(Of MapPoint)
            For Each p As MapPoint In part.Points
                Dim q As New MapPoint(p.X * kx, p.Y * ky)
                If line.Count = 0 OrElse Not q.Equals(line(line.Count - 1)) Then line.Add(q)
            Next
            If line.Count = 1 Then
                re.Parts.Add(part.Points(0).Buffer(Distance, Rounded).Parts.Part(0))
                Continue For
            End If
            Dim outline As New MapPoints
            ' Down the left side, round the far end, then back up the other side (the left side of
            ' the reversed line) and round the start: a clockwise outline.
            For pass As Integer = 0 To 1
                Dim n As MapPoint = Nothing
                For i As Integer = 0 To line.Count - 2
                    Dim m As MapPoint = n
                    n = LeftNormal(line(i), line(i + 1))
                    If i = 0 Then
                        outline.Add(Offset(line(0), n, Distance))
                    Else
                        Dim dot As Double = m.X * n.X + m.Y * n.Y
                        Dim outer As Boolean = m.X * n.Y - m.Y * n.X < 0
                        If dot > -0.5 AndAlso Not (Rounded AndAlso outer) Then
                            ' the two offset edges meet at the mitre point
                            outline.Add(New MapPoint(line(i).X + Distance * (m.X + n.X) / (1 + dot), line(i).Y + Distance * (m.Y + n.Y) / (1 + dot)))
                        Else
                            outline.Add(Offset(line(i), m, Distance))
                            If Rounded Then AddArc(outline, line(i), m, n, Distance)
                            outline.Add(Offset(line(i), n, Distance))
                        End If
                    End If
                Next
                Dim last As MapPoint = line(line.Count - 1)
                outline.Add(Offset(last, n, Distance))
                If Rounded Then
                    AddArc(outline, last, n, New MapPoint(-n.X, -n.Y), Distance)
                Else
                    Dim ahead As MapPoint = Offset(last, New MapPoint(n.Y, -n.X), Distance)
                    outline.Add(Offset(ahead, n, Distance))
                    outline.Add(Offset(ahead, n, -Distance))
                End If
                line.Reverse()
            Next
            For Each p As MapPoint In outline.Points
                p.X /= kx
                p.Y /= ky
            Next
            re.Parts.Add(outline)
        Next
        Return re
    End Function

    Private Shared Function LeftNormal(ByVal a As MapPoint, ByVal b As MapPoint) As MapPoint
        Dim len As Double = a.DistanceTo(b)
        Return New MapPoint(-(b.Y - a.Y) / len, (b.X - a.X) / len)
    End Function

    Private Shared Function Offset(ByVal p As MapPoint, ByVal dir As MapPoint, ByVal d As Double) As MapPoint
        Return New MapPoint(p.X + d * dir.X, p.Y + d * dir.Y)
    End Function

    ' The points every 10 degrees or less strictly between directions a and b, turning clockwise
    ' round c at distance d.
    Private Shared Sub AddArc(ByVal pts As MapPoints, ByVal c As MapPoint, ByVal a As MapPoint, ByVal b As MapPoint, ByVal d As Double)
        Dim a0 As Double = Math.Atan2(a.Y, a.X)
        Dim sweep As Double = a0 - Math.Atan2(b.Y, b.X)
        If sweep <= 0 Then sweep += 2 * Math.PI
        Dim steps As Integer = CInt(Math.Ceiling(sweep / (Math.PI / 18)))
        For k As Integer = 1 To steps - 1
            Dim t As Double = a0 - sweep * k / steps
            pts.Add(New MapPoint(c.X + d * Math.Cos(t), c.Y + d * Math.Sin(t)))
        Next
    End Sub
End Class
End Namespace
