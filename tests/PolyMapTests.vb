Imports System.IO
Imports System.Linq
Imports WebTMS.PolyMap

Public Class PolyMapTests

    Private Shared Function Square(ByVal x As Double, ByVal y As Double, ByVal size As Double) As String
        Return String.Format("{0},{1},{0},{3},{2},{3},{2},{1}", x, y, x + size, y + size)
    End Function

    ' The main window's shapefile export: a polygon layer written with MapLayerWriter, read back by the
    ' readers CShapefileLayer uses, then appended to.
    <Fact>
    Public Sub LayerWrittenIsReadBackWithItsShapesAndAttributes()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        Directory.CreateDirectory(dir)
        Dim file As String = Path.Combine(dir, "tickets")
        Try
            Dim mls As New MapLayerStructure
            mls.ShapeType = shapetypes.polygon
            mls.add_attrib("TID", 12, "N"c, 0)
            mls.add_attrib("ticket", 20, "C"c, 0)
            Dim w As New MapLayerWriter(file, mls)
            ' counterclockwise, so ForceClockness has to turn it
            w("TID") = "7" : w("ticket") = "A-1"
            w.shape = New MapPoly("0,0,2,0,2,2,0,2").ForceClockness(True)
            w.add()
            w("TID") = "8" : w("ticket") = "B-2"
            w.shape = New MapPoly(Square(10, 10, 1) & ":" & Square(20, 20, 1))
            w.add()
            w.close()

            Dim bytes() As Byte = System.IO.File.ReadAllBytes(file & ".shp")
            Assert.Equal(New Byte() {0, 0, &H27, &HA}, bytes.Take(4).ToArray) 'file code 9994, big-endian
            Assert.Equal(bytes.Length \ 2, (CInt(bytes(26)) << 8) Or bytes(27)) 'length in words, big-endian
            Assert.Equal(New Byte() {&HE8, 3, 0, 0, 5, 0, 0, 0}, bytes.Skip(28).Take(8).ToArray) 'version 1000, type 5
            Dim dbf() As Byte = System.IO.File.ReadAllBytes(file & ".dbf")
            Assert.Equal(CByte(3), dbf(0))
            Assert.Equal(2, BitConverter.ToInt32(dbf, 4))
            Assert.Equal(CByte(26), dbf(dbf.Length - 1))

            Dim r As New MapLayerReaderForwardFast(file)
            Assert.Equal(2, r.number_of_shapes)
            Assert.Equal("7", r("TID").Trim)
            Assert.Equal("A-1", r("TICKET").Trim)
            Dim first As MapPoly = CType(r.shape, MapPoly)
            Assert.True(first.Parts.Part(0).ClockWiseness)
            Assert.Equal(4.0, first.Area)
            Assert.True(r.findnext)
            Assert.Equal("B-2", r(1).Trim)
            Assert.Equal(Square(10, 10, 1) & ",10,10:" & Square(20, 20, 1) & ",20,20", r.shapestring)
            Assert.Equal(21.0, r.file_extent.Top)
            Assert.False(r.findnext)
            r.close()

            w = New MapLayerWriter(file)
            w("TID") = "9" : w("ticket") = "C-3"
            w.shape = New MapPoly(Square(-5, -5, 1))
            w.add()
            w.close()

            Dim s As New MapLayerReaderForwardFast_IntervalSearch(file)
            Assert.Equal(3, s.number_of_shapes)
            Assert.Equal(-5.0, s.global_extent.Left)
            Assert.True(s.search(New MapRect(1, -1, -1, 1)))
            Assert.Equal("7", s.attrib(0).Trim)
            Assert.False(s.findnext)
            Assert.True(s.search(New MapRect(-4.5, -4.5, -4.5, -4.5)))
            Assert.Equal("9", s.attrib("tid").Trim)
            s.close()
        Finally
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub PointInPolygonCountsHolesAndIntersectsSeesContainment()
        ' a 10 x 10 square wound clockwise with a 2 x 2 hole wound the other way
        Dim p As New MapPoly("A12:B," & Square(0, 0, 10) & ":4,4,6,4,6,6,4,6")
        Assert.Equal("A12:B", p.Name)
        Assert.Equal(2, p.Parts.Count)
        Assert.True(p.IsPointIn(New MapPoint(1, 1)))
        Assert.False(p.IsPointIn(New MapPoint(5, 5)))
        Assert.False(p.IsPointIn(New MapPoint(11, 5)))
        Assert.Equal(96.0, p.Area)
        Assert.Equal(5.0, p.Centroid.X, 9)

        Assert.True(p.Intersects(New MapLine("-1,1,1,1")))
        Assert.True(p.Intersects(New MapLine("1,1,2,2")))
        Assert.False(p.Intersects(New MapLine("11,1,12,2")))
        Assert.True(New MapPoly(Square(-5, -5, 30)).Intersects(p))
        Assert.True(New MapLine("1,1,2,2").Intersects(p))
    End Sub

    <Fact>
    Public Sub IntersectionClipsConvexAndConcavePolygons()
        Dim a As New MapPoly(Square(0, 0, 4))
        Dim both As MapPoly = a.Intersection(New MapPoly(Square(2, 2, 4)))
        Assert.Equal(4.0, both.Area, 9)
        Assert.Equal(3.0, both.Centroid.X, 9)
        Assert.Equal(3.0, both.Centroid.Y, 9)
        Assert.Null(a.Intersection(New MapPoly(Square(5, 5, 1))))
        ' clipped by a polygon with a hole, the piece in the hole counts against the rest
        Assert.Equal(12.0, New MapPoly(Square(3, 3, 4)).Intersection(New MapPoly(Square(0, 0, 10) & ":4,4,6,4,6,6,4,6")).Area, 9)

        ' L = [0,4]x[0,2] and [0,2]x[2,4]; the same shifted by 1,1 overlaps it in 3 + 1 + 1
        Dim l As New MapPoly("0,0,4,0,4,2,2,2,2,4,0,4")
        Dim l2 As New MapPoly("1,1,5,1,5,3,3,3,3,5,1,5")
        Dim rect As New MapPoly("1,1,5,1,5,3,1,3")
        Assert.Equal(4.0, l.Intersection(rect).Area, 9)
        Assert.Equal(4.0, rect.Intersection(l).Area, 9)
        Assert.Equal(5.0, l.Intersection(l2).Area, 9)
        Assert.True(l.Intersection(l2).IsPointIn(New MapPoint(1.5, 3.5)))
        Assert.False(l.Intersection(l2).IsPointIn(New MapPoint(2.5, 2.5)))
    End Sub

    <Fact>
    Public Sub BufferOfALineKeepsDistanceInMiles()
        ' along the equator 1 mile is 1/69.172 degree of longitude and 1/68.703 of latitude
        Dim straight As MapPoly = New MapLine("0,0,1,0").Buffer(1, False)
        Dim e As MapRect = straight.Extent
        Assert.Equal(-1 / 69.172, e.Left, 9)
        Assert.Equal(1 + 1 / 69.172, e.Right, 9)
        Assert.Equal(1 / 68.703, e.Top, 9)
        Assert.Equal((1 + 2 / 69.172) * 2 / 68.703, straight.Area, 9)

        ' a right-angle bend: about 0.78 mile off the outer corner is inside both buffers, 1.17
        ' miles only inside the mitred one
        Dim bent As New MapLine("0,0,1,0,1,1")
        Dim round As MapPoly = bent.Buffer(1, True), mitred As MapPoly = bent.Buffer(1, False)
        For Each b As MapPoly In New MapPoly() {round, mitred}
            Assert.True(b.IsPointIn(New MapPoint(0.5, 0.01)))
            Assert.True(b.IsPointIn(New MapPoint(0.99, 0.01)))
            Assert.True(b.IsPointIn(New MapPoint(1.008, -0.008)))
            Assert.True(b.IsPointIn(New MapPoint(-0.012, 0)))
            Assert.False(b.IsPointIn(New MapPoint(0.5, 0.02)))
            Assert.False(b.IsPointIn(New MapPoint(-0.016, 0)))
        Next
        Assert.False(round.IsPointIn(New MapPoint(1.012, -0.012)))
        Assert.True(mitred.IsPointIn(New MapPoint(1.012, -0.012)))
    End Sub

    <Fact>
    Public Sub DistanceToALineIsToItsNearestSegment()
        Dim l As New MapLine("road,0,0,3,0,3,4")
        Assert.Equal(1.0, l.DistanceTo(New MapPoint(1, 1)))
        Assert.Equal(Math.Sqrt(8), l.DistanceTo(New MapPoint(5, 6)), 9)
        Assert.Equal(3.0, l.Centers.Points(0).X)
        Assert.Equal(0.5, l.Centers.Points(0).Y)
        ' 0.1 degree north of the equator: 0.1 * (68.703 + 0.05 * 0.695 / 90) miles
        Assert.Equal(0.1 * (68.703 + 0.05 * 0.695 / 90), New MapLine("-1,0,1,0").DistanceToInMiles(New MapPoint(0, 0.1)), 9)
        Assert.Equal(2.0, New MapPoly(Square(0, 0, 10)).DistanceTo(New MapPoint(2, 5)))
    End Sub
End Class
