' Drives the ticket form's map picture box: identifying the place under a point, measuring
' distances, box zooming, middle-button panning and fixed-altitude zoom buttons. The mouse
' handlers share m_MAP_MODE, m_bZooming and m_bHandPanning. MouseDown starts a gesture, MouseMove
' draws live feedback, and MouseUp commits it by calling HELPER_MAP_QuickMapZoom with a new center
' and m_nAltitude. Rubber-band lines are drawn with DrawXorLine, and their endpoints are kept on
' the m_LastLine and m_ZoomLast stacks. On each move the previous lines are removed by calling
' DrawXorLine again on the same endpoints, so every push must be popped and redrawn before the
' next shape is drawn. Map queries go through LANLETRA_GetCommand, whose replies are split on
' semicolons, with "OK" in the first field and the data in the fields after it.
Partial Public Class FormViewTicket_IR
    Inherits System.Windows.Forms.Form

#Region " Variables Used For MAP Display. "



#End Region


    ''' <summary>
    ''' Looks up the name of the shape covering the point in the places layer, falling back to the
    ''' mcds layer, then fetches every shape with that name and paints it over the map. near is only
    ''' read here.
    ''' </summary>
    Private Sub MAP_HELPER_GetPlace(ByRef near As WebTMS.PolyMap.MapPoint)
        If m_Map.Image Is Nothing Then Exit Sub

        Dim szCmd As String
        Dim bDoPLACES As Boolean = True

        ' Builds a tiny box around the point: two latitude bounds from Y, then two longitude
        ' bounds from X. For example, near.Y = 40.5 gives 40.500001 and 40.499999.
        szCmd = m_AppData.LANLETRA_GetCommand("QMBulk;getattribs;" & m_szState & ";" & m_szCounty & ";places;name;name<>'';" & CStr(near.Y + 0.000001) & ";" & CStr(near.Y - 0.000001) & ";" & CStr(near.X - 0.000001) & ";" & CStr(near.X + 0.000001) & ";False")
        Dim sCmd_Params() As String = szCmd.Split(";".ToCharArray)
        ' A usable reply needs at least two fields, "OK" first and a non-blank name second.
        ' bDoPLACES records which layer answered, so the shape search below queries that same
        ' layer.
        If sCmd_Params.Length <= 1 OrElse sCmd_Params(0) <> "OK" OrElse sCmd_Params(1).Trim.Length <= 0 Then
            szCmd = m_AppData.LANLETRA_GetCommand("QMBulk;getattribs;" & m_szState & ";" & m_szCounty & ";mcds;name;name<>'';" & CStr(near.Y + 0.000001) & ";" & CStr(near.Y - 0.000001) & ";" & CStr(near.X - 0.000001) & ";" & CStr(near.X + 0.000001) & ";False")
            sCmd_Params = szCmd.Split(";".ToCharArray)
            bDoPLACES = False
        End If
        ' Neither layer produced a name, so the label says so and nothing is drawn.
        If sCmd_Params.Length <= 1 OrElse sCmd_Params(0) <> "OK" OrElse sCmd_Params(1).Trim.Length <= 0 Then
            Me.SET_MAP_INFO_LABEL("No place found for that point.")
            Exit Sub
        End If
        Me.SET_MAP_INFO_LABEL("")

        If sCmd_Params.Length >= 2 Then

            ' Single quotes are doubled so that a name containing an apostrophe stays inside the
            ' quoted name='...' filter.
            Dim szName As String = sCmd_Params(1).Replace("'", "''")

            If bDoPLACES Then
                szCmd = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";places;name;name='" & szName & "';False")
            Else
                szCmd = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";mcds;name;name='" & szName & "';False")
            End If

            sCmd_Params = szCmd.Split(";".ToCharArray)
            If sCmd_Params.Length <= 1 Then GoTo CleanUp
            If sCmd_Params(0) <> "OK" Then GoTo CleanUp
            If sCmd_Params(1).Trim.Length <= 0 Then GoTo CleanUp

            ' Refresh repaints the control, which clears any earlier highlight before drawing
            ' straight onto its surface. These drawings are not kept and vanish on the next
            ' repaint.
            Dim pGraphics As Graphics = m_Map.CreateGraphics
            m_Map.Refresh()

            ' Each field after "OK" holds one matching shape, so a name that matches several
            ' shapes paints all of them.
            For N As Integer = 1 To sCmd_Params.Length - 1

                Dim Inners As New ArrayList
                Dim Outers As New ArrayList

                Dim oPLACE As New WebTMS.PolyMap.MapPoly(sCmd_Params(N))
                ' Simplifying with a 0.0002 tolerance cuts the vertex count before pixel
                ' conversion and drawing.
                oPLACE = oPLACE.Simplify(0.0002)
                SET_MAP_INFO_LABEL(oPLACE.Name)

                ' A part counts as a hole (Inners) if any other part contains it, and as an outer
                ' boundary otherwise. Every pair is compared, so the cost grows with the square of
                ' the part count.
                For I As Integer = 0 To oPLACE.Parts.Count - 1
                    Dim bStart As Boolean = False
                    For H As Integer = 0 To oPLACE.Parts.Count - 1
                        If Not (I = H) And oPLACE.Parts.Part(H).Contains(oPLACE.Parts.Part(I)) Then
                            Inners.Add(oPLACE.Parts.Part(I))
                            bStart = True
                            Exit For
                        End If
                    Next
                    If Not bStart Then Outers.Add(oPLACE.Parts.Part(I))
                Next

                ' PAINT THE CURRENT RESULT.
                Dim GraphicsPath_PLACE As New Drawing2D.GraphicsPath
                For Each oPart As WebTMS.PolyMap.MapPoints In Outers
                    Dim points() As PointF = oPart.ToPixPointF(m_MapCoords)
                    ' Parts that come out with fewer than three pixel points cannot form a polygon
                    ' and are skipped.
                    If points.Length < 3 Then Continue For
                    GraphicsPath_PLACE.AddPolygon(points)
                Next
                Dim placeRegion As New Region(GraphicsPath_PLACE)

                Dim GraphicsPath_HOLES As New Drawing2D.GraphicsPath
                For Each oPart As WebTMS.PolyMap.MapPoints In Inners
                    Dim points() As PointF = oPart.ToPixPointF(m_MapCoords)
                    If points.Length < 3 Then Continue For
                    GraphicsPath_HOLES.AddPolygon(points)
                Next

                ' XOR-ing the holes out of the outer region keeps the hatch fill off the hole
                ' areas, while both outlines are still stroked.
                placeRegion.Xor(GraphicsPath_HOLES)
                ' A 3-pixel red outline plus a sparse 10% hatch with a transparent background
                ' keeps the map under the shape readable.
                Using pPen As New Pen(Color.Red, 3), pBrush As New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent10, Color.Red, Color.Transparent)
                    pGraphics.DrawPath(pPen, GraphicsPath_PLACE)
                    pGraphics.DrawPath(pPen, GraphicsPath_HOLES)
                    pGraphics.FillRegion(pBrush, placeRegion)
                End Using
                placeRegion.Dispose()
                GraphicsPath_HOLES.Dispose()
                GraphicsPath_PLACE.Dispose()

            Next
            pGraphics.Dispose()

        Else
            SET_MAP_INFO_LABEL("< No Place Found >")
        End If

CleanUp:
    End Sub

    ''' <summary>
    ''' Double-clicking ends a measurement. It empties the rubber-band stack and the clicked points,
    ''' repaints to erase the lines, and returns to move mode.
    ''' </summary>
    Private Sub PictureBoxMap_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxMap.DoubleClick
        If m_Map.Image Is Nothing Then Exit Sub

        If m_MAP_MODE = MapMode.Mode_Measure Then
            m_LastLine.Clear()
            m_Distances = New Collection
            m_Map.Refresh()
            SET_MAP_MODE(MapMode.Mode_Move)
        End If

    End Sub

    Private Sub PictureBoxMap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxMap.MouseDown
        If m_Map.Image Is Nothing Then Exit Sub

        ' Only move mode starts a gesture here. The other modes leave the press to other handlers
        ' or ignore it.
        If m_MAP_MODE = MapMode.Mode_Bullseye Then

        ElseIf m_MAP_MODE = MapMode.Mode_Measure Then
            Exit Sub
        ElseIf m_MAP_MODE = MapMode.Mode_NearPoint Then
            Exit Sub
        ElseIf m_MAP_MODE = MapMode.Mode_PlaceID Then
            Exit Sub
        ElseIf m_MAP_MODE = MapMode.Mode_Move Then

            ' A middle-button press starts a hand pan. An image 1.7 times the box size is rendered
            ' at 1.7 times the altitude around the current center, so dragging reveals map beyond
            ' the visible edges.
            If e.Button = Windows.Forms.MouseButtons.Middle Then

                m_bHandPanning = True

                ' Pixel to lat/lon: latitude falls moving down from Top, and longitude rises
                ' moving right from Left. This is computed before the zoom call because
                ' m_MapCoords is passed into that call.
                Dim nLat As Double = m_MapCoords.Top - (e.Y * m_MapCoords.YtoLat)
                Dim nLon As Double = m_MapCoords.Left + (e.X * m_MapCoords.XtoLon)

                Dim pTempPicMap As New PictureBox
                Dim pTempCoords As New WebTMS.PolyMap.MapCoordinates

                pTempPicMap.Width = CInt(Me.PictureBoxMap.Width * 1.7R)
                pTempPicMap.Height = CInt(Me.PictureBoxMap.Height * 1.7R)

                HELPER_MAP_QuickMapZoom(False, m_szState, m_szCounty, m_MapCoords.Top - (m_MapCoords.Height / 2), m_MapCoords.Left + (m_MapCoords.Width / 2), (m_nAltitude * 1.7).ToString, pTempPicMap, m_MapCoords)

                ' The previous pan image is disposed before it is replaced, so only one pan bitmap
                ' is held at a time.
                If m_HandPanImage IsNot Nothing Then m_HandPanImage.Dispose()
                m_HandPanImage = pTempPicMap.Image
                ' Records where the grabbed lat/lon lands in pixel terms after the zoom call.
                ' MouseMove uses this as the offset reference.
                m_HandPanStart.X = CInt(m_MapCoords.LonToXpix(nLon))
                m_HandPanStart.Y = CInt(m_MapCoords.LatToYpix(nLat))

                Me.PictureBoxMap.Cursor = m_MapCursor_Hand

                ' The image is detached before the temporary box is disposed. From here
                ' m_HandPanImage alone holds it until the next pan replaces it.
                pTempPicMap.Image = Nothing
                pTempPicMap.Dispose()
                pTempPicMap = Nothing

                Exit Sub
            End If

            ' Any other button starts a box zoom, unless one is already in progress. It anchors
            ' the first corner at the cursor's client position and starts a fresh corner stack.
            If m_bZooming = False Then

                m_bZooming = True

                m_ZoomStart = New Point(Me.m_Map.PointToClient(Control.MousePosition).X, Me.m_Map.PointToClient(Control.MousePosition).Y)

                m_ZoomLast = New Stack

            End If

        End If
    End Sub

    Private Sub PictureBoxMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxMap.MouseMove
        If m_Map.Image Is Nothing Then Exit Sub

        Dim longitude As Double = (m_MapCoords.Left + (e.X * m_MapCoords.XtoLon))
        Dim latitude As Double = (m_MapCoords.Top - (e.Y * m_MapCoords.YtoLat))

        ' Shows the cursor's latitude and longitude on every move, in every mode.
        Me.Label_Map_LatLong.Text = String.Format("( {0}, {1} )", Format(latitude, "##.#####0"), Format(longitude, "###.#####0"))

        If m_bHandPanning Then

            ' While panning, positions outside the box are ignored. Otherwise the large image is
            ' drawn shifted so the grabbed point stays under the cursor. For example, a start of
            ' (500,300) with the cursor at (200,150) draws the image at (-300,-150).
            If e.X < 0 Or e.Y < 0 Or e.X > Me.PictureBoxMap.Width Or e.Y > Me.PictureBoxMap.Height Then
                Exit Sub
            End If

            Dim g As Graphics = Me.PictureBoxMap.CreateGraphics()
            g.DrawImage(m_HandPanImage, e.X - m_HandPanStart.X, e.Y - m_HandPanStart.Y)
            g.Dispose()

            Exit Sub
        End If

        If m_MAP_MODE = MapMode.Mode_Measure Then


            ' Nothing is drawn until at least one point has been fixed in m_Distances, a 1-based
            ' Collection.
            If m_Distances.Count > 0 Then

                Dim pOne, pTwo As New Point

                ' Pops come out in reverse push order, so passing pTwo then pOne redraws the
                ' previous segment with its original endpoints, which removes it.
                Do While m_LastLine.Count > 0

                    pOne = CType(m_LastLine.Pop(), Point)
                    pTwo = CType(m_LastLine.Pop(), Point)
                    DrawXorLine(Me.m_Map, pTwo, pOne)

                Loop

                ' The last fixed point is Item(Count) because the Collection is 1-based.
                pOne = CType(m_Distances.Item(m_Distances.Count), Point)

                pTwo.X = Me.m_Map.PointToClient(Control.MousePosition).X
                pTwo.Y = Me.m_Map.PointToClient(Control.MousePosition).Y
                DrawXorLine(Me.m_Map, pOne, pTwo)

                m_LastLine.Push(pOne)
                m_LastLine.Push(pTwo)

                Dim pSeg As New WebTMS.PolyMap.MapLineSegment(pOne, pTwo, m_MapCoords, "")
                ' Segment lengths are rounded to three decimals before summing, and feet are miles
                ' × 5280. For example, 0.25 mi shows as 1,320 ft.
                Dim nSegmentLength As Double = Math.Round(pSeg.LengthInMiles(), 3)

                If m_Distances.Count > 1 Then
                    Dim nDist As Double = nSegmentLength
                    ' The total is the live segment plus each fixed segment between consecutive
                    ' clicked points 1..Count.
                    For n As Integer = 1 To m_Distances.Count - 1
                        pSeg = New WebTMS.PolyMap.MapLineSegment(CType(m_Distances.Item(n), Point), CType(m_Distances.Item(n + 1), Point), m_MapCoords, "")
                        nDist += Math.Round(pSeg.LengthInMiles(), 3)
                    Next
                    SET_MAP_INFO_LABEL(String.Format("Segment: {0} mi ( {1} ft ) - Total: {2} mi ( {3} ft )", Format(nSegmentLength, "#0.00"), Format(nSegmentLength * 5280, "##,##0"), Format(nDist, "#0.00"), Format(nDist * 5280, "##,##0")))
                Else
                    SET_MAP_INFO_LABEL(String.Format("Segment: {0} mi ( {1} ft )", Format(nSegmentLength, "#0.00"), Format(nSegmentLength * 5280, "##,##0")))
                End If

                ' Fixed segments are drawn again in yellow through m_pGRAPHICS on every move.
                If m_Distances.Count > 1 Then
                    For n As Integer = 1 To m_Distances.Count - 1
                        pOne = CType(m_Distances.Item(n), Point)
                        pTwo = CType(m_Distances.Item(n + 1), Point)
                        Using pPen As New Pen(Color.Yellow, 3)
                            m_pGRAPHICS.DrawLine(pPen, pOne, pTwo)
                        End Using
                    Next
                End If

                Exit Sub
            End If

        ElseIf m_MAP_MODE = MapMode.Mode_Move Then

            If m_bZooming Then

                ' The stack holds the previous rectangle's four corners, popped as A, B, C, D.
                ' Redrawing its four edges erases it.
                If m_ZoomLast.Count > 0 Then

                    Dim pA As Point = CType(m_ZoomLast.Pop, Point)
                    Dim pB As Point = CType(m_ZoomLast.Pop, Point)
                    Dim pC As Point = CType(m_ZoomLast.Pop, Point)
                    Dim pD As Point = CType(m_ZoomLast.Pop, Point)
                    DrawXorLine(Me.m_Map, pA, pB)
                    DrawXorLine(Me.m_Map, pB, pC)
                    DrawXorLine(Me.m_Map, pC, pD)
                    DrawXorLine(Me.m_Map, pD, pA)

                End If

                Dim pE As New Point

                pE.X = Me.m_Map.PointToClient(Control.MousePosition).X
                pE.Y = Me.m_Map.PointToClient(Control.MousePosition).Y

                ' Replaces the cursor's X so the box matches the map's aspect ratio. Width becomes
                ' |dy|·W/H on the side the cursor moved. For an 800x600 map with the start at
                ' (100,100) and the cursor at (300,250): 150 × 1.333 + 100 = 300. With the cursor
                ' at x = 0, the sign flips and gives -100, which is later clamped to 0. When dy =
                ' 0 or dx = 0, the width is zero.
                pE.X = CInt((pE.Y - m_ZoomStart.Y) * (CDbl(Me.m_Map.Width) / CDbl(Me.m_Map.Height)) * Math.Sign(pE.Y - m_ZoomStart.Y) * Math.Sign(pE.X - m_ZoomStart.X) + m_ZoomStart.X)

                Dim A1 As Point
                Dim B1 As Point
                Dim C1 As Point
                Dim D1 As Point

                ' The corners run A→B→C→D around the rectangle. When dragging upward, B and D swap
                ' so the edge order stays consistent.
                If pE.Y >= m_ZoomStart.Y Then
                    A1 = m_ZoomStart
                    B1 = New Point(pE.X, m_ZoomStart.Y)
                    C1 = pE
                    D1 = New Point(m_ZoomStart.X, pE.Y)
                Else
                    ' FLIPPED UP
                    A1 = m_ZoomStart
                    B1 = New Point(m_ZoomStart.X, pE.Y)
                    C1 = pE
                    D1 = New Point(pE.X, m_ZoomStart.Y)
                End If

                ' Corners are clamped into 0..Width and 0..Height. Clamping can break the aspect
                ' ratio set above.
                If A1.X < 0 Then A1.X = 0
                If B1.X < 0 Then B1.X = 0
                If C1.X < 0 Then C1.X = 0
                If D1.X < 0 Then D1.X = 0
                If A1.X > Me.m_Map.Width Then A1.X = Me.m_Map.Width
                If B1.X > Me.m_Map.Width Then B1.X = Me.m_Map.Width
                If C1.X > Me.m_Map.Width Then C1.X = Me.m_Map.Width
                If D1.X > Me.m_Map.Width Then D1.X = Me.m_Map.Width

                If A1.Y < 0 Then A1.Y = 0
                If B1.Y < 0 Then B1.Y = 0
                If C1.Y < 0 Then C1.Y = 0
                If D1.Y < 0 Then D1.Y = 0
                If A1.Y > Me.m_Map.Height Then A1.Y = Me.m_Map.Height
                If B1.Y > Me.m_Map.Height Then B1.Y = Me.m_Map.Height
                If C1.Y > Me.m_Map.Height Then C1.Y = Me.m_Map.Height
                If D1.Y > Me.m_Map.Height Then D1.Y = Me.m_Map.Height

                DrawXorLine(Me.m_Map, A1, B1)
                DrawXorLine(Me.m_Map, B1, C1)
                DrawXorLine(Me.m_Map, C1, D1)
                DrawXorLine(Me.m_Map, D1, A1)

                ' Corners are pushed in reverse, so the next pops return A, B, C, D in the order
                ' used for erasing.
                m_ZoomLast.Push(D1)
                m_ZoomLast.Push(C1)
                m_ZoomLast.Push(B1)
                m_ZoomLast.Push(A1)

                ' The cursor changes only once per drag, away from NoMove2D. The left button shows
                ' zoom-in, and any other button shows zoom-out.
                If Me.m_Map.Cursor.Equals(Cursors.NoMove2D) Then
                    If e.Button = Windows.Forms.MouseButtons.Left Then
                        Me.m_Map.Cursor = m_MapCursor_ZoomIn
                    Else
                        Me.m_Map.Cursor = m_MapCursor_ZoomOut
                    End If
                End If

                Exit Sub
            End If

        End If

    End Sub


    Private Sub PictureBoxMap_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxMap.MouseUp

        If m_bHandPanning Then

            ' Commits a pan. The new center is the large-image pixel now sitting at the box
            ' center, W/2 minus the drag offset. For example, in an 800-wide box with a start of
            ' 700 and a release at 500, the offset is -200, giving 400 + 200 = 600. The map is
            ' then redrawn at the unchanged altitude.
            Dim nLon As Double = m_MapCoords.XpixToLon(Me.PictureBoxMap.Width / 2 - (e.X - m_HandPanStart.X))
            Dim nLat As Double = m_MapCoords.YpixToLat(Me.PictureBoxMap.Height / 2 - (e.Y - m_HandPanStart.Y))

            Me.HELPER_MAP_QuickMapZoom(False, m_szState, m_szCounty, nLat, nLon, m_nAltitude.ToString, PictureBoxMap, m_MapCoords)

            Me.PictureBoxMap.Cursor = Cursors.NoMove2D
            m_bHandPanning = False

            Exit Sub
        End If

        If m_MAP_MODE = MapMode.Mode_Move AndAlso m_bZooming Then


            Me.m_Map.Cursor = System.Windows.Forms.Cursors.NoMove2D
            m_bZooming = False

            ' FIRST, FIGURE OUT IF THE ZOOMING WILL BE TOO SMALL.
            ' IF SO, CANCEL IT...


            If m_ZoomLast.Count = 0 Then
                ' No rectangle was drawn, as with a click without a drag. The map just re-centers
                ' on the cursor at the current altitude.
                HELPER_MAP_QuickMapZoom(False, m_szState, m_szCounty, m_MapCoords.YpixToLat(Me.m_Map.PointToClient(Control.MousePosition).Y), m_MapCoords.XpixToLon(Me.m_Map.PointToClient(Control.MousePosition).X), m_nAltitude.ToString, m_Map, m_MapCoords)
                Exit Sub
            End If

            Dim pA As Point
            Dim pB As Point
            Dim pC As Point
            Dim pD As Point

            If m_ZoomLast.Count > 0 Then

                ' Erases the final rectangle before zooming.
                pA = CType(m_ZoomLast.Pop, Point)
                pB = CType(m_ZoomLast.Pop, Point)
                pC = CType(m_ZoomLast.Pop, Point)
                pD = CType(m_ZoomLast.Pop, Point)
                DrawXorLine(Me.m_Map, pA, pB)
                DrawXorLine(Me.m_Map, pB, pC)
                DrawXorLine(Me.m_Map, pC, pD)
                DrawXorLine(Me.m_Map, pD, pA)

            End If

            ' Converts the corner pixels to map points and wraps them in a polygon, only to get
            ' their bounding extent.
            Dim pPixelsToGetHere As New PolyMap.MapPoints
            pPixelsToGetHere.Add(New WebTMS.PolyMap.MapPoint(pA, m_MapCoords, ""))
            pPixelsToGetHere.Add(New WebTMS.PolyMap.MapPoint(pB, m_MapCoords, ""))
            pPixelsToGetHere.Add(New WebTMS.PolyMap.MapPoint(pC, m_MapCoords, ""))
            pPixelsToGetHere.Add(New WebTMS.PolyMap.MapPoint(pD, m_MapCoords, ""))
            Dim oPoints As New WebTMS.PolyMap.MapPoly(New PolyMap.MapParts(pPixelsToGetHere, ""), "")
            Dim ext As WebTMS.PolyMap.MapRect = oPoints.Extent(Nothing)

            ' Converts miles to meters (1609.344 m/mi) and scales by 0.65. If either side falls
            ' under 50, the box counts as too small and the map only re-centers. For example, a
            ' width of 0.04 mi gives 64 m × 0.65 = 41.6, which re-centers only.
            If Math.Round(ext.HeightInMiles() * 1609.344R) * 0.65R < 50 OrElse _
               Math.Round(ext.WidthInMiles() * 1609.344R) * 0.65R < 50 Then
                HELPER_MAP_QuickMapZoom(False, m_szState, m_szCounty, m_MapCoords.YpixToLat(Me.m_Map.PointToClient(Control.MousePosition).Y), m_MapCoords.XpixToLon(Me.m_Map.PointToClient(Control.MousePosition).X), m_nAltitude.ToString, m_Map, m_MapCoords)
                Exit Sub
            End If

            Dim nZoomAlt As Integer

            ' A left-button drag sets the altitude to 0.65 × the box height in meters, with a
            ' floor of 100. For example, 0.5 mi gives round(804.672) = 805, and 805 × 0.65 rounds
            ' to 523.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                nZoomAlt = CInt(Math.Round(ext.HeightInMiles() * 1609.344R) * 0.65R)
                If nZoomAlt < 100 Then nZoomAlt = 100
            Else
                ' Other buttons zoom out by treating the box height in meters as a percentage of
                ' the current altitude, capped at 250000. For example, altitude 1000 with a 0.1 mi
                ' (161 m) box gives 1000 + 1610 = 2610.
                nZoomAlt = CInt(Math.Round(CDbl(m_nAltitude) + (CDbl(m_nAltitude) * (ext.HeightInMiles() * 1609.344R) / 100)))
                If nZoomAlt > 250000 Then nZoomAlt = 250000
            End If

            m_nAltitude = nZoomAlt

            ' Re-centers on the box center at the new altitude, then refreshes the map controls.
            Me.HELPER_MAP_QuickMapZoom(False, m_szState, m_szCounty, ext.Center().Y, ext.Center().X, m_nAltitude.ToString, m_Map, m_MapCoords)
            Me.MAP_UpdateUI()
            Exit Sub
        End If

    End Sub


    Private Sub btnMAP_ZoomCounty_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMAP_ZoomCounty.Click
        HELPER_MAP_ZoomCounty(False)
    End Sub

    Private Sub btnMAP_ZoomGrids_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMAP_ZoomGrids.Click
        HELPER_MAP_ZoomGrids(False)
    End Sub

    ''' <summary>
    ''' Each of the five buttons maps to a fixed altitude from 1000 to 5000. The nAlt &lt; 1000
    ''' guard returns when the sender is none of them.
    ''' </summary>
    Private Sub btnMAP_Zoom1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMAP_Zoom1.Click, btnMAP_Zoom2.Click, btnMAP_Zoom3.Click, btnMAP_Zoom4.Click, btnMAP_Zoom5.Click

        Dim nAlt As Integer = 0
        If sender Is btnMAP_Zoom1 Then nAlt = 1000
        If sender Is btnMAP_Zoom2 Then nAlt = 2000
        If sender Is btnMAP_Zoom3 Then nAlt = 3000
        If sender Is btnMAP_Zoom4 Then nAlt = 4000
        If sender Is btnMAP_Zoom5 Then nAlt = 5000

        If nAlt < 1000 Then Exit Sub

        Try

            ' The map stays on its current center. A reply that does not start with "OK" goes to
            ' the Catch, which leaves m_nAltitude unchanged because that assignment comes after
            ' the check.
            Dim sReply As String = HELPER_MAP_QuickMapZoom(False, m_szState, m_szCounty, m_MapCoords.CenterY, m_MapCoords.CenterX, nAlt.ToString, m_Map, m_MapCoords)
            If Not sReply.StartsWith("OK") Then Throw New Exception(sReply)

            m_nAltitude = nAlt

            MAP_UpdateUI()

        Catch ex As Exception
            MsgBox("Error Loading Map", MsgBoxStyle.Exclamation)
        End Try

    End Sub

End Class
