' Finds map features and streets near a clicked point and makes them visible on the form's map
' control. Each search draws a yellow buffer outline around the point and picks the candidate
' closest to it. Candidates come either from a loaded user layer, read through m_NEAR_Target's
' reader, or from road data fetched with text commands sent to m_AppData.LANLETRA_GetCommand. The
' chosen name goes to SET_MAP_INFO_LABEL, and its pixel outline goes into one of the shared paths
' m_FlashPt, m_FlashLn or m_FlashPoly. MAP_HELPER_HighLight then runs on a worker thread and
' blinks whichever paths hold points, so the paths must be filled before it starts. The street
' searches go further: one builds address-range labels for the chosen street's segments, the other
' lists that street's crossings with other named roads.
#Region " Imports "

Imports System
Imports System.ComponentModel
Imports System.Text
Imports System.Threading

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D

Imports WebTMS.PolyMap

#End Region

Partial Public Class FormViewTicket_IR
    Inherits Form

#Region " Designer/Form Declarations "

#End Region

#Region " MAP AND MAP SEARCH CODE "

    ''' <summary>
    ''' Finds the feature of the m_NEAR_Target layer closest to nearPoint among those lying inside
    ''' or touching a buffer around it, then names and flashes it.
    ''' </summary>
    Private Sub MAP_HELPER_NearUserMapLayer(ByRef nearPoint As WebTMS.PolyMap.MapPoint)

        ' Only altitudes from 0 through 5000 inclusive are accepted; outside that range nothing is
        ' searched or drawn.
        If m_nAltitude > 5000 Or m_nAltitude < 0 Then

            MsgBox("Must be at map zoom level 5 or lower to display near street", vbExclamation)

        Else

            Dim g As Graphics

            Dim nrp As MapPoint = New MapPoint(nearPoint, "")
            ' The buffer polygon is the search area; the two street searches below use the same
            ' radius.
            Dim x As MapPoly = nrp.Buffer(0.0946969696969697, True)

            ' The outline is painted straight onto the control's surface rather than through its
            ' Paint handling, so it lasts only until the next repaint, and only the buffer's first
            ' part is drawn.
            g = Me.m_Map.CreateGraphics
            Using p As New Pen(Color.Yellow, 1)
                g.DrawPolygon(p, x.Parts.Part(0).ToPixPointF(m_MapCoords))
            End Using
            g.Dispose()

            ' Blocks the UI thread for half a second so the outline stays visible before the
            ' search runs and the closing Refresh repaints it away.
            Thread.Sleep(500)

            Dim mlr As WebTMS.PolyMap.MapLayerReaderForwardFast_IntervalSearch = m_NEAR_Target.m_MLR
            Dim shpInNm As String = m_NEAR_Target.m_UserMapLayerData.m_szLabelAttributeField
            ' A distance of -1 means no candidate yet, so the first matching shape is always
            ' taken; after that only a strictly smaller distance replaces it, so ties keep the
            ' earlier shape.
            Dim shpRelDist As Double = -1
            Dim shpRel As Object = Nothing

            ' The reader is queried by the buffer's bounding rectangle, which can return shapes
            ' outside the round buffer, so each case below re-tests the shape against the buffer
            ' itself before measuring it.
            mlr.search(x.Extent(Nothing))
            While mlr.eof = False
                ' The shape type may arrive as a numeric code or as a name; a type matching none
                ' of the cases leaves shpRel at Nothing and ends in the not-found message.
                Select Case (CStr(m_NEAR_Target.ShapeType)).ToUpper
                    Case "1", "POINT"
                        ' Each shape is named with its trimmed value of the layer's label
                        ' attribute, which later becomes the info label text.
                        Dim mp As WebTMS.PolyMap.MapPoint = New WebTMS.PolyMap.MapPoint(mlr.shapestring, mlr.attrib(shpInNm).Trim)
                        If x.IsPointIn(mp) = True Then
                            Dim d As Double = mp.DistanceTo(nearPoint)
                            If shpRelDist < 0 Or d < shpRelDist Then
                                shpRelDist = d
                                shpRel = mp
                            End If
                        End If
                    Case "3", "LINE"
                        Dim ml As WebTMS.PolyMap.MapLine = New WebTMS.PolyMap.MapLine(mlr.shapestring, mlr.attrib(shpInNm).Trim)
                        If x.Intersects(ml) = True Then
                            Dim d As Double = ml.DistanceTo(nearPoint)
                            If shpRelDist < 0 Or d < shpRelDist Then
                                shpRelDist = d
                                shpRel = ml
                            End If
                        End If
                    Case "5", "POLY", "POLYGON"
                        Dim mp As WebTMS.PolyMap.MapPoly = New WebTMS.PolyMap.MapPoly(mlr.shapestring, mlr.attrib(shpInNm).Trim)
                        If x.Intersects(mp) = True Then
                            Dim d As Double = mp.DistanceTo(nearPoint)
                            ' A polygon containing the point counts as distance 0, so it beats any
                            ' neighbour whose edge is merely close to the point.
                            If mp.IsPointIn(nearPoint) Then d = 0
                            If shpRelDist < 0 Or d < shpRelDist Then
                                shpRelDist = d
                                shpRel = mp
                            End If
                        End If
                End Select
                mlr.findnext()
            End While

            If shpRel Is Nothing Then
                MsgBox("No nearby feature(s) found!")
                Exit Sub
            Else
                ' All three flash paths are cleared so the highlight thread blinks only this
                ' result and no leftover from an earlier search.
                Me.m_FlashPt.Reset()
                Me.m_FlashLn.Reset()
                Me.m_FlashPoly.Reset()
                Select Case (CStr(m_NEAR_Target.ShapeType)).ToUpper
                    Case "1", "POINT"
                        Dim mp As WebTMS.PolyMap.MapPoint = CType(shpRel, WebTMS.PolyMap.MapPoint)
                        SET_MAP_INFO_LABEL(mp.Name)
                        ' A 10 by 10 pixel circle centred on the point's pixel position: for a
                        ' point at pixel (200, 150) the ellipse box starts at (195, 145).
                        Me.m_FlashPt.AddEllipse(mp.ToPixPointF(m_MapCoords).X - 5, mp.ToPixPointF(m_MapCoords).Y - 5, 10, 10)
                    Case "3", "LINE"
                        Dim ml As WebTMS.PolyMap.MapLine = CType(shpRel, WebTMS.PolyMap.MapLine)
                        SET_MAP_INFO_LABEL(ml.Name)
                        Dim intPartNr As Integer = 0
                        For Each mp As WebTMS.PolyMap.MapPoints In ml.Parts.Part
                            Dim pts() As PointF = mp.ToPixPointF(m_MapCoords)
                            intPartNr = intPartNr + 1
                            ' Each part after the first starts a new figure so separate parts are
                            ' not joined by a connecting segment.
                            If intPartNr > 1 Then Me.m_FlashLn.StartFigure()
                            Me.m_FlashLn.AddLines(pts)
                        Next
                    Case "5", "POLY", "POLYGON"
                        Dim mp As WebTMS.PolyMap.MapPoly = CType(shpRel, WebTMS.PolyMap.MapPoly)
                        SET_MAP_INFO_LABEL(mp.Name)
                        For Each part As WebTMS.PolyMap.MapPoints In mp.Parts.Part
                            ' AddPolygon closes each ring on its own, so a multi-part polygon
                            ' flashes as separate rings.
                            Me.m_FlashPoly.AddPolygon(part.ToPixPointF(m_MapCoords))
                        Next
                End Select

                ' The blink runs on a worker thread so the form stays responsive; the Refresh that
                ' follows repaints away the buffer outline.
                Dim th As New Thread(AddressOf MAP_HELPER_HighLight)
                th.Start()
                Me.m_Map.Refresh()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Finds the road segment closest to near, highlights it, then builds address-range labels for
    ''' every segment sharing its full name.
    ''' </summary>
    Private Sub MAP_HELPER_NearStreet(ByRef near As MapPoint)

        If m_nAltitude > 5000 Or m_nAltitude < 0 Then

            MsgBox("Must be at map zoom level 5 or lower to display near street", vbExclamation)

        Else

            Dim nearPoint As New MapPoint(near, "")
            Dim nearDist As Double
            Dim nearDistance As Double
            Dim nearStreet As MapLine
            Dim m As MapPoly = nearPoint.Buffer(0.0946969696969697, True)
            Dim g As Graphics
            g = Me.m_Map.CreateGraphics
            Using p As New Pen(Color.Yellow, 1)
                g.DrawPolygon(p, m.Parts.Part(0).ToPixPointF(m_MapCoords))
            End Using
            g.Dispose()

            ' The command is semicolon-separated: state, county, the roads layer, the colon-joined
            ' attribute names, an empty filter slot and the buffer polygon as text. The reply is
            ' split on semicolons too; its first field is a status and each later field is one
            ' road record.
            Dim out As String = m_AppData.LANLETRA_GetCommand("QMBulk;intersectshapes;" & Me.m_szState & ";" & Me.m_szCounty & ";roads;" & "fullname:fraddl:toaddl:fraddr:toaddr" & ";;" & m.ToString & ";0;True")
            Dim x() As String = out.Split(";".ToCharArray)

            ' Too few fields, a status other than OK or an empty first record all end the search
            ' with the same message.
            If x.Length <= 1 Then
                MsgBox("No nearby street(s) found!")
                Exit Sub
            ElseIf x(0) <> "OK" Then
                MsgBox("No nearby street(s) found!")
                Exit Sub
            Else
                If x(1).Trim.Length <= 0 Then
                    MsgBox("No nearby street(s) found!")
                    Exit Sub
                End If
            End If

            ' 999 miles is the starting minimum; only a road nearer than that can be chosen, and
            ' ties keep the earlier record.
            nearDistance = 999

            For xz As Integer = 1 To x.Length - 1

                Dim line As String = x(xz)
                ' Commas ahead of the first colon are turned into hyphens one at a time until the
                ' first comma follows the first colon; for example "A,B:rest,..." becomes
                ' "A-B:rest,..." before the record is parsed into a MapLine.
                While line.IndexOf(","c) < line.IndexOf(":"c)
                    Dim sb As New StringBuilder(line)
                    sb.Replace(","c, "-"c, line.IndexOf(","c), 1)
                    line = sb.ToString
                End While

                Dim rd As New WebTMS.PolyMap.MapLine(line)
                nearDist = rd.DistanceToInMiles(near)
                If nearDist < nearDistance Then
                    nearDistance = nearDist
                    nearStreet = rd
                End If

            Next

            ' The label is cleared first so it stays empty when no road qualified.
            SET_MAP_INFO_LABEL("")

            If nearStreet IsNot Nothing Then

                SET_MAP_INFO_LABEL(nearStreet.Name)
                Me.m_FlashLn.Reset()
                Me.m_FlashPt.Reset()
                Me.m_FlashPoly.Reset()

                ' The street's points are joined into a single polyline for flashing.
                Me.m_FlashLn.AddLines(nearStreet.ToMapPoints.ToPixPointF(m_MapCoords))
                Dim th As New Thread(AddressOf MAP_HELPER_HighLight)
                th.Start()

            End If

            ' Block labels are reset before the name check, so an unnamed street still clears the
            ' labels of an earlier search.
            m_Blocks = New Collection

            ' The second colon-separated field of the chosen record's name serves as its full
            ' name; an empty value, "noname" or "no name", compared trimmed and lower-cased, skips
            ' the block lookup.
            Dim nearStreetNm As String = nearStreet.Name.Split(":"c)(1).Trim.ToLower
            If nearStreetNm.Length = 0 Or _
                nearStreetNm = "noname" Or _
                nearStreetNm = "no name" Then
                Exit Sub
            End If

            ' Requests every road with exactly that full name and its four address-range
            ' attributes; single quotes in the name are doubled so it stays one quoted string
            ' inside the filter.
            Dim outB As String = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & Me.m_szState & ";" & Me.m_szCounty & ";roads;" & "fraddl:toaddl:fraddr:toaddr" & ";" & "fullname='" & nearStreet.Name.Split(":"c)(1).Replace("'", "''") & "';False")
            Dim xx() As String = outB.Split(";".ToCharArray)

            If xx.Length > 1 Then

                If xx(0) <> "OK" Then Exit Sub
                If xx(1).Trim.Length <= 0 Then Exit Sub

                g = Me.m_Map.CreateGraphics
                Dim intervalString As String
                Dim mi As MapLine
                Dim sfs As StringFormat
                ' Each returned segment gets one label; the graphics object here is used only to
                ' measure text.
                For iCnt As Integer = 1 To xx.Length - 1
                    mi = New MapLine(xx(iCnt))
                    Dim sIntervals() As String = mi.Name.Split(":"c)
                    ' The label runs from the lower of the two from-addresses to the higher of the
                    ' two to-addresses, compared numerically with Val but printed as received:
                    ' fraddl 100, toaddl 198, fraddr 101, toaddr 199 gives "100-199". Text Val
                    ' cannot read compares as 0.
                    intervalString = String.Format("{0}-{1}", _
                                                   IIf(Val(sIntervals(0)) < Val(sIntervals(2)), sIntervals(0), sIntervals(2)), _
                                                   IIf(Val(sIntervals(1)) > Val(sIntervals(3)), sIntervals(1), sIntervals(3)))
                    Dim szt As New System.Drawing.SizeF(0, 0)
                    Dim sze As System.Drawing.SizeF
                    Dim chrsf As Integer
                    Dim linef As Integer
                    sze = New System.Drawing.SizeF(100, 200)
                    sfs = New StringFormat()
                    Dim b As BlockLabels
                    b = New BlockLabels
                    b.text = intervalString
                    b.font = m_Font_MapLabels
                    b.brush = New SolidBrush(Color.Maroon)
                    ' The text is measured against a 100 by 200 layout box, which bounds the size
                    ' stored as the label's rectangle.
                    b.rect = g.MeasureString(intervalString, m_Font_MapLabels, sze, sfs, chrsf, linef)
                    b.fill = New SolidBrush(Color.White)
                    ' The label is anchored at the segment's first centre point.
                    b.point = New MapPoint(mi.Centers.Points(0), "")
                    b.line = mi
                    Me.m_Blocks.Add(b)
                Next iCnt
                g.Dispose()

                Me.m_Map.Refresh()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs on a worker thread started by the search methods. For each non-empty flash path it
    ''' draws the path three times, with a Refresh to erase it between draws; both calls go through
    ''' Invoke because the map control must be touched on the thread that created it.
    ''' </summary>
    Sub MAP_HELPER_HighLight()

        If Not m_FlashLn Is Nothing Then

            If m_FlashLn.PointCount > 0 Then

                For i As Integer = 1 To 3
                    ' Lines are drawn 4 wide on a 250 ms rhythm, about 1.5 seconds in all; points
                    ' and polygons below use width 3 and 100 ms, about 0.6 seconds.
                    Me.m_Map.Invoke(New CMUtility.FlashDrawHandler(AddressOf CMUtility.FlashDrawPath), Me.m_Map, m_FlashLn, 4.0F)
                    Thread.Sleep(250)
                    Me.m_Map.Invoke(New MethodInvoker(AddressOf Me.m_Map.Refresh))
                    Thread.Sleep(250)
                Next

            End If

        End If

        If Not m_FlashPt Is Nothing Then

            If m_FlashPt.PointCount > 0 Then

                For i As Integer = 1 To 3
                    Me.m_Map.Invoke(New CMUtility.FlashDrawHandler(AddressOf CMUtility.FlashDrawPath), Me.m_Map, m_FlashPt, 3.0F)
                    Thread.Sleep(100)
                    Me.m_Map.Invoke(New MethodInvoker(AddressOf Me.m_Map.Refresh))
                    Thread.Sleep(100)
                Next

            End If

        End If

        If Not m_FlashPoly Is Nothing Then

            If m_FlashPoly.PointCount > 0 Then

                For i As Integer = 1 To 3
                    Me.m_Map.Invoke(New CMUtility.FlashDrawHandler(AddressOf CMUtility.FlashDrawPath), Me.m_Map, m_FlashPoly, 3.0F)
                    Thread.Sleep(100)
                    Me.m_Map.Invoke(New MethodInvoker(AddressOf Me.m_Map.Refresh))
                    Thread.Sleep(100)
                Next

            End If

        End If

    End Sub

    ''' <summary>
    ''' Finds the road nearest to near, then lists each point in the current map view where segments
    ''' of that named road cross other named roads.
    ''' </summary>
    Private Sub MAP_HELPER_InterStreet(ByRef near As MapPoint)

        If m_nAltitude > 5000 Or m_nAltitude < 0 Then

            MsgBox("Street Intersection function requires map zoom level 5 or lower", MsgBoxStyle.Information)

        Else

            Dim nearPoint As New MapPoint(near, "")
            Dim nearDist As Double
            Dim x() As String
            Dim m As MapPoly = nearPoint.Buffer(0.0946969696969697, True)
            Dim g As Graphics
            g = Me.m_Map.CreateGraphics
            Using p As New Pen(Color.Yellow, 1)
                g.DrawPolygon(p, m.Parts.Part(0).ToPixPointF(m_MapCoords))
            End Using
            g.Dispose()
            g = Nothing

            ' Same buffer query, reply checks and nearest-road choice as MAP_HELPER_NearStreet.
            Dim line As String = m_AppData.LANLETRA_GetCommand("QMBulk;intersectshapes;" & Me.m_szState & ";" & Me.m_szCounty & ";roads;" & "fullname:fraddl:toaddl:fraddr:toaddr" & ";;" & m.ToString & ";0;True")
            x = line.Split(";".ToCharArray)

            If x.Length <= 1 Then
                MsgBox("No nearby street(s) found.", MsgBoxStyle.Information)
                Exit Sub
            ElseIf x(0) <> "OK" Then
                MsgBox("No nearby street(s) found.", MsgBoxStyle.Information)
                Exit Sub
            Else
                If x(1).Trim.Length <= 0 Then
                    MsgBox("No nearby street(s) found.", MsgBoxStyle.Information)
                    Exit Sub
                End If
            End If

            Dim nearDistance As Double = 999
            Dim nearStreet As MapLine

            For ix As Integer = 1 To x.Length - 1
                line = x(ix)
                While line.IndexOf(","c) < line.IndexOf(":"c)
                    Dim sb As New StringBuilder(line)
                    sb.Replace(","c, "-"c, line.IndexOf(","c), 1)
                    line = sb.ToString
                End While
                Dim rd As New WebTMS.PolyMap.MapLine(line)
                nearDist = rd.DistanceToInMiles(near)
                If nearDist < nearDistance Then
                    nearDistance = nearDist
                    nearStreet = rd
                End If
            Next

            SET_MAP_INFO_LABEL("")

            If nearStreet IsNot Nothing Then
                SET_MAP_INFO_LABEL(nearStreet.Name)
                Me.m_FlashLn.Reset()
                Me.m_FlashPt.Reset()
                Me.m_FlashPoly.Reset()
                Me.m_FlashLn.AddLines(nearStreet.ToMapPoints.ToPixPointF(m_MapCoords))
                Dim th As New Thread(AddressOf MAP_HELPER_HighLight)
                th.Start()
            End If

            ' A road without a usable name cannot be matched by name, so the search stops after
            ' the highlight.
            Dim nearStreetNm As String = nearStreet.Name.Split(":"c)(1).Trim.ToLower
            If nearStreetNm.Length = 0 Or _
                nearStreetNm = "noname" Or _
                nearStreetNm = "no name" Then
                Exit Sub
            End If

            ' Fetches every segment with the chosen full name inside the current view rectangle,
            ' passed as top, bottom, left and right.
            Dim outB As String = m_AppData.LANLETRA_GetCommand("QMBulk;getshapes;" & Me.m_szState & ";" & Me.m_szCounty & ";roads;" & "fullname;" & "fullname='" & nearStreet.Name.Split(":"c)(1).Replace("'", "''") & "';" & Me.m_MapCoords.Top & ";" & Me.m_MapCoords.Bottom & ";" & Me.m_MapCoords.Left & ";" & Me.m_MapCoords.Right & ";True")
            Dim xx() As String = outB.Split(";".ToCharArray)

            If xx.Length > 1 Then

                If xx(0) <> "OK" Then Exit Sub
                If xx(1).Trim.Length <= 0 Then Exit Sub

                Dim cIntersectedStreets As Collection = New Collection, rlIntersectedStreet As WebTMS.PolyMap.MapLine
                For iSt As Integer = 1 To xx.Length - 1
                    line = xx(iSt)
                    While line.IndexOf(","c) < line.IndexOf(":"c)
                        Dim sb As New StringBuilder(line)
                        sb.Replace(","c, "-"c, line.IndexOf(","c), 1)
                        line = sb.ToString
                    End While
                    rlIntersectedStreet = New WebTMS.PolyMap.MapLine(line)
                    cIntersectedStreets.Add(rlIntersectedStreet)
                Next iSt

                ' Each segment is buffered by this small distance, and all buffer rings are
                ' gathered as parts of one polygon.
                Dim pySearchDistance As Double = 0.005681818181818182
                Dim pyTargetStreets As New MapPoly
                Dim rlTargetStreet As WebTMS.PolyMap.MapLine
                For Each rlTargetStreet In cIntersectedStreets
                    Dim pyArea As MapPoly = rlTargetStreet.Buffer(pySearchDistance, False)
                    pyTargetStreets.Parts.Add(pyArea.ToMapPoints)
                Next rlTargetStreet
                ' The convex hull of all buffer points, simplified with tolerance 0.00005 and
                ' clipped to the view rectangle, becomes the single area searched for cross
                ' streets, so it can also cover ground between distant segments.
                pyTargetStreets = pyTargetStreets.ToMapPoints.ConvexHull.Simplify(0.00005)
                pyTargetStreets = pyTargetStreets.Intersection(New MapRect(Me.m_MapCoords.Top, Me.m_MapCoords.Bottom, Me.m_MapCoords.Left, Me.m_MapCoords.Right, "").ToPolygon)
                ' Requests roads in that area whose full name is neither the chosen street's nor
                ' empty, so the street is never paired with itself.
                Dim outC As String = m_AppData.LANLETRA_GetCommand("QMBulk;intersectshapes;" & Me.m_szState & ";" & Me.m_szCounty & ";roads;" & "fullname" & ";" & "fullname<>'" & nearStreet.Name.Split(":"c)(1).Replace("'", "''") & "' and fullname<>'';" & pyTargetStreets.ToString & ";0;" & "False")
                Dim xxx() As String = outC.Split(";".ToCharArray)

                If xxx.Length > 1 Then

                    If xxx(0) <> "OK" Then Exit Sub
                    If xxx(1).Trim.Length <= 0 Then Exit Sub

                    Dim cSearchStreets As Collection = New Collection, rlSearchStreet As WebTMS.PolyMap.MapLine
                    For iSSt As Integer = 1 To xxx.Length - 1
                        line = xxx(iSSt)
                        While line.IndexOf(","c) < line.IndexOf(":"c)
                            Dim sb As New StringBuilder(line)
                            sb.Replace(","c, "-"c, line.IndexOf(","c), 1)
                            line = sb.ToString
                        End While
                        rlSearchStreet = New WebTMS.PolyMap.MapLine(line)
                        cSearchStreets.Add(rlSearchStreet)
                    Next iSSt

                    ' The list box and the three collections are emptied before the confirmation
                    ' prompt, so cancelling leaves them empty.
                    Me.ListBoxIntersections.Items.Clear()
                    Me.m_Intersection_Points = New Collection
                    Me.m_AllOfStreet = New Collection
                    Me.m_AllOfCross = New Collection

                    ' The pair count measures the work ahead; for example 800 segments by 700
                    ' candidates gives 560,000 pairs and triggers the prompt.
                    Dim nSpinner As Integer = cIntersectedStreets.Count * cSearchStreets.Count
                    If nSpinner > 500000 Then
                        If MsgBox("Warning! This will take a while to process.  Do you want to continue?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                            Exit Sub
                        End If
                    End If

                    Windows.Forms.Cursor.Current = Cursors.WaitCursor

                    Dim al As SortedList = New SortedList, n As Integer = 0
                    For Each searchSt As WebTMS.PolyMap.MapLine In cIntersectedStreets
                        For Each cp As WebTMS.PolyMap.MapLine In cSearchStreets
                            ' Every segment is tested against every candidate; each crossing pair
                            ' adds the segment to m_AllOfStreet with a red pen and the candidate
                            ' to m_AllOfCross with a green pen, so one line can be added more than
                            ' once.
                            Dim intersects As MapPoints = searchSt.IntersectsAt(cp)
                            If intersects.Points IsNot Nothing Then
                                searchSt.Pen = New Pen(Color.Red, 3)
                                Me.m_AllOfStreet.Add(searchSt)
                                cp.Pen = New Pen(Color.Green, 3)
                                Me.m_AllOfCross.Add(cp)
                                For Each mp As MapPoint In intersects.Points
                                    'add label information for new Intersection Point
                                    Dim blnFound As Boolean = False
                                    ' A point is skipped when an earlier point equals it and
                                    ' already names the same cross street, so a crossing reported
                                    ' by two adjacent segments is listed once.
                                    For Each chk As MapPoint In Me.m_Intersection_Points
                                        If chk.Equals(mp) And chk.Name.IndexOf(cp.Name) > -1 Then blnFound = True : Exit For
                                    Next
                                    If blnFound = False Then
                                        'use the new intersection point template to set the new street names
                                        mp.Name = searchSt.Name & " & " & cp.Name & vbTab & CStr(n)
                                        ' The tab and running counter keep each SortedList key
                                        ' unique, since SortedList rejects duplicate keys, while
                                        ' the text before the tab decides the sort order.
                                        al.Add(mp.Name, mp)
                                        Me.m_Intersection_Points.Add(mp)
                                        n = n + 1
                                    End If
                                Next
                            End If
                        Next
                    Next

                    Windows.Forms.Cursor.Current = Cursors.Default

                    ' The collection is refilled in the SortedList's key order, so the list runs
                    ' alphabetically by street pair and Collection item k, which is 1-based,
                    ' matches the entry numbered k at list index k - 1.
                    n = 1
                    Me.m_Intersection_Points = New Collection
                    Dim sl As IList = al.GetValueList
                    For Each mp As MapPoint In sl
                        Me.m_Intersection_Points.Add(mp)
                        ' Only the street pair before the tab is shown.
                        Me.ListBoxIntersections.Items.Add(CStr(n) & ") " & mp.Name.Split(vbTab.ToCharArray)(0))
                        n = n + 1
                    Next mp

                    If Me.ListBoxIntersections.Items.Count = 0 Then
                        MsgBox("No Intersections found.", MsgBoxStyle.Information)
                    End If
                    ' The intersection tab is shown even when nothing was found.
                    Me.TabControlMapSearch.SelectedTab = Me.TabPageMap_Intersection
                    Me.m_Map.Refresh()
                End If

            End If

        End If

    End Sub

#End Region

End Class
