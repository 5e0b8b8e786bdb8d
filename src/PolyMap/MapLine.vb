' Converts between geographic coordinates and pixel positions for a map view, and supplies
' single-point geometry. MapCoordinates holds a view's edges (Top, Bottom, Left, Right) and its
' degrees-per-pixel scales. MapPoint uses those scales for pixel conversion, and measures distance
' to points, segments, lines and polygons, both in raw coordinate units and in miles. Pixel Y
' grows downward from Top while latitude grows upward. Option Strict Off lets the Double results
' narrow silently to Single in the pixel helpers.
Option Strict Off
Imports System.Math
Namespace PolyMap
''' <summary>
''' XtoLon and YtoLat are degrees per pixel, so a pixel offset times the scale plus Left, or Top
''' minus it, gives a coordinate.
''' </summary>
Public Class MapCoordinates
    Public Top As Double
    Public Bottom As Double
    Public Left As Double
    Public Right As Double
    Public XtoLon As Double
    Public YtoLat As Double
    Public Sub New()

    End Sub
    Public Sub New(ByVal TopCoord As Double, ByVal BottomCoord As Double, ByVal LeftCoord As Double, ByVal RightCoord As Double, ByVal XtoLonVal As Double, ByVal YtoLatVal As Double)
        Top = TopCoord
        Bottom = BottomCoord
        Left = LeftCoord
        Right = RightCoord
        XtoLon = XtoLonVal
        YtoLat = YtoLatVal

    End Sub
    ''' <summary>
    ''' Abs makes the size independent of whether Top or Bottom holds the larger value.
    ''' </summary>
    Public ReadOnly Property Height() As Double
        Get
            Return Abs(Top - Bottom)
        End Get
    End Property
    Public ReadOnly Property Width() As Double
        Get
            Return Abs(Right - Left)
        End Get
    End Property
    Public ReadOnly Property CenterX() As Double
        Get
            Return (Left + Right) / 2
        End Get
    End Property
    Public ReadOnly Property CenterY() As Double
        Get
            Return (Bottom + Top) / 2
        End Get
    End Property

    Public Function ToRectangle() As MapRect
        Return New MapRect(Top, Bottom, Left, Right, "")
    End Function
    Public Function ToPolygon() As MapPoly
        Dim M As MapRect = New MapRect(Top, Bottom, Left, Right, "")
        Return M.ToPolygon
    End Function
    ''' <summary>
    ''' Example: Left = -10, XtoLon = 0.01 and lon = -9 give (1)/0.01 = 100 px. A zero scale divides
    ''' to infinity or NaN rather than throwing.
    ''' </summary>
    Public Function LonToXpix(ByVal lon As Double) As Single
        Return (lon - Left) / XtoLon

    End Function
    ''' <summary>
    ''' Measured down from Top: Top = 50, YtoLat = 0.01 and lat = 49.5 give 50 px.
    ''' </summary>
    Public Function LatToYpix(ByVal lat As Double) As Single
        Return (Top - lat) / YtoLat
    End Function
    Public Function XpixToLon(ByVal xpix As Double) As Single
        Return Left + xpix * XtoLon
    End Function
    Public Function YpixToLat(ByVal ypix As Double) As Single
        Return Top - ypix * YtoLat
    End Function
    ''' <summary>
    ''' Returns "d;m;s;rest", where rest is the leftover fraction still in degrees, not seconds. The
    ''' sign goes on d, so for -0.5 the d of 0 would lose it and an explicit "-" is added, giving
    ''' "-0;30;0;0".
    ''' </summary>
    Public Function DegreesToDDMMSS(ByVal coord As Double) As String
        Dim d, m, s As Integer
        Dim sec As Single
        Dim temp As Double
        Dim Sg As Integer

        temp = Abs(coord)
        d = Int(temp)
        m = Int((temp - d) * 60)
        s = Int((temp - d - m / 60) * 3600)
        sec = temp - d - m / 60 - s / 3600
        Sg = Sign(coord)
        d = d * Sg

        Return If(coord < 0 And d = 0, "-", "") + CStr(d) + ";" + CStr(m) + ";" + CStr(s) + ";" + CStr(sec)
    End Function
    ''' <summary>
    ''' Inverse of DegreesToDDMMSS, adding the fourth field as degrees. Any count other than four
    ''' fields returns 0. A non-numeric field makes Parse throw. The "-" prefix check catches "-0",
    ''' where d itself carries no sign.
    ''' </summary>
    Public Function DDMMSStoDegrees(ByVal coord As String) As Double
        Dim crds() As String
        Dim d As Integer
        crds = coord.Split(";".ToCharArray())
        If crds.Length <> 4 Then
            Return 0
        Else
            d = Integer.Parse(crds(0))
            If d < 0 OrElse crds(0).Trim().StartsWith("-") Then
                Return -1 * (Math.Abs(d) + Double.Parse(crds(1)) / 60 + Double.Parse(crds(2)) / 3600 + Double.Parse(crds(3)))
            Else
                Return d + Double.Parse(crds(1)) / 60 + Double.Parse(crds(2)) / 3600 + Double.Parse(crds(3))
            End If
        End If
    End Function
End Class
''' <summary>
''' X is treated as longitude and Y as latitude by the mile-based methods.
''' </summary>
Public Class MapPoint
    Public Name As String
    Public X, Y As Double
    Public Brush As System.Drawing.Brush
    Private Const SMI_per_NMI As Double = 1.1507794
    Private Const SMI_per_KM As Double = 0.62137119
    Private Const Radius_of_Earth_KM As Double = 6371
    Private Const Radius_of_Earth_MI As Double = 3958.7558514899997
    Public Sub New()

    End Sub
    ''' <summary>
    ''' An empty Named keeps the source point's name. Brush is not carried over.
    ''' </summary>
    Public Sub New(ByVal Point As MapPoint, Optional ByVal Named As String = "")
        X = Point.X
        Y = Point.Y
        Name = If(Named <> "", Named, Point.Name)
    End Sub
    ''' <summary>
    ''' Expects "name,x,y": the name is taken before the first comma and the rest goes to
    ''' FromString. Without a comma, Substring(0, -1) throws.
    ''' </summary>
    Public Sub New(ByVal LanletraData As String)
        FromString(LanletraData.Substring(LanletraData.IndexOf(",") + 1))
        Name = LanletraData.Substring(0, LanletraData.IndexOf(","))
    End Sub
    Public Sub New(ByVal Point As String, ByVal Named As String)
        FromString(Point)
        Name = Named
    End Sub
    Public Sub New(ByVal Xcoord As Double, ByVal Ycoord As Double, Optional ByVal Named As String = "")
        X = Xcoord
        Y = Ycoord
        Name = Named
    End Sub
    ''' <summary>
    ''' Goes through XpixToLon and XpixToLat-style conversions, so the coordinates pass through
    ''' Single precision.
    ''' </summary>
    Public Sub New(ByVal Xpix As Integer, ByVal YPix As Integer, ByVal MapCoord As MapCoordinates, Optional ByVal Named As String = "")
        X = MapCoord.XpixToLon(Xpix)
        Y = MapCoord.YpixToLat(YPix)
        Name = Named
    End Sub
    Public Sub New(ByVal Point As System.Drawing.Point, ByVal MapCoord As MapCoordinates, Optional ByVal Named As String = "")
        X = MapCoord.XpixToLon(Point.X)
        Y = MapCoord.YpixToLat(Point.Y)
        Name = Named
    End Sub

    ''' <summary>
    ''' Exact floating comparison. It overloads Equals rather than overriding Object.Equals.
    ''' </summary>
    Public Function Equals(ByVal Point As MapPoint) As Boolean
        Return (X = Point.X) And (Y = Point.Y)
    End Function
    Public Function Equals(ByVal Point As MapPoint, ByVal Tol As Double) As Boolean
        Return (DistanceTo(Point) <= Tol)
    End Function
    ''' <summary>
    ''' Copies only the coordinates; Name and Brush stay unchanged.
    ''' </summary>
    Public Sub Copy(ByVal Point As MapPoint)
        X = Point.X
        Y = Point.Y
    End Sub
    Public Function DistanceTo(ByVal Point As MapPoint) As Double
        Return Math.Sqrt((X - Point.X) ^ 2 + (Y - Point.Y) ^ 2)
    End Function
    ''' <summary>
    ''' Flat-earth approximation: a degree of longitude is 69.172 miles scaled by the cosine of the
    ''' mean latitude, and a degree of latitude is 68.703 miles, rising by up to 0.695 toward either
    ''' pole. Example: (0,0) to (1,0) gives 69.172 miles.
    ''' </summary>
    Public Function DistanceToInMiles(ByVal Point As MapPoint) As Double
        Dim Dx, Dy, Lon1, Lat1, Lon2, Lat2 As Double
        Dx = 0.0
        Dy = 0.0
        Lon1 = 0.0
        Lat1 = 0.0
        Lon2 = 0.0
        Lat2 = 0.0

        Lon1 = X
        Lat1 = Y
        Lon2 = Point.X
        Lat2 = Point.Y

        Dx = Math.Abs(Lon1 - Lon2) * Math.Cos((Lat1 + Lat2) / 2 * Math.PI / 180) * 69.172
        Dy = Math.Abs(Lat1 - Lat2) * (68.703 + Math.Abs((Lat1 + Lat2) / 2) * 0.695 / 90)
        Return Math.Sqrt(Dx ^ 2 + Dy ^ 2)

    End Function
    Public Overrides Function ToString() As String
        Return X.ToString(System.Globalization.CultureInfo.InvariantCulture) + "," + Y.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' Val returns 0 for non-numeric text, and ToString writes invariant-culture dots that Val
    ''' reads back. A string without a comma makes arr(1) throw.
    ''' </summary>
    Public Sub FromString(ByVal Point As String)
        Dim arr() As String = Point.Split(","c)
        X = Val(arr(0))
        Y = Val(arr(1))
    End Sub
    Public Function DistanceTo(ByVal Line As MapLineSegment) As Double
        Return DistanceTo(NearestPointOnLine(Line))
    End Function
    Public Function DistanceToInMiles(ByVal Line As MapLineSegment) As Double
        Return DistanceToInMiles(NearestPointOnLine(Line))
    End Function

    ''' <summary>
    ''' Projects the point onto the segment as t, the fraction along it from Point1. For segment
    ''' (0,0)-(10,0) and point (3,4), t = 30/100 = 0.3, giving (3,0). For point (-2,1), t = -0.2, so
    ''' the nearer endpoint (0,0) is returned. A zero-length segment forces t = 1, and on equal
    ''' distances Point2 wins.
    ''' </summary>
    Public Function NearestPointOnLine(ByVal Line As MapLineSegment) As MapPoint
        Dim LineLength, Dst1, Dst2 As Double
        Dim t As Double = 0.0
        LineLength = 0.0
        t = 0.0

        LineLength = Math.Sqrt((Line.X1 - Line.X2) ^ 2 + (Line.Y1 - Line.Y2) ^ 2)
        If LineLength > 0 Then
            t = ((X - Line.X1) * (Line.X2 - Line.X1) + (Y - Line.Y1) * (Line.Y2 - Line.Y1)) / LineLength ^ 2
        Else
            t = 1.0
        End If
        If t > 0 And t < 1 Then
            'its within the bounding box of the segment, otherwise use the nearer point
            Return New MapPoint(Line.X1 + t * (Line.X2 - Line.X1), Line.Y1 + t * (Line.Y2 - Line.Y1), "")
        Else
            Dst1 = DistanceTo(Line.Point1)
            Dst2 = DistanceTo(Line.Point2)
            If Dst1 < Dst2 Then
                Return New MapPoint(Line.X1, Line.Y1, "")
            Else
                Return New MapPoint(Line.X2, Line.Y2, "")
            End If
        End If
    End Function
    ''' <summary>
    ''' Delegates to the polygon's own distance logic, so the two calls agree.
    ''' </summary>
    Public Function DistanceTo(ByVal Polygon As MapPoly) As Double
        Return Polygon.DistanceTo(Me)
    End Function
    Public Function DistanceToInMiles(ByVal Polygon As MapPoly) As Double
        Return Polygon.DistanceToInMiles(Me)
    End Function
    Public Function DistanceTo(ByVal Line As MapLine) As Double
        Return Line.DistanceTo(Me)
    End Function
    Public Function DistanceToInMiles(ByVal Line As MapLine) As Double
        Return Line.DistanceToInMiles(Me)
    End Function
    ''' <summary>
    ''' Makes a square box by turning miles into degree half-widths with the factors used in
    ''' DistanceToInMiles. At Y = 0, a Distance of 69.172 gives xInc = 1. Corners go SW, NW, NE, SE.
    ''' The circle form passes Distance as both radii and 36 to MapPoly.Circle. Near the poles the
    ''' cosine approaches 0 and xInc grows without bound.
    ''' </summary>
    Public Function Buffer(ByVal Distance As Double, Optional ByVal AsCircle As Boolean = False) As MapPoly
        Dim xInc, yInc As Double
        Dim Pts As MapPoints
        Dim C As MapPoly
        xInc = 0.0
        yInc = 0.0
        Pts = Nothing
        C = Nothing
        If AsCircle = False Then
            yInc = Distance / (68.703 + Y * 0.695 / 90)
            xInc = Distance / (Math.Cos(Y * Math.PI / 180) * 69.172)
            Pts = New MapPoints()
            Pts.Add(New MapPoint(X - xInc, Y - yInc, ""))
            Pts.Add(New MapPoint(X - xInc, Y + yInc, ""))
            Pts.Add(New MapPoint(X + xInc, Y + yInc, ""))
            Pts.Add(New MapPoint(X + xInc, Y - yInc, ""))

            Return New MapPoly(New MapParts(Pts, ""), "")
        Else
            C = New MapPoly
            Return C.Circle(Me, Distance, Distance, 36)
        End If

    End Function
    Public Function ToPointF() As PointF
        Dim pt As PointF
        pt.X = X
        pt.Y = Y
        Return pt
    End Function
    ''' <summary>
    ''' Same arithmetic as LonToXpix and LatToYpix, done inline into a PointF.
    ''' </summary>
    Public Function ToPixPointF(ByVal MapCoord As MapCoordinates) As PointF
        Dim pt As PointF
        pt.X = (X - MapCoord.Left) / MapCoord.XtoLon
        pt.Y = (MapCoord.Top - Y) / MapCoord.YtoLat
        Return pt
    End Function
    Public Function Offset(ByVal XOffSet As Double, ByVal YOffSet As Double) As MapPoint
        Return New MapPoint(X + XOffSet, Y + YOffSet, "")
    End Function
    ''' <summary>
    ''' Treats (X, Y, 1) as a row vector times the first two columns of Matrix. Rows 0 and 1 are
    ''' linear terms and row 2 is the translation. The new point has no name.
    ''' </summary>
    Public Function Transform(ByVal T As Transforms) As MapPoint
        Dim P As MapPoint
        P = New MapPoint
        P.X = X * T.Matrix(0, 0) + Y * T.Matrix(1, 0) + T.Matrix(2, 0)
        P.Y = X * T.Matrix(0, 1) + Y * T.Matrix(1, 1) + T.Matrix(2, 1)
        Return P
    End Function
#Region "geodetic calculations"

    Private Function degrees_to_radians(ByVal d As Double) As Double
        Return d * Math.PI / 180
    End Function
    Private Function radians_to_degrees(ByVal r As Double) As Double
        Return r * 180 / Math.PI
    End Function

    ''' <summary>
    ''' Spherical law of cosines, giving the central angle in degrees times 69.046764 miles per
    ''' degree. The clamp to [-1, 1] stops rounding from sending Acos to NaN for identical or
    ''' antipodal points.
    ''' </summary>
    Public Function GreatCircleDistance(ByVal Point As MapPoint) As Double
        Dim lat1, lat2, lon_diff As Double
        lat1 = degrees_to_radians(Y)
        lat2 = degrees_to_radians(Point.Y)
        lon_diff = degrees_to_radians(X - Point.X)
        Return (69.046764 * radians_to_degrees(Math.Acos(Math.Min(1.0, Math.Max(-1.0, (Math.Sin(lat1) * Math.Sin(lat2)) + (Math.Cos(lat1) * Math.Cos(lat2) * Math.Cos(lon_diff)))))))
    End Function

    ''' <summary>
    ''' The formula treats 12436.798... miles as spanning 180 degrees, about 69.09 miles per degree.
    ''' Positive values increase Y.
    ''' </summary>
    Public Function CoordsGreatCircleMoveNS(ByVal milesN As Double) As MapPoint
        Return (New MapPoint(X, Y + milesN * 180 / (12436.79830039659), ""))
    End Function

    ''' <summary>
    ''' Dividing by the cosine of the latitude makes the same mileage span more degrees of X away
    ''' from the equator. Positive values increase X.
    ''' </summary>
    Public Function CoordsGreatCircleMoveEW(ByVal milesW As Double) As MapPoint
        Return (New MapPoint((X + 180 * milesW / (12436.79830039659 * Math.Cos(degrees_to_radians(Y)))), Y, ""))
    End Function

    ''' <summary>
    ''' Uses 111.08956 km per degree of latitude and divides by the cosine of the heading angle to
    ''' get the path length, converted to miles with SMI_per_KM. The 0.000001 added to both
    ''' differences avoids dividing by zero, so identical points return a tiny nonzero value.
    ''' </summary>
    Public Function SpheroidalDistanceAU(ByVal Point As MapPoint) As Double
        Dim x_diff, y_diff, cls, lat_mid, dlat As Double
        y_diff = Point.Y - Y
        x_diff = Point.X - X
        dlat = 111.08956 * (y_diff + 0.000001)
        lat_mid = Math.Cos(degrees_to_radians(Y + y_diff / 2))
        cls = (x_diff + 0.000001) / (y_diff + 0.000001)
        cls = dlat / Math.Cos(Math.Atan(lat_mid * cls))
        Return Math.Abs(cls * SMI_per_KM)
    End Function
#End Region
    ''' <summary>
    ''' Points lying on the line count as being on the same side.
    ''' </summary>
    Public Function SameSide(ByVal p2 As MapPoint, ByVal l1 As MapPoint, ByVal l2 As MapPoint) As Boolean
        Return SameSide(p2, l1, l2, True)
    End Function
    ''' <summary>
    ''' Each f is a cross product whose sign gives the side of line l1→l2. For l1 = (0,0) and l2 =
    ''' (1,0), f = -Y, so (0,1) and (5,2) give a product of 2 &gt; 0 and are on the same side. A
    ''' zero product means one point lies on the line.
    ''' </summary>
    Public Function SameSide(ByVal p2 As MapPoint, ByVal l1 As MapPoint, ByVal l2 As MapPoint, ByVal trueifonline As Boolean) As Boolean
        Dim f1 As Double = ((X - l1.X) * (l2.Y - l1.Y) - (l2.X - l1.X) * (Y - l1.Y))
        'if this and p2 give the same sign then their product is positive ie they are same side
        Dim f2 As Double = ((p2.X - l1.X) * (l2.Y - l1.Y) - (l2.X - l1.X) * (p2.Y - l1.Y))
        If trueifonline Then Return (f1 * f2 >= 0) Else Return (f1 * f2 > 0)
    End Function
    ''' <summary>
    ''' Returns a zero-size rectangle at the point. With MapCoords the corners become pixels, which
    ''' stay equal to each other since both come from this same point.
    ''' </summary>
    Public Function Extent(Optional ByVal MapCoords As MapCoordinates = Nothing) As MapRect
        Dim R As New MapRect(Y, Y, X, X, "")
        Dim p As MapPoint
        If Not MapCoords Is Nothing Then
            p = New MapPoint(R.TopLeft, "")
            R.Top = p.ToPixPointF(MapCoords).Y
            R.Left = p.ToPixPointF(MapCoords).X
            p = New MapPoint(R.BottomRight, "")
            R.Bottom = p.ToPixPointF(MapCoords).Y
            R.Right = p.ToPixPointF(MapCoords).X
        End If
        Return R
    End Function
End Class
End Namespace
