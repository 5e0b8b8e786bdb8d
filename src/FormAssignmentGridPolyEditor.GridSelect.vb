' Map helpers for the grid-assignment editor: they find the intersections along the street nearest
' a clicked point, outline the place or minor civil division under a point, toggle grid cells in
' the selection as the mouse moves over them, and react to mouse-down and double-click according
' to the current map mode. All lookups go through m_AppData.LANLETRA_GetCommand as text commands.
' Replies are split on ';', with "OK" in the first field and one record in each later field. Grid
' selection state (m_SELECTION, the two grid counters, m_szSelectionGridPrev,
' m_bGridSelectMouse_Selecting) is set by MouseDown and then read by HELPER_MAP_GridSelectProcess
' on its drag path. The intersection search refills m_Intersection_Points, m_AllOfStreet,
' m_AllOfCross and ListBoxIntersections.
Imports System.Drawing.Imaging
Imports System.Threading

Partial Public Class FormAssignmentGridPolyEditor
    Inherits System.Windows.Forms.Form

    'Objects to flash when spotlight is on!

    Private Sub MAP_HELPER_InterStreet(ByRef near As PolyMap.MapPoint)


        ' Negative altitudes and altitudes above 5000 both abort before any query is sent.
        If m_nAltitude > 5000 Or m_nAltitude < 0 Then
            MsgBox("Street Intersection function requires map zoom level 5 or lower", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' The buffer around the clicked point is both the search area for the first query and the
        ' yellow outline drawn as feedback.
        Dim R As PolyMap.MapPoly = New PolyMap.MapPoint(near, "").Buffer(0.0946969696969697, True)
        ' Drawing goes straight onto the control surface, so the yellow outline lasts only until
        ' the next repaint, such as the m_Map.Refresh at the end.
        Dim GR As Graphics = m_Map.CreateGraphics()
        Using penBuffer As New Pen(Color.Yellow, 1)
            GR.DrawPolygon(penBuffer, R.Parts.Part(0).ToPixPointF(m_MapCoords))
        End Using
        GR.Dispose()
        GR = Nothing

        'Zoom first...
        Dim szResult = m_AppData.LANLETRA_GetCommand("QMBulk;intersectshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;;" & R.ToString & ";0;True")
        ' Field 0 is the status and each later field is one road record with its full name and
        ' address ranges.
        Dim adata As String() = szResult.Split(";")
        Dim foo As PolyMap.MapLine = Nothing

        ' OrElse short-circuits, so adata(1) is only read once the array is known to hold at least
        ' two fields.
        If adata.Length <= 1 OrElse adata(0) <> "OK" OrElse adata(1).Trim.Length <= 0 Then
            MsgBox("No nearby street(s) found.", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' A start value of 999 miles means any road closer than that replaces it, and the nearest
        ' road in the reply wins.
        Dim dBest As Double = 999
        For i = 1 To adata.Length - 1
            Dim szLine As String = adata(i)
            ' Each pass turns the first comma into a hyphen while it lies before the first colon,
            ' so "Main St, N:..." becomes "Main St- N:..." before MapLine parses the record.
            While szLine.IndexOf(","c) < szLine.IndexOf(":"c)
                Dim l As New Text.StringBuilder(szLine)
                l.Replace(","c, "-"c, szLine.IndexOf(","c), 1)
                szLine = l.ToString
            End While
            Dim T As New PolyMap.MapLine(szLine)
            Dim d = T.DistanceToInMiles(near)
            ' The comparison is strict, so when two roads are equally close the earlier one in the
            ' reply is kept.
            If d < dBest Then
                dBest = d
                foo = T
            End If
        Next

        ' Clearing the label first keeps no stale text when no road is chosen.
        Me.SET_MAP_INFO_LABEL("")

        If foo IsNot Nothing Then

            Me.SET_MAP_INFO_LABEL(foo.Name)

            ' Both flash buffers are emptied before the pixel points of the chosen road are added,
            ' and the thread started next runs MAP_HELPER_HighLight alongside the UI.
            m_FlashLn.Reset()
            m_FlashPt.Reset()
            m_FlashLn.AddLines(foo.ToMapPoints().ToPixPointF(m_MapCoords))

            Dim highlightThread As New Thread(New ThreadStart(AddressOf MAP_HELPER_HighLight))
            highlightThread.Start()

        End If

        ' The street name is the text after the first ':' in the record name, lowercased; for
        ' example "x:Main St" gives "main st". Empty names and the "noname" or "no name"
        ' placeholders stop the search here.
        Dim here As String = foo.Name.Split(":")(1).Trim.ToLower
        If here.Length = 0 Or here = "noname" Or here = "no name" Then
            Exit Sub
        End If

        ' Fetches every segment carrying the same full name inside the current view bounds (top,
        ' bottom, left, right). Apostrophes are doubled so the name stays one quoted literal in
        ' the filter.
        szResult = m_AppData.LANLETRA_GetCommand("QMBulk;getshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname;fullname='" & foo.Name.Split(":")(1).Replace("'", "''") & "';" & m_MapCoords.Top & ";" & m_MapCoords.Bottom & ";" & m_MapCoords.Left & ";" & m_MapCoords.Right & ";True")
        adata = szResult.Split(";")
        If adata.Length > 1 Then

            If adata(0) <> "OK" Then
                Exit Sub
            End If
            If adata(1).Trim.Length <= 0 Then
                Exit Sub
            End If

            Dim roads As New ArrayList
            For i = 1 To adata.Length - 1
                Dim szLine As String = adata(i)
                While szLine.IndexOf(","c) < szLine.IndexOf(":"c)
                    Dim l As New Text.StringBuilder(szLine)
                    l.Replace(","c, "-"c, szLine.IndexOf(","c), 1)
                    szLine = l.ToString
                End While
                roads.Add(New PolyMap.MapLine(szLine))
            Next

            ' Each segment of the street gets a narrow buffer. The buffers are merged into one
            ' convex hull, simplified, and clipped to the view rectangle to form the area searched
            ' for crossing roads.
            R = New PolyMap.MapPoly()

            For Each line As PolyMap.MapLine In roads
                R.Parts.Add(line.Buffer(0.005681818181818182, False).ToMapPoints())
            Next

            R = R.ToMapPoints().ConvexHull().Simplify(0.00005)
            R = R.Intersection(New PolyMap.MapRect(m_MapCoords.Top, m_MapCoords.Bottom, m_MapCoords.Left, m_MapCoords.Right, "").ToPolygon())

            ' Crossing candidates are roads inside that area whose full name is neither empty nor
            ' the street's own name.
            szResult = m_AppData.LANLETRA_GetCommand("QMBulk;intersectshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname;fullname<>'" & foo.Name.Split(":")(1).Replace("'", "''") & "' and fullname<>'';" & R.ToString & ";0;False")
            Dim adata2 As String() = szResult.Split(";")

            If adata2.Length > 1 Then

                If adata2(0) <> "OK" Then
                    Exit Sub
                End If
                If adata2(1).Trim.Length <= 0 Then
                    Exit Sub
                End If

                Dim cross As New ArrayList
                For i = 1 To adata2.Length - 1
                    Dim szLine As String = adata2(i)
                    While szLine.IndexOf(","c) < szLine.IndexOf(":"c)
                        Dim l As New Text.StringBuilder(szLine)
                        l.Replace(","c, "-"c, szLine.IndexOf(","c), 1)
                        szLine = l.ToString
                    End While
                    cross.Add(New PolyMap.MapLine(szLine))
                Next

                ListBoxIntersections.Items.Clear()

                ' The result collections are rebuilt on every run, so earlier intersections never
                ' carry over.
                m_Intersection_Points = New Collection()
                m_AllOfStreet = New Collection()
                m_AllOfCross = New Collection()

                ' The product is the number of pairwise tests below; for example, 800 street
                ' segments times 700 crossing segments gives 560000, which triggers the prompt.
                If roads.Count * cross.Count > 500000 Then
                    If MsgBox("Warning! This will take a while to process.  Do you want to continue?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                        Exit Sub
                    End If
                End If

                Cursor.Current = Cursors.WaitCursor

                Dim intersectionpoints As New SortedList
                Dim icounter As Integer = 0

                For Each line As PolyMap.MapLine In roads
                    For Each line2 As PolyMap.MapLine In cross

                        ' A Points value of Nothing means the two lines do not meet.
                        Dim P As PolyMap.MapPoints = line.IntersectsAt(line2)
                        If P.Points IsNot Nothing Then

                            ' A line is added once for every crossing it has, so the same line can
                            ' appear several times in m_AllOfStreet or m_AllOfCross.
                            line.Pen = New Pen(Color.Red, 3)
                            m_AllOfStreet.Add(line)

                            line2.Pen = New Pen(Color.Green, 3)
                            m_AllOfCross.Add(line2)

                            For Each mp As PolyMap.MapPoint In P.Points

                                Dim found As Boolean = False

                                ' A point counts as a duplicate only if it equals a stored point
                                ' and that point's name already includes the crossing road's name.
                                For Each d As PolyMap.MapPoint In m_Intersection_Points
                                    If d.Equals(mp) And d.Name.IndexOf(line2.Name) > -1 Then
                                        found = True
                                        Exit For
                                    End If
                                Next

                                If Not found Then
                                    ' The tab and counter make each SortedList key unique, since
                                    ' Add throws on a duplicate key. Keys sort as text, so "A & B"
                                    ' + Tab + "10" comes before "A & B" + Tab + "2".
                                    mp.Name = line.Name & " & " & line2.Name & ControlChars.Tab & icounter
                                    intersectionpoints.Add(mp.Name, mp)
                                    m_Intersection_Points.Add(mp)

                                    icounter += 1

                                End If

                            Next

                        End If

                    Next

                Next

                Cursor.Current = Cursors.Default

                icounter = 1
                ' m_Intersection_Points is refilled in sorted-key order so its positions match the
                ' list entries, which are numbered from 1 and shown without the tab suffix.
                m_Intersection_Points = New Collection()


                For Each mp As PolyMap.MapPoint In intersectionpoints.GetValueList
                    m_Intersection_Points.Add(mp)
                    ListBoxIntersections.Items.Add(icounter & ") " & mp.Name.Split(vbTab)(0))
                    icounter += 1
                Next

                If ListBoxIntersections.Items.Count = 0 Then
                    MsgBox("No Intersections found.", MsgBoxStyle.Information)
                End If

                Me.TabControlMapSearch.SelectedTab = Me.TabPageMap_Intersection

                ' Repainting clears the yellow search outline drawn directly on the control.
                m_Map.Refresh()

            End If

        End If

    End Sub
    Private Sub MAP_HELPER_GetPlace(ByRef near As PolyMap.MapPoint)

        ' Without a loaded map image there is nothing to draw onto.
        If m_Map.Image Is Nothing Then
            Exit Sub
        End If

        Dim bPlaceMCD As Boolean = True
        ' The bounding box is a tiny square around the point, given as top, bottom, left and
        ' right. The places layer is tried first; if it returns no name, the mcds layer is queried
        ' and bPlaceMCD becomes False, so the shape search below uses the same layer.
        Dim szResult = m_AppData.LANLETRA_GetCommand("QMBulk;getattribs;" & m_szState & ";" & m_szCounty & ";places;name;name<>'';" & (near.Y + 0.000001) & ";" & (near.Y - 0.000001) & ";" & (near.X - 0.000001) & ";" & (near.X + 0.000001) & ";False")
        Dim adata As String() = szResult.Split(";")
        If adata.Length <= 1 OrElse adata(0) <> "OK" OrElse adata(1).Trim.Length <= 0 Then
            szResult = m_AppData.LANLETRA_GetCommand("QMBulk;getattribs;" & m_szState & ";" & m_szCounty & ";mcds;name;name<>'';" & (near.Y + 0.000001) & ";" & (near.Y - 0.000001) & ";" & (near.X - 0.000001) & ";" & (near.X + 0.000001) & ";False")
            adata = szResult.Split(";")
            bPlaceMCD = False
        End If

        If adata.Length <= 1 OrElse adata(0) <> "OK" OrElse adata(1).Trim.Length <= 0 Then
            Me.SET_MAP_INFO_LABEL("No place found for that point.")
            Exit Sub
        Else
            Me.SET_MAP_INFO_LABEL("")
        End If

        If adata.Length >= 2 Then

            If bPlaceMCD Then
                ' The shape search matches by the name in the first returned record, so every
                ' shape with that name is outlined.
                szResult = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";places;name;name='" & adata(1).Replace("'", "''") & "';False")
            Else
                szResult = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";mcds;name;name='" & adata(1).Replace("'", "''") & "';False")
            End If

            adata = szResult.Split(";")

            If adata.Length > 1 Then

                If adata(0) <> "OK" Then
                    Exit Sub
                End If
                If adata(1).Trim.Length <= 0 Then
                    Exit Sub
                End If


                ' The refresh runs before drawing so earlier overlays are cleared, and the new
                ' outlines last until the next repaint.
                Dim g As Graphics = m_Map.CreateGraphics
                m_Map.Refresh()

                For bpart = 1 To adata.Length - 1

                    Dim hole As New ArrayList
                    Dim stage As New ArrayList

                    Dim shape As New PolyMap.MapPoly(adata(bpart))

                    shape = shape.Simplify(0.0002)

                    ' The label is updated for each shape, so the last shape's name is what
                    ' remains shown.
                    Me.SET_MAP_INFO_LABEL(shape.Name)

                    ' A part that lies inside any other part is treated as a hole, and all others
                    ' as outer rings. A part nested two levels deep (inside a hole) is also inside
                    ' the outer ring, so it is classed as a hole too.
                    For i = 0 To shape.Parts.Count - 1
                        Dim bHole As Boolean = False
                        For q = 0 To shape.Parts.Count - 1
                            If i <> q And shape.Parts.Part(q).Contains(shape.Parts.Part(i)) Then
                                hole.Add(shape.Parts.Part(i))
                                bHole = True
                                Exit For
                            End If
                        Next

                        If Not bHole Then
                            stage.Add(shape.Parts.Part(i))
                        End If
                    Next

                    Dim stagepath As New Drawing2D.GraphicsPath()
                    For Each mp As PolyMap.MapPoints In stage
                        Dim P As PointF() = mp.ToPixPointF(m_MapCoords)
                        ' Parts with fewer than three pixel points are skipped because they cannot
                        ' form a polygon.
                        If P.Length >= 3 Then
                            stagepath.AddPolygon(P)
                        End If
                    Next

                    Dim region As Region = New Region(stagepath)

                    Dim holepath As New Drawing2D.GraphicsPath
                    For Each mp As PolyMap.MapPoints In hole
                        Dim P As PointF() = mp.ToPixPointF(m_MapCoords)
                        If P.Length >= 3 Then
                            holepath.AddPolygon(P)
                        End If
                    Next

                    ' Xor with the hole path cuts the holes out of the outer region, so the fill
                    ' leaves them empty.
                    region.Xor(holepath)

                    Using redPen As New Pen(Color.Red, 3)
                        g.DrawPath(redPen, stagepath)
                        g.DrawPath(redPen, holepath)
                    End Using
                    ' The fill is painted after the red outlines, so it covers the inner half of
                    ' their width.
                    g.FillRegion(m_Brush_GetPlace, region)

                Next
                g.Dispose()
            End If

        Else
            Me.SET_MAP_INFO_LABEL("< No Place Found >")
        End If

    End Sub
    Private Sub PictureBoxMap_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxMap.DoubleClick

        If m_Map.Image Is Nothing Then
            Exit Sub
        End If

        ' In measure mode a double-click ends the measurement: it clears the line and distances
        ' and returns to move mode.
        If m_MAP_MODE = MapMode.Mode_Measure Then
            m_LastLine.Clear()
            m_Distances = New Collection()
            m_Map.Refresh()
            Me.SET_MAP_MODE(MapMode.Mode_Move)
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Toggles the grid under P and returns the mode for the drag. Starting on an unselected grid
    ''' adds it and returns True, and starting on a selected grid removes it and returns False.
    ''' While dragging (bBeginSelection False) it only adds when the mode is True, only removes when
    ''' it is False, and otherwise returns the mode unchanged. A point outside every grid returns
    ''' True.
    ''' </summary>
    Private Function HELPER_MAP_GridSelectProcess(ByRef P As PolyMap.MapPoint, ByVal bBeginSelection As Boolean) As Boolean

        Dim bFound As Boolean = False
        Dim shape As PolyMap.MapPoly = Nothing

        ' While dragging inside the grid handled last, nothing is rescanned or toggled again.
        If Not bBeginSelection Then
            If m_MAP_CountyGrids.ContainsKey(m_szSelectionGridPrev) Then
                shape = m_MAP_CountyGrids(m_szSelectionGridPrev)
                If shape.IsPointIn(P) Then
                    Return m_bGridSelectMouse_Selecting
                End If

            End If
        End If


        ' Linear scan in which the first grid containing the point wins.
        For Each de As DictionaryEntry In m_MAP_CountyGrids
            shape = de.Value
            If shape.IsPointIn(P) Then
                bFound = True
                Exit For
            End If
        Next

        If Not bFound Then
            Return True
        End If

        If Not bBeginSelection Then
            If m_szSelectionGridPrev = shape.Name Then
                Return m_bGridSelectMouse_Selecting
            End If
        End If

        ' Lookups use "name:membercode", while insertion below uses grid.GetHashKey, so the two
        ' must produce the same string for later lookups to find new grids.
        Dim szGridKey As String = String.Format("{0}:{1}", shape.Name, m_szMemberCodeAssign)
        Dim bDone As Boolean = False
        ' Recording the grid before changing it stops later calls within the same cell from
        ' toggling it back and forth.
        m_szSelectionGridPrev = shape.Name

        If m_SELECTION.ContainsKey(szGridKey) Then

            Dim grid As CGrid = m_SELECTION.Item(szGridKey)

            ' A soft-deleted record is revived in place instead of a new one being created.
            If grid.Deleted Then
                If bBeginSelection OrElse m_bGridSelectMouse_Selecting Then
                    grid.Deleted = False
                    grid.Modified = True
                    m_nGridsTotal += 1
                    m_nGridsMemberCode += 1
                    Label_Grids_Total.Text = m_nGridsTotal.ToString
                    Label_Grids_MemberCode.Text = m_nGridsMemberCode.ToString
                    m_Map.Invalidate()
                    Return True
                Else
                    Return m_bGridSelectMouse_Selecting
                End If
            Else
                If bBeginSelection OrElse Not m_bGridSelectMouse_Selecting Then
                    'Found AND SELECTED!
                    If grid.NewGrid Then
                        m_SELECTION.Remove(szGridKey)
                    Else
                        grid.Deleted = True
                        grid.Modified = True
                    End If
                    m_nGridsTotal -= 1
                    m_nGridsMemberCode -= 1
                    Label_Grids_Total.Text = m_nGridsTotal.ToString
                    Label_Grids_MemberCode.Text = m_nGridsMemberCode.ToString
                    m_Map.Invalidate()
                    Return False
                Else
                    'The user is dragging into an already selected area
                    'Just exit.
                    Return True
                End If
            End If
        Else
            If bBeginSelection OrElse m_bGridSelectMouse_Selecting Then
                'Grid Not Previously Selected!
                Dim grid As New CGrid()
                grid.NewGrid = True
                grid.Modified = True
                grid.m_member_code = m_szMemberCodeAssign
                grid.m_grid = shape.Name
                ' New grids start with weight 1 and are flagged NewGrid so that a later removal
                ' drops them outright.
                grid.m_weight = 1
                m_SELECTION.Add(grid.GetHashKey, grid)
                m_nGridsTotal += 1
                m_nGridsMemberCode += 1
                Label_Grids_Total.Text = m_nGridsTotal.ToString
                Label_Grids_MemberCode.Text = m_nGridsMemberCode.ToString
                m_Map.Invalidate()
                Return True
            Else
                Return False
            End If
        End If

    End Function
    Private Sub PictureBoxMap_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxMap.MouseDown

        If Not m_bMapTabInitialized Then
            Exit Sub
        End If

        If m_Map.Image Is Nothing Then
            Exit Sub
        End If

        If m_MAP_MODE = MapMode.Mode_GridSelect Then
            ' Clearing the previous grid makes sure the first cell under the cursor is always
            ' processed.
            m_szSelectionGridPrev = ""
            ' Pixel to map conversion, with Y inverted because screen rows grow downward; for
            ' example Left -90, XtoLon 0.001 and e.X 200 give a longitude of -89.8.
            Dim p As New PolyMap.MapPoint(m_MapCoords.Left + (e.X * m_MapCoords.XtoLon), m_MapCoords.Top - (e.Y * m_MapCoords.YtoLat), "")
            m_bGridSelectMouse_Selecting = HELPER_MAP_GridSelectProcess(p, True)
            ' The returned mode is stored here so the drag path of the selection function adds or
            ' removes consistently.
            m_bGridSelectActive = True
            Exit Sub
        End If

        If m_MAP_MODE = MapMode.Mode_Bullseye Then
        End If

        ' Measure, near-point and place-ID modes take no action on mouse-down.
        If m_MAP_MODE = MapMode.Mode_Measure Then
            Exit Sub
        End If

        If m_MAP_MODE = MapMode.Mode_NearPoint Then
            Exit Sub
        End If

        If m_MAP_MODE = MapMode.Mode_PlaceID Then
            Exit Sub
        End If

        If m_MAP_MODE = MapMode.Mode_Move Then
            ' A new drag starts only when none is in progress. It records the cursor position in
            ' client coordinates and starts with an empty m_ZoomLast stack.
            If m_bZooming Then
            Else
                m_bZooming = True
                m_ZoomStart = New Point(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y)
                m_ZoomLast = New Stack()
            End If
            Exit Sub
        End If

    End Sub


End Class
