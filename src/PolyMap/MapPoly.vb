Namespace PolyMap
Partial Public Class MapShape
    ''' <summary>
    ''' Reads "name,x,y,x,y,…" or plain "x,y,x,y,…", parts joined by ":" as ToString writes them.
    ''' A name is there when the text before the first ":" holds an odd number of comma fields. It
    ''' runs to the first comma and may itself hold ":", e.g. "Main St:100:198,x,y,…".
    ''' </summary>
    Protected Sub FromShapeString(ByVal s As String)
        If s.Split(":"c)(0).Split(","c).Length Mod 2 = 1 Then
            Name = s.Substring(0, s.IndexOf(","c))
            s = s.Substring(s.IndexOf(","c) + 1)
        End If
        FromString(s)
    End Sub
End Class

''' <summary>
''' Closed shape: each part is a ring. A point is inside when an odd number of rings hold it, so a
''' ring inside another is a hole; Area and Centroid take holes as wound against their outline, as
''' shapefiles store them.
''' </summary>
Public Class MapPoly
    Inherits MapShape

    Public Sub New()
        ClosePoly = True
    End Sub
    Public Sub New(ByVal ShapeString As String)
        Me.New()
        FromShapeString(ShapeString)
    End Sub
    Public Sub New(ByVal ShapeString As String, ByVal Named As String)
        Me.New(ShapeString)
        Name = Named
    End Sub
    Public Sub New(ByVal ShapeParts As MapParts, Optional ByVal Named As String = "")
        Me.New()
        Parts = ShapeParts
        Name = Named
    End Sub

    Public Function IsPointIn(ByVal Point As MapPoint) As Boolean
        Dim inside As Boolean = False
        For Each p As MapPoints In Parts.Part
            If p.IsPointIn(Point) Then inside = Not inside
        Next
        Return inside
    End Function

    ''' <summary>
    ''' True when the outlines touch or cross, or when one shape lies inside this polygon or, for a
    ''' polygon, this polygon inside it.
    ''' </summary>
    Public Function Intersects(ByVal Shape As MapShape) As Boolean
        If intersects_TOL(Shape, 0, False) OrElse IsPointIn(Shape.Parts.Part(0).Points(0)) Then Return True
        Return TypeOf Shape Is MapPoly AndAlso CType(Shape, MapPoly).IsPointIn(Parts.Part(0).Points(0))
    End Function

    ''' <summary>
    ''' Area in square map units by the shoelace formula, rings signed by their winding.
    ''' </summary>
    Public Function Area() As Double
        Dim A, Cx, Cy As Double
        Moments(A, Cx, Cy)
        Return Math.Abs(A)
    End Function

    ''' <summary>
    ''' Square miles, with the miles per degree of MapPoint.DistanceToInMiles at the middle latitude.
    ''' </summary>
    Public Function AreaInMiles() As Double
        Dim lat As Double = Math.Abs(Extent().Center.Y)
        Return Area() * Math.Cos(lat * Math.PI / 180) * 69.172 * (68.703 + lat * 0.695 / 90)
    End Function

    ''' <summary>
    ''' Centre of area; a shape without area gives the centre of its extent.
    ''' </summary>
    Public Function Centroid() As MapPoint
        Dim A, Cx, Cy As Double
        Moments(A, Cx, Cy)
        If A = 0 Then Return Extent().Center
        Return New MapPoint(Cx / A, Cy / A, Name)
    End Function

    Private Sub Moments(ByRef A As Double, ByRef Cx As Double, ByRef Cy As Double)
        For Each part As MapPoints In Parts.Part
            Dim pts() As MapPoint = part.Points
            For i As Integer = 0 To pts.Length - 1
                Dim p As MapPoint = pts(i), q As MapPoint = pts((i + 1) Mod pts.Length)
                Dim c As Double = p.X * q.Y - q.X * p.Y
                A += c / 2
                Cx += (p.X + q.X) * c / 6
                Cy += (p.Y + q.Y) * c / 6
            Next
        Next
    End Sub

    ''' <summary>
    ''' The area common to both polygons, or Nothing when they share none. Each ring is clipped by
    ''' Sutherland-Hodgman against each convex piece of the other polygon's rings (a concave ring is
    ''' cut into triangles first), so the pieces keep the even-odd rule of IsPointIn.
    ''' </summary>
    Public Function Intersection(ByVal Polygon As MapPoly) As MapPoly
        Dim subject As MapPoly = Me, clip As MapPoly = Polygon
        If clip.Parts.Count = 1 AndAlso Parts.Count = 1 AndAlso clip.Parts.Part(0).IsConcave AndAlso Not Parts.Part(0).IsConcave Then
            subject = Polygon : clip = Me
        End If
        Dim re As New MapPoly
        re.Name = Name
        Dim A, Cx, Cy As Double
        clip.Moments(A, Cx, Cy)
        For Each cp As MapPoints In clip.Parts.Part
            Dim pieces As New List(Of List(Of MapPoint))
            If cp.IsConcave Then pieces = Triangulate(Ring(cp)) Else pieces.Add(Ring(cp))
            For Each piece As List(Of MapPoint) In pieces
                For Each sp As MapPoints In subject.Parts.Part
                    Dim pts As List(Of MapPoint) = ClipRing(Ring(sp), piece)
                    ' A piece cut by a hole of the clip is wound against the subject, so it counts
                    ' negative in Area.
                    If Winding(Ring(cp)) <> Math.Sign(A) Then pts.Reverse()
                    If pts.Count >= 3 Then
                        Dim mp As New MapPoints
                        For Each p As MapPoint In pts : mp.Add(New MapPoint(p.X, p.Y)) : Next
                        re.Parts.Add(mp)
                    End If
                Next
            Next
        Next
        If re.Parts.Part Is Nothing OrElse re.Area = 0 Then Return Nothing
        Return re
    End Function

    ' The ring's points without a repeated closing point.
    Private Shared Function Ring(ByVal part As MapPoints) As List(Of MapPoint)
        Dim re As New List(Of MapPoint)(part.Points)
        If re.Count > 1 AndAlso re(0).Equals(re(re.Count - 1)) Then re.RemoveAt(re.Count - 1)
        Return re
    End Function

    ' Positive when p lies left of the line from a to b.
    Private Shared Function Side(ByVal a As MapPoint, ByVal b As MapPoint, ByVal p As MapPoint) As Double
        Return (b.X - a.X) * (p.Y - a.Y) - (b.Y - a.Y) * (p.X - a.X)
    End Function

    Private Shared Function Winding(ByVal pts As List(Of MapPoint)) As Double
        Dim s As Double = 0
        For i As Integer = 0 To pts.Count - 1
            s += pts(i).X * pts((i + 1) Mod pts.Count).Y - pts((i + 1) Mod pts.Count).X * pts(i).Y
        Next
        Return Math.Sign(s)
    End Function

    ' Sutherland-Hodgman: keeps the part of subject on the inner side of every edge of a convex clip.
    Private Shared Function ClipRing(ByVal subject As List(Of MapPoint), ByVal clip As List(Of MapPoint)) As List(Of MapPoint)
        Dim w As Double = Winding(clip)
        Dim output As List(Of MapPoint) = subject
        For i As Integer = 0 To clip.Count - 1
            If output.Count = 0 Then Exit For
            Dim e1 As MapPoint = clip(i), e2 As MapPoint = clip((i + 1) Mod clip.Count)
            Dim input As List(Of MapPoint) = output
            output = New List(Of MapPoint)
            Dim prev As MapPoint = input(input.Count - 1)
            For Each cur As MapPoint In input
                Dim sp As Double = Side(e1, e2, prev) * w, sc As Double = Side(e1, e2, cur) * w
                If (sc >= 0) <> (sp >= 0) Then
                    Dim t As Double = sp / (sp - sc)
                    output.Add(New MapPoint(prev.X + t * (cur.X - prev.X), prev.Y + t * (cur.Y - prev.Y)))
                End If
                If sc >= 0 Then output.Add(cur)
                prev = cur
            Next
        Next
        Return output
    End Function

    ' Ear clipping of a simple ring into triangles.
    Private Shared Function Triangulate(ByVal ring As List(Of MapPoint)) As List(Of List(Of MapPoint))
        Dim re As New List(Of List(Of MapPoint))
        Dim pts As New List(Of MapPoint)(ring)
        Dim w As Double = Winding(pts)
        Dim i As Integer = 0, misses As Integer = 0
        While pts.Count > 3 AndAlso misses < pts.Count
            Dim a As MapPoint = pts((i + pts.Count - 1) Mod pts.Count), b As MapPoint = pts(i), c As MapPoint = pts((i + 1) Mod pts.Count)
            Dim s As Double = Side(a, b, c) * w
            Dim ear As Boolean = s > 0
            For Each p As MapPoint In pts
                If ear AndAlso p IsNot a AndAlso p IsNot b AndAlso p IsNot c AndAlso _
                    Side(a, b, p) * w >= 0 AndAlso Side(b, c, p) * w >= 0 AndAlso Side(c, a, p) * w >= 0 Then ear = False
            Next
            ' A point in line with its neighbours is dropped without a triangle.
            If ear OrElse s = 0 Then
                If ear Then re.Add(New List(Of MapPoint)(New MapPoint() {a, b, c}))
                pts.RemoveAt(i)
                misses = 0
            Else
                i += 1
                misses += 1
            End If
            i = i Mod pts.Count
        End While
        re.Add(pts)
        Return re
    End Function

    ''' <summary>
    ''' Douglas-Peucker with tolerance Tol in map units, applied to this polygon, which is returned.
    ''' </summary>
    Public Function Simplify(ByVal Tol As Double) As MapPoly
        _Simplify(Tol)
        Return Me
    End Function

    ''' <summary>
    ''' Distance to the outline; a point inside is not at 0.
    ''' </summary>
    Public Function DistanceTo(ByVal Point As MapPoint) As Double
        Return _DistanceTo(Point, False)
    End Function
    Public Function DistanceToInMiles(ByVal Point As MapPoint) As Double
        Return _DistanceTo(Point, True)
    End Function

    ''' <summary>
    ''' An ellipse of Sides points around Center. The radii are in miles along X and Y, turned into
    ''' degrees with the factors MapPoint.Buffer uses.
    ''' </summary>
    Public Function Circle(ByVal Center As MapPoint, ByVal RadiusX As Double, ByVal RadiusY As Double, ByVal Sides As Integer) As MapPoly
        Dim dx As Double = RadiusX / (Math.Cos(Center.Y * Math.PI / 180) * 69.172)
        Dim dy As Double = RadiusY / (68.703 + Center.Y * 0.695 / 90)
        Dim pts As New MapPoints
        For i As Integer = 0 To Sides - 1
            pts.Add(New MapPoint(Center.X + dx * Math.Cos(2 * Math.PI * i / Sides), Center.Y + dy * Math.Sin(2 * Math.PI * i / Sides)))
        Next
        Return New MapPoly(New MapParts(pts))
    End Function

    ''' <summary>
    ''' A polygon of the same parts, each turned clockwise (True) or counterclockwise (False).
    ''' </summary>
    Public Function ForceClockness(ByVal Clockwise As Boolean) As MapPoly
        Dim re As New MapPoly(New MapParts, Name)
        For Each p As MapPoints In Parts.Part
            If p.ClockWiseness = Clockwise Then re.Parts.Add(p) Else re.Parts.Add(p.Declockwise)
        Next
        Return re
    End Function
End Class

''' <summary>
''' Affine map of MapPoint.Transform: rows 0 and 1 are the linear part, row 2 the translation.
''' </summary>
Public Class Transforms
    Public Matrix(,) As Double = {{1, 0}, {0, 1}, {0, 0}}
End Class
End Namespace
