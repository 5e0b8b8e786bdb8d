' Finds where a typed street crosses a typed cross street, zooms to and flashes a chosen
' intersection or street, and handles map clicks for measuring, bullseye rings, nearest street,
' intersection and place lookups. Every road query goes through m_AppData.LANLETRA_GetCommand. Its
' reply is split on semicolons into an "OK" status and records, and each record becomes a
' PolyMap.MapLine. m_Intersection_Points and ListBoxIntersections are filled together in the same
' order, so a list index maps to a collection item. Flashing works by filling m_FlashLn or
' m_FlashPt first and then starting MAP_HELPER_HighLight on its own thread.
Imports System.Threading
Imports Microsoft.VisualBasic.Collection
Imports System.Drawing.Drawing2D
Imports WebTMS.PolyMap

Partial Public Class FormAssignmentGridPolyEditor
    Inherits System.Windows.Forms.Form


    ' Find an intersection
    Private Sub MAP_HELPER_FindIntersection(ByVal szType As String)
        ' Both boxes must hold non-blank text, because whitespace is trimmed before the check.
        If txtSearch_Street.Text.Trim().Length = 0 Or txtSearch_Cross.Text.Trim().Length = 0 Then
            MsgBox("You must supply both a Street and Cross street for this function.", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Get street & cross street lines
        Dim street As Collection = New Collection()
        Dim cross As Collection = New Collection()
        Dim streetnames As Collection = New Collection()
        Dim crossnames As Collection = New Collection()

        Dim cnt As Integer
        Dim data As String

        Dim aryData() As String
        Dim oLine As PolyMap.MapLine

        ' Get all streets on which the user clicked...
        ListBoxIntersections.Items.Clear()
        ' The result collections are created fresh on each search, so earlier intersections and
        ' highlighted lines are dropped.
        m_Intersection_Points = New Collection()
        m_AllOfStreet = New Collection()
        m_AllOfCross = New Collection()

        ' Search for street
        m_Abbr.abbr(txtSearch_Street.Text.Trim())
        ' For "FIND", the search matches fullname using m_Abbr.ful; any other szType matches
        ' fename using m_Abbr.nme. Single quotes are doubled so the name can sit inside the quoted
        ' filter.
        If szType = "FIND" Then
            data = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" + m_szState + ";" + m_szCounty + ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" + m_Abbr.ful.Replace("'", "''") + "';True")
        Else
            data = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" + m_szState + ";" + m_szCounty + ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fename='" + m_Abbr.nme.Replace("'", "''") + "';True")
        End If

        ' Element 0 is the status and the other elements are one road record each, so records are
        ' read from index 1.
        aryData = data.Split(";"c)

        If aryData.Length > 1 Then
            If aryData(0) = "OK" Then
                If aryData(1).Trim().Length > 0 Then
                    ' Make sure shape name is set for roads
                    For cnt = 1 To aryData.Length - 1
                        Dim szLine As String = CType(aryData.GetValue(cnt), String)
                        ' Each pass turns the first comma into a hyphen while it lies before the
                        ' first colon, so "A,B:..." becomes "A-B:...". Commas after that colon are
                        ' left for MapLine to read.
                        While szLine.IndexOf(","c) < szLine.IndexOf(":"c)
                            Dim sb As New Text.StringBuilder(szLine)
                            sb.Replace(","c, "-"c, szLine.IndexOf(","c), 1)
                            szLine = sb.ToString()
                        End While
                        oLine = New PolyMap.MapLine(szLine)
                        ' Street names keep the first two colon-separated fields. Cross names keep
                        ' only the second field (see the cross loop), and the intersection test
                        ' compares against that.
                        oLine.Name = oLine.Name.Split(":"c)(0) + ":" + oLine.Name.Split(":"c)(1)
                        street.Add(oLine)
                        streetnames.Add(oLine.Name)
                    Next
                End If
            End If
        End If

        m_Abbr.abbr(txtSearch_Cross.Text.Trim())
        If szType = "FIND" Then
            data = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" + m_szState + ";" + m_szCounty + ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" + m_Abbr.ful.Replace("'", "''") + "';True")
        Else
            data = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" + m_szState + ";" + m_szCounty + ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fename='" + m_Abbr.nme.Replace("'", "''") + "';True")
        End If

        aryData = data.Split(";"c)

        If aryData.Length > 1 Then
            If aryData(0) = "OK" Then
                If aryData(1).Trim().Length > 0 Then
                    ' Make sure shape name is set for roads
                    For cnt = 1 To aryData.Length - 1
                        Dim szLine As String = CType(aryData.GetValue(cnt), String)
                        While szLine.IndexOf(","c) < szLine.IndexOf(":"c)
                            Dim sb As New Text.StringBuilder(szLine)
                            sb.Replace(","c, "-"c, szLine.IndexOf(","c), 1)
                            szLine = sb.ToString()
                        End While
                        oLine = New PolyMap.MapLine(szLine)
                        oLine.Name = oLine.Name.Split(":"c)(1)
                        cross.Add(oLine)
                        crossnames.Add(oLine.Name)
                    Next
                End If
            End If
        End If

        ' nNum goes up only when a new point is listed, so the numbers shown stay consecutive even
        ' when duplicates are skipped.
        Dim nNum As Integer = 1

        Dim oIntersects As PolyMap.MapPoints
        Dim exists As Boolean
        Dim mpt As PolyMap.MapPoint


        Dim mapLine As PolyMap.MapLine
        For Each mapLine In street
            Dim crossLine As PolyMap.MapLine
            For Each crossLine In cross
                ' Determine if lines SHOULD intersect...

                oIntersects = mapLine.IntersectsAt(crossLine)
                ' A Nothing Points means this pair does not cross, so nothing is done.
                If oIntersects.Points Is Nothing Then
                Else
                    ' Pairs are skipped when the street's second name field, lowercased, equals
                    ' the cross name, or when the two lines are Same. This keeps a road from being
                    ' reported as crossing itself, for example "x:Main St" against "Main St".
                    If Not (CStr(IIf(mapLine.Name.IndexOf(":") <> -1, mapLine.Name.ToLower().Split(":"c)(1), mapLine.Name.ToLower())) = crossLine.Name.ToLower()) _
                        And Not mapLine.Same(crossLine, 0, False) Then
                        ' The pens and collections are updated for each crossing pair, so a line
                        ' that crosses several others is added several times.
                        mapLine.Pen = New Pen(Color.MediumSeaGreen, 3)
                        m_AllOfStreet.Add(mapLine)
                        crossLine.Pen = New Pen(Color.Green, 3)
                        m_AllOfCross.Add(crossLine)
                        Dim mapPoint As PolyMap.MapPoint
                        For Each mapPoint In oIntersects.Points
                            ' Add intersection point
                            exists = False
                            ' A linear scan with Equals drops points that an earlier pair already
                            ' reported, such as a corner shared by two segments.
                            For Each mpt In m_Intersection_Points
                                If mpt.Equals(mapPoint) Then
                                    exists = True
                                    Exit For
                                End If
                            Next
                            If Not exists Then
                                ' The label is the running number, then the street name with both
                                ' fields, then the cross name, for example "1) a:Main St & Oak
                                ' Ave".
                                mapPoint.Name = nNum.ToString() + ") " + mapLine.Name + " & " + crossLine.Name
                                m_Intersection_Points.Add(mapPoint)
                                ListBoxIntersections.Items.Add(mapPoint.Name)
                                nNum += 1
                            End If
                        Next
                    End If
                End If
            Next
        Next

        If ListBoxIntersections.Items.Count = 0 Then
            MsgBox("No intersections found.", MsgBoxStyle.Information)
        Else
            Me.TabControlMapSearch.SelectedTab = TabPageMap_Intersection
        End If
        m_Map.Refresh()

        ' Setting SelectedIndex raises SelectedIndexChanged, which zooms to the only result
        ' without a click.
        If ListBoxIntersections.Items.Count = 1 Then
            ' Only one? don't make the user click on it...
            ListBoxIntersections.SelectedIndex = 0
        End If
    End Sub
    Private Sub ListBoxIntersections_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxIntersections.SelectedIndexChanged
        If ListBoxIntersections.SelectedIndex = -1 Then
            Return
        End If
        Dim oPoint As PolyMap.MapPoint
        ' Collection is 1-based while the list is 0-based, hence the +1. This depends on both
        ' being appended in step in MAP_HELPER_FindIntersection.
        oPoint = m_Intersection_Points(ListBoxIntersections.SelectedIndex + 1)


        ' The cap is written back to the field, so later zooms also start at 4000 or below.
        If m_nAltitude > 4000 Then
            m_nAltitude = 4000
        End If

        m_AppData.LANLETRA_QuickMapZoom(m_szState, m_szCounty, oPoint.Y, oPoint.X, m_nAltitude.ToString(), m_Map, m_MapCoords)

        m_FlashLn.Reset()

        m_FlashPt.Reset()
        ' This draws an 8×8 pixel circle centred on the point, offset by 4 pixels each way.
        m_FlashPt.AddEllipse(oPoint.ToPixPointF(m_MapCoords).X - 4, oPoint.ToPixPointF(m_MapCoords).Y - 4, 8, 8)
        ' Highlighting runs on another thread so this handler returns at once. The flash paths
        ' must be filled before Start.
        Dim tHighlight As New System.Threading.Thread(AddressOf MAP_HELPER_HighLight)
        tHighlight.Start()
    End Sub
    Private Sub ListBoxStreets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxStreets.Click
        If ListBoxStreets.SelectedIndex = -1 Then
            Return
        End If

        Dim sName As String = ListBoxStreets.Items(ListBoxStreets.SelectedIndex)
        ' A street name with no entry in m_StreetsList, giving Nothing, ends the handler.
        Dim oLine As PolyMap.MapLine = m_StreetsList(sName)
        If oLine Is Nothing Then
            Exit Sub
        End If
        Dim oRect As PolyMap.MapRect = oLine.Extent(Nothing)

        If m_nAltitude > 4000 Then
            m_nAltitude = 4000
        End If

        ' The map is centred on the middle of the line's bounding extent.
        m_AppData.LANLETRA_QuickMapZoom(m_szState, m_szCounty, oRect.Center().Y, oRect.Center().X, m_nAltitude.ToString(), m_Map, m_MapCoords)

        ' m_Highlighted is replaced, not added to, so only the clicked street stays in it.
        m_Highlighted = New Collection()
        m_Highlighted.Add(oLine)

        m_FlashLn.Reset()
        m_FlashPt.Reset()

        m_FlashLn.AddLines(oLine.ToMapPoints().ToPixPointF(m_MapCoords))
        Dim tHighlight As New System.Threading.Thread(AddressOf MAP_HELPER_HighLight)
        tHighlight.Start()
    End Sub
    Private Sub PictureBoxMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxMap.Click
        '! "Measuring" - add points for drawing
        If m_bDrawing Then Exit Sub
        If m_Map.Image Is Nothing Then Exit Sub
        If m_MAP_MODE = MapMode.Mode_Measure Then
            Dim pt As New System.Drawing.Point()
            pt.X = m_Map.PointToClient(MousePosition).X
            pt.Y = m_Map.PointToClient(MousePosition).Y
            m_Distances.Add(pt)
            ' Once at least two points exist, the whole measured polyline is rebuilt from every
            ' stored click.
            If m_Distances.Count() > 1 Then
                Dim oSegment As New PolyMap.MapPoints()
                Dim pt2 As System.Drawing.Point
                For Each pt2 In m_Distances
                    oSegment.Add(New PolyMap.MapPoint(pt2.X, pt2.Y, m_MapCoords, ""))
                Next
                m_DistanceDraw.Parts = New PolyMap.MapParts(oSegment, "")
            End If

            Dim p1 As System.Drawing.Point
            Dim p2 As System.Drawing.Point
            ' Points are popped in pairs, end point first and then start point. The stack must
            ' therefore hold an even count, or the second Pop runs on an empty stack.
            Do While m_LastLine.Count() > 0
                p2 = m_LastLine.Pop()
                p1 = m_LastLine.Pop()
                DrawXorLine(m_Map, p1, p2)
            Loop
            Exit Sub
        End If

        '! "Bullseye"
        If m_MAP_MODE = MapMode.Mode_Bullseye Then
            Dim oPt As New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords, "")
            Dim oBullseye As New PolyMap.MapPoly()
            ' This makes ten rings with radii from 100 to 1000 in steps of 100, each divided by
            ' 5280. The 500 and 1000 rings get a red pen of width 2; the others get a thin black
            ' pen.
            For i As Integer = 100 To 1000 Step 100
                Dim oCircle As PolyMap.MapPoints = oPt.Buffer(i / 5280, True).ToMapPoints()
                If i = 500 Or i = 1000 Then
                    oCircle.Pen = New Pen(Color.Red, 2)
                Else
                    oCircle.Pen = New Pen(Color.Black, 1)
                End If
                oCircle.Name = i.ToString()
                oBullseye.Parts.Add(oCircle)
            Next
            m_Bullseye.Add(oBullseye)
            m_Map.Refresh()
            Exit Sub
        End If

        ' In these three modes the clicked pixel is turned into a map point through m_MapCoords
        ' and passed to the matching helper.
        If (m_MAP_MODE = MapMode.Mode_NearPoint) Then
            Dim pt As New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords, "")
            MAP_HELPER_NearStreet(New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords, ""))
        ElseIf (m_MAP_MODE = MapMode.Mode_InterGet) Then
            Dim pt As New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords, "")
            MAP_HELPER_InterStreet(New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords, ""))
        ElseIf (m_MAP_MODE = MapMode.Mode_PlaceID) Then
            Dim pt As New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords, "")
            MAP_HELPER_GetPlace(New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords, ""))
        End If
    End Sub
    Private Sub MAP_HELPER_NearStreet(ByRef near As PolyMap.MapPoint)
        ' The lookup is refused when m_nAltitude is above 5000 or negative.
        If m_nAltitude > 5000 Or m_nAltitude < 0 Then
            MsgBox("Must be at map zoom level 5 or lower to display near street", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim oPoint As New PolyMap.MapPoint(near, "")
        ' The search area is a buffer with radius 500/5280 (about 0.0947) around the clicked
        ' point. Its outline is drawn straight onto the control in yellow.
        Dim oBuffer As PolyMap.MapPoly = oPoint.Buffer(500 / 5280, True)

        Dim oGraphics As Graphics = m_Map.CreateGraphics()
        Using penBuffer As New Pen(Color.Yellow, 1)
            oGraphics.DrawPolygon(penBuffer, oBuffer.Parts.Part(0).ToPixPointF(m_MapCoords))
        End Using
        oGraphics.Dispose()

        ' intersectshapes sends the buffer polygon as text and returns the road records that meet
        ' it.
        Dim data As String = m_AppData.LANLETRA_GetCommand("QMBulk;intersectshapes;" + m_szState + ";" + m_szCounty + ";roads;fullname:fraddl:toaddl:fraddr:toaddr;;" + oBuffer.ToString() + ";0;True")
        Dim aryData() As String = data.Split(";".ToCharArray())
        If aryData.Length <= 1 OrElse aryData(0) <> "OK" OrElse aryData(1).Trim().Length <= 0 Then
            MsgBox("No nearby street(s) found!", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Get all streets on which the user clicked...
        Dim oLine As PolyMap.MapLine
        Dim cnt As Integer
        Dim szLine As String

        Dim oClosestLine As PolyMap.MapLine = Nothing
        Dim dist As Double
        ' Starting at 999 lets any line nearer than that win. Ties keep the first record found.
        Dim oldDist As Double = 999

        For cnt = 1 To aryData.Length - 1
            szLine = CType(aryData.GetValue(cnt), String)
            While szLine.IndexOf(","c) < szLine.IndexOf(":"c)
                Dim sb As New Text.StringBuilder(szLine)
                sb.Replace(","c, "-"c, szLine.IndexOf(","c), 1)
                szLine = sb.ToString()
            End While
            oLine = New PolyMap.MapLine(szLine)
            dist = oLine.DistanceToInMiles(near)

            If dist < oldDist Then
                oldDist = dist
                oClosestLine = oLine
            End If
        Next


        ' The label is cleared first, so it stays blank if no line was chosen.
        SET_MAP_INFO_LABEL("")
        ' Display nearby streets
        If Not oClosestLine Is Nothing Then
            SET_MAP_INFO_LABEL(oClosestLine.Name)

            ' Flash on map so people know
            m_FlashLn.Reset()
            m_FlashPt.Reset()

            m_FlashLn.AddLines(oClosestLine.ToMapPoints().ToPixPointF(m_MapCoords))
            Dim tHighlight As New System.Threading.Thread(AddressOf MAP_HELPER_HighLight)
            tHighlight.Start()
        End If

        ' Get block ranges
        ' get closest street
        m_Blocks = New Collection()
        ' The block search uses the second name field. Empty or "noname"/"no name" streets end
        ' here with m_Blocks left empty.
        Dim sName As String = oClosestLine.Name.Split(":"c)(1).Trim().ToLower()
        If sName.Length = 0 Or sName = "noname" Or sName = "no name" Then
            Exit Sub
        End If

        ' search for street
        data = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" + m_szState + ";" + m_szCounty + ";roads;fraddl:toaddl:fraddr:toaddr;fullname='" + oClosestLine.Name.Split(":"c)(1).Replace("'", "''") + "';False")
        aryData = data.Split(";".ToCharArray())
        If aryData.Length > 1 Then
            If aryData(0) = "OK" Then
                If aryData(1).Trim().Length > 0 Then
                    oGraphics = m_Map.CreateGraphics()


                    For cnt = 1 To aryData.Length - 1
                        Dim szVal As String
                        Dim tmp As New PolyMap.MapLine(CType(aryData.GetValue(cnt), String))
                        Dim sVals() As String = tmp.Name.Split(":"c)

                        ' The range runs from the lower from-address to the higher to-address,
                        ' with Val reading non-numeric text as 0. For example, 100:198:101:199
                        ' gives "100-199".
                        szVal = String.Format("{0}-{1}", IIf(Val(sVals(0)) < Val(sVals(2)), sVals(0), sVals(2)), IIf(Val(sVals(1)) > Val(sVals(3)), sVals(1), sVals(3)))

                        Dim sizeText As New System.Drawing.SizeF()
                        Dim maxSize As New System.Drawing.SizeF(100, 200)
                        Dim stringFormat As StringFormat = New StringFormat()
                        Dim oBlock As BlockLabels = New BlockLabels()
                        oBlock.text = szVal
                        oBlock.font = m_Font_MapLabels
                        oBlock.brush = New SolidBrush(Color.Maroon)
                        Dim iChars, iLines As Integer
                        ' rect receives the text size measured within a 100×200 limit.
                        oBlock.rect = oGraphics.MeasureString(szVal, m_Font_MapLabels, maxSize, stringFormat, iChars, iLines)
                        oBlock.fill = New SolidBrush(Color.White)
                        ' Each label is anchored at the first centre point of its segment.
                        oBlock.point = New PolyMap.MapPoint(tmp.Centers().Points(0), "")
                        oBlock.line = tmp
                        m_Blocks.Add(oBlock)
                    Next
                    oGraphics.Dispose()
                    ' The shared Graphics is released after every label is measured, and Refresh
                    ' then repaints the map with the new m_Blocks.
                    m_Map.Refresh()
                End If
            End If
        End If
    End Sub
End Class
