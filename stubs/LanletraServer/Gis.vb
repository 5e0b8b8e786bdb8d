' Stand-in for the Lanletra application server, which can't be had: map queries ("QMBulk;...") and the zoom picture ("QMcmd;zoom;...").
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Public Class Gis

    Private Shared ReadOnly s_Attributes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From
        {"st", "co", "name", "name2", "fullname", "fename", "fraddl", "toaddl", "fraddr", "toaddr", "strnum"}
    Private Shared ReadOnly INV As CultureInfo = CultureInfo.InvariantCulture

    Private Class Feature
        Public Kind As String
        Public Parts As New List(Of List(Of Double()))
        Public Values As New List(Of String)
        Public ReadOnly Property IsPolygon As Boolean
            Get
                Return Kind = "poly"
            End Get
        End Property
    End Class

    ''' <summary>Fills the bounding boxes of the seeded features.</summary>
    Public Shared Sub ComputeBounds(ByVal Db As Database, ByVal tx As SqliteTransaction)
        Dim geoms As New Dictionary(Of Long, String)
        Using cmd As SqliteCommand = Db.Conn.CreateCommand()
            cmd.Transaction = tx
            cmd.CommandText = "SELECT id, geom FROM gis_features"
            Using r As SqliteDataReader = cmd.ExecuteReader()
                While r.Read()
                    geoms(r.GetInt64(0)) = r.GetString(1)
                End While
            End Using
        End Using
        For Each kv As KeyValuePair(Of Long, String) In geoms
            Dim pts As List(Of Double()) = ParseParts(kv.Value).SelectMany(Function(p) p).ToList()
            Using cmd As SqliteCommand = Db.Conn.CreateCommand()
                cmd.Transaction = tx
                cmd.CommandText = "UPDATE gis_features SET minx = @a, miny = @b, maxx = @c, maxy = @d WHERE id = @id"
                cmd.Parameters.AddWithValue("@a", pts.Min(Function(p) p(0)))
                cmd.Parameters.AddWithValue("@b", pts.Min(Function(p) p(1)))
                cmd.Parameters.AddWithValue("@c", pts.Max(Function(p) p(0)))
                cmd.Parameters.AddWithValue("@d", pts.Max(Function(p) p(1)))
                cmd.Parameters.AddWithValue("@id", kv.Key)
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>Runs "op;state;county;layer;attrs;..." and returns "OK;record;record..." or "ERR - ...".</summary>
    Public Shared Function Execute(ByVal szRequest As String) As String
        Dim f() As String = szRequest.Split(";"c)
        Dim szOp As String = f(0).Trim().ToLowerInvariant()
        If szOp = "zoom" Then Return Zoom(f)
        If f.Length < 6 Then Return "ERR - Invalid request!"
        Dim szState As String = f(1), szCounty As String = f(2), szLayer As String = f(3)
        Dim attrs() As String = f(4).Split(":"c)
        For Each a As String In attrs
            If Not s_Attributes.Contains(a) Then Return "ERR - Unknown attribute '" & a & "'"
        Next

        Dim szWhere As String = "", szOrder As String = ""
        Dim bShape As Boolean = False, bLabel As Boolean = False, bDistinct As Boolean = False
        Dim box() As Double = Nothing
        Dim area As List(Of List(Of Double())) = Nothing
        Select Case szOp
            Case "searchshapes", "searchattribs"
                If f.Length < 7 Then Return "ERR - Invalid request!"
                szWhere = f(5) : bLabel = IsTrue(f(6)) : bShape = (szOp = "searchshapes")
            Case "getshapes", "getattribs"
                If f.Length < 11 Then Return "ERR - Invalid request!"
                szWhere = f(5)
                box = {Num(f(6)), Num(f(7)), Num(f(8)), Num(f(9))}  ' top, bottom, left, right
                bLabel = IsTrue(f(10)) : bShape = (szOp = "getshapes")
            Case "intersectshapes"
                If f.Length < 9 Then Return "ERR - Invalid request!"
                szWhere = f(5) : area = ParseParts(f(6)) : bLabel = IsTrue(f(8)) : bShape = True
                If area.Count = 0 OrElse area(0).Count < 3 Then Return "ERR - Invalid polygon"
            Case "instrattribs"
                If f.Length < 7 OrElse Not s_Attributes.Contains(f(5)) Then Return "ERR - Invalid request!"
                szWhere = f(5) & " LIKE @pattern"
                szOrder = String.Join(", ", attrs) : bDistinct = True
            Case Else
                Return "ERR - Invalid request!"
        End Select

        Dim m As Match = Regex.Match(szWhere, "^(.*?)\s*\border\s+by\s+([\w\s,]+)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If m.Success Then
            szWhere = m.Groups(1).Value
            szOrder = m.Groups(2).Value
            For Each o As String In szOrder.Split(","c)
                Dim w() As String = o.Trim().Split(" "c)
                If Not s_Attributes.Contains(w(0)) Then Return "ERR - Invalid order by"
            Next
        End If

        Dim features As New List(Of Feature)
        Dim sql As New StringBuilder()
        sql.Append("SELECT gis_kind, geom")
        For Each a As String In attrs
            sql.Append(", ").Append(a)
        Next
        sql.Append(" FROM gis_features WHERE gis_layer = @layer AND gis_state = @state AND (gis_county = @county OR @county = 'all' OR gis_county = '')")
        If szWhere.Trim().Length > 0 Then sql.Append(" AND (").Append(szWhere).Append(")")
        If box IsNot Nothing Then sql.Append(" AND maxx >= @left AND minx <= @right AND maxy >= @bottom AND miny <= @top")
        sql.Append(" ORDER BY ").Append(If(szOrder.Length > 0, szOrder, "id"))
        Try
            SyncLock Program.Db.Lock
                Using cmd As SqliteCommand = Program.Db.Conn.CreateCommand()
                    cmd.CommandText = sql.ToString()
                    cmd.Parameters.AddWithValue("@layer", szLayer)
                    cmd.Parameters.AddWithValue("@state", szState)
                    cmd.Parameters.AddWithValue("@county", szCounty)
                    If szOp = "instrattribs" Then cmd.Parameters.AddWithValue("@pattern", f(6).Replace("*", "%"))
                    If box IsNot Nothing Then
                        cmd.Parameters.AddWithValue("@top", box(0)) : cmd.Parameters.AddWithValue("@bottom", box(1))
                        cmd.Parameters.AddWithValue("@left", box(2)) : cmd.Parameters.AddWithValue("@right", box(3))
                    End If
                    Using r As SqliteDataReader = cmd.ExecuteReader()
                        While r.Read()
                            Dim F0 As New Feature()
                            F0.Kind = r.GetString(0)
                            F0.Parts = ParseParts(r.GetString(1))
                            For i As Integer = 0 To attrs.Length - 1
                                F0.Values.Add(If(r.IsDBNull(i + 2), "", System.Convert.ToString(r.GetValue(i + 2), INV)).Replace(";", ","))
                            Next
                            features.Add(F0)
                        End While
                    End Using
                End Using
            End SyncLock
        Catch ex As SqliteException
            Return "ERR - " & ex.Message
        End Try

        If box IsNot Nothing Then
            Dim rect As New List(Of Double()) From {New Double() {box(2), box(1)}, New Double() {box(3), box(1)}, New Double() {box(3), box(0)}, New Double() {box(2), box(0)}}
            area = New List(Of List(Of Double())) From {rect}
        End If
        Dim sb As New StringBuilder("OK")
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each F0 As Feature In features
            If area IsNot Nothing AndAlso Not Intersects(F0, area) Then Continue For
            Dim szLabel As String = String.Join(":", F0.Values)
            If bShape Then
                If bLabel Then szLabel = F0.Values(0) & ":" & szLabel
                sb.Append(";").Append(szLabel).Append(",").Append(FormatParts(F0.Parts))
            Else
                If bDistinct AndAlso Not seen.Add(szLabel) Then Continue For
                sb.Append(";").Append(szLabel)
            End If
        Next
        Return sb.ToString()
    End Function

    Private Shared Function IsTrue(ByVal s As String) As Boolean
        Dim t As String = s.Trim().ToLowerInvariant()
        Return t = "true" OrElse t = "-1" OrElse t = "1"
    End Function

    Private Shared Function Num(ByVal s As String) As Double
        Return Double.Parse(s.Trim(), NumberStyles.Float, INV)
    End Function

    ''' <summary>"x,y,x,y,...", parts separated by ':'.</summary>
    Private Shared Function ParseParts(ByVal s As String) As List(Of List(Of Double()))
        Dim result As New List(Of List(Of Double()))
        For Each szPart As String In s.Split(":"c)
            Dim v() As String = szPart.Split(","c)
            Dim pts As New List(Of Double())
            For i As Integer = 0 To v.Length - 2 Step 2
                pts.Add(New Double() {Num(v(i)), Num(v(i + 1))})
            Next
            If pts.Count > 0 Then result.Add(pts)
        Next
        Return result
    End Function

    Private Shared Function FormatParts(ByVal parts As List(Of List(Of Double()))) As String
        Return String.Join(":", parts.Select(Function(p) String.Join(",", p.Select(Function(pt) pt(0).ToString("0.#######", INV) & "," & pt(1).ToString("0.#######", INV)))))
    End Function

    ''' <summary>True when the feature (polygon or line) and the polygon area touch or overlap.</summary>
    Private Shared Function Intersects(ByVal F0 As Feature, ByVal area As List(Of List(Of Double()))) As Boolean
        For Each part As List(Of Double()) In F0.Parts
            For Each pt As Double() In part
                If InPolygon(pt, area) Then Return True
            Next
            For Each ring As List(Of Double()) In area
                For i As Integer = 0 To part.Count - 2
                    For j As Integer = 0 To ring.Count - 1
                        If SegmentsCross(part(i), part(i + 1), ring(j), ring((j + 1) Mod ring.Count)) Then Return True
                    Next
                Next
            Next
        Next
        If F0.IsPolygon Then
            For Each ring As List(Of Double()) In area
                For Each pt As Double() In ring
                    If InPolygon(pt, F0.Parts) Then Return True
                Next
            Next
        End If
        Return False
    End Function

    ''' <summary>Even-odd point in polygon over all rings.</summary>
    Private Shared Function InPolygon(ByVal pt As Double(), ByVal rings As List(Of List(Of Double()))) As Boolean
        Dim bInside As Boolean = False
        For Each ring As List(Of Double()) In rings
            Dim j As Integer = ring.Count - 1
            For i As Integer = 0 To ring.Count - 1
                Dim a As Double() = ring(i), b As Double() = ring(j)
                If (a(1) > pt(1)) <> (b(1) > pt(1)) AndAlso pt(0) < (b(0) - a(0)) * (pt(1) - a(1)) / (b(1) - a(1)) + a(0) Then bInside = Not bInside
                j = i
            Next
        Next
        Return bInside
    End Function

    Private Shared Function SegmentsCross(ByVal p1 As Double(), ByVal p2 As Double(), ByVal q1 As Double(), ByVal q2 As Double()) As Boolean
        Dim d1 As Double = Cross(q1, q2, p1), d2 As Double = Cross(q1, q2, p2)
        Dim d3 As Double = Cross(p1, p2, q1), d4 As Double = Cross(p1, p2, q2)
        If ((d1 > 0 AndAlso d2 < 0) OrElse (d1 < 0 AndAlso d2 > 0)) AndAlso ((d3 > 0 AndAlso d4 < 0) OrElse (d3 < 0 AndAlso d4 > 0)) Then Return True
        Return (d1 = 0 AndAlso OnSegment(q1, q2, p1)) OrElse (d2 = 0 AndAlso OnSegment(q1, q2, p2)) OrElse
               (d3 = 0 AndAlso OnSegment(p1, p2, q1)) OrElse (d4 = 0 AndAlso OnSegment(p1, p2, q2))
    End Function

    Private Shared Function Cross(ByVal a As Double(), ByVal b As Double(), ByVal c As Double()) As Double
        Return (b(0) - a(0)) * (c(1) - a(1)) - (b(1) - a(1)) * (c(0) - a(0))
    End Function

    Private Shared Function OnSegment(ByVal a As Double(), ByVal b As Double(), ByVal c As Double()) As Boolean
        Return Math.Min(a(0), b(0)) <= c(0) AndAlso c(0) <= Math.Max(a(0), b(0)) AndAlso Math.Min(a(1), b(1)) <= c(1) AndAlso c(1) <= Math.Max(a(1), b(1))
    End Function

#Region " Zoom "

    ''' <summary>
    ''' "zoom;w;h;state;county;lat;lon;altitude": bounds of a view centred on lat/lon, altitude metres
    ''' north-south and altitude*w/h east-west, or (altitude -1) the county's extent widened to the picture's
    ''' shape. Replies "OK;/path/of/picture.png;top,bottom,left,right"; the picture is a plain one, w x h:
    ''' the client draws grids, tickets, streets and layers itself.
    ''' </summary>
    Private Shared Function Zoom(ByVal f() As String) As String
        If f.Length < 8 Then Return "ERR - Invalid request!"
        Dim w As Integer = Integer.Parse(f(1).Trim(), INV), h As Integer = Integer.Parse(f(2).Trim(), INV)
        If w < 1 OrElse h < 1 OrElse w > 4000 OrElse h > 4000 Then Return "ERR - Invalid picture size"
        Dim szState As String = f(3), szCounty As String = f(4)
        Dim lat As Double = Num(f(5)), lon As Double = Num(f(6)), alt As Double = Num(f(7))
        Dim top, bottom, left, right As Double

        Dim outline As List(Of List(Of Double())) = Nothing
        SyncLock Program.Db.Lock
            Using cmd As SqliteCommand = Program.Db.Conn.CreateCommand()
                cmd.CommandText = "SELECT geom FROM gis_features WHERE gis_state = @state AND gis_layer = 'counties' AND name = @county"
                cmd.Parameters.AddWithValue("@state", szState)
                cmd.Parameters.AddWithValue("@county", szCounty)
                Dim geom As Object = cmd.ExecuteScalar()
                If geom IsNot Nothing Then outline = ParseParts(CStr(geom))
            End Using
        End SyncLock
        If outline Is Nothing Then Return "ERR - County not found: " & szState & " " & szCounty

        If alt < 0 Then
            Dim pts As List(Of Double()) = outline.SelectMany(Function(p) p).ToList()
            left = pts.Min(Function(p) p(0)) : right = pts.Max(Function(p) p(0))
            bottom = pts.Min(Function(p) p(1)) : top = pts.Max(Function(p) p(1))
            ' Widen the extent to the picture's shape (degrees of longitude are shorter by cos(lat)).
            Dim k As Double = Math.Cos((top + bottom) / 2 * Math.PI / 180)
            Dim ew As Double = (right - left) * k, ns As Double = top - bottom
            If ew / ns < w / h Then
                Dim d As Double = (ns * w / h / k - (right - left)) / 2
                left -= d : right += d
            Else
                Dim d As Double = (ew * h / w - ns) / 2
                bottom -= d : top += d
            End If
        Else
            Dim dLat As Double = alt / 111320.0
            Dim dLon As Double = alt * w / h / (111320.0 * Math.Cos(lat * Math.PI / 180))
            top = lat + dLat / 2 : bottom = lat - dLat / 2
            left = lon - dLon / 2 : right = lon + dLon / 2
        End If

        Dim szUrl As String = Program.StoreImage(PlainPng(w, h))
        Return String.Format(INV, "OK;{0};{1},{2},{3},{4}", szUrl, top.ToString("R", INV), bottom.ToString("R", INV), left.ToString("R", INV), right.ToString("R", INV))
    End Function

    ''' <summary>A plain light grey picture, w x h, as PNG.</summary>
    Private Shared Function PlainPng(ByVal w As Integer, ByVal h As Integer) As Byte()
        Dim row(w) As Byte  ' filter 0, then the grey pixels
        Array.Fill(row, CByte(242), 1, w)
        Dim raw As New MemoryStream()
        Using z As New ZLibStream(raw, CompressionLevel.Optimal, True)
            For y As Integer = 1 To h
                z.Write(row, 0, row.Length)
            Next
        End Using
        Using ms As New MemoryStream()
            ms.Write(New Byte() {137, 80, 78, 71, 13, 10, 26, 10}, 0, 8)
            WriteChunk(ms, "IHDR", BigEndian(w).Concat(BigEndian(h)).Concat(New Byte() {8, 0, 0, 0, 0}).ToArray())
            WriteChunk(ms, "IDAT", raw.ToArray())
            WriteChunk(ms, "IEND", New Byte() {})
            Return ms.ToArray()
        End Using
    End Function

    Private Shared Function BigEndian(ByVal v As Integer) As Byte()
        Dim b As Byte() = BitConverter.GetBytes(v)
        Array.Reverse(b)
        Return b
    End Function

    ''' <summary>Length, type, data, then the CRC-32 of type and data (the client's CRC, inverted).</summary>
    Private Shared Sub WriteChunk(ByVal s As Stream, ByVal szType As String, ByVal data As Byte())
        Dim typeAndData As Byte() = Encoding.ASCII.GetBytes(szType).Concat(data).ToArray()
        s.Write(BigEndian(data.Length), 0, 4)
        s.Write(typeAndData, 0, typeAndData.Length)
        s.Write(BigEndian(Not Attachments.ClientCrc(typeAndData)), 0, 4)
    End Sub

#End Region

End Class
