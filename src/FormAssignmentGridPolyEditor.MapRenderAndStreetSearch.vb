' Draws the grid map layers and runs the street lookups for the assignment grid editor. MAP_RENDER
' paints the layers in a fixed order so later ones sit on top: county grids, other members'
' selections, the current member's selections, street and cross lines, the highlight, bullseye
' polygons, the distance line and block labels. Map_DrawTextGD labels single polygons. The Find
' handlers query the server through LANLETRA_GetCommand, clean and sort the records into
' m_StreetsList and ListBoxStreets, and can zoom to an address and flash the segment on a worker
' thread. The Search handlers open a results dialog that copies a chosen name into the street or
' cross box.
Imports System.Text

Partial Public Class FormAssignmentGridPolyEditor
    Inherits System.Windows.Forms.Form

#Region "Map"

    'Brushes and Pens

#End Region

#Region "WebTMS.PolyMap"

    'Purpose : Render the Map
    'Acts As a delegate for the WebTMS.PolyMap Control
    Private Sub MAP_RENDER(ByRef G As Graphics)
        'Render the map into graphic G
        'This Procdure gets called automaticaly wenever rendering is required
        Dim nIndex As Integer
        ' G1 is reused for every selection entry in both selection passes below.
        Dim G1 As CGrid                      'Grid object
        Dim bDontDrawText As Boolean

        Dim DE As DictionaryEntry
        Dim PY As WebTMS.PolyMap.MapPoly = Nothing
        Dim PP As WebTMS.PolyMap.MapPoints = Nothing

        Dim PF() As PointF = Nothing
        Dim PR As WebTMS.PolyMap.MapRect = Nothing
        ' The visible map rectangle is computed once per frame, and each polygon's extent is
        ' tested against it so that off-screen polygons are skipped.
        Dim PR1 As WebTMS.PolyMap.MapRect = m_MapCoords.ToRectangle()

        DE = New DictionaryEntry
        G1 = Nothing
        ' The checkbox is read once, so every label in this frame follows the same setting.
        bDontDrawText = CheckBoxHideGridLabels.Checked

        'Draw all County grids
        If CheckBoxShowCountyGrids.Checked Then
            'DRAW all COUNTY GRIDS
            For Each DE In m_MAP_CountyGrids
                PY = DE.Value
                PR = PY.Extent()
                If PR.Intersect(PR1) Then
                    'Draw each part of geo
                    For Each PP In PY.Parts.Part
                        G.DrawPolygon(m_Pen_CountyGrids, PP.ToPixPointF(m_MapCoords))
                    Next
                    If Not bDontDrawText Then
                        ' Labels are drawn only when the altitude is strictly between 0 and 5000.
                        ' For example, 4000 gets labels but 0 or 6000 does not. The selection
                        ' passes and the block labels use the same test.
                        If m_nAltitude < 5000 AndAlso m_nAltitude > 0 Then
                            Map_DrawTextGD(PY, G, "")
                        End If
                    End If
                End If
            Next
        End If

        'Draw everone else's selections
        If CheckBoxShowAllGridSelections.Checked Then
            Dim nDup As Integer
            Dim nDupCnt As Integer
            Dim szGrid As String

            For Each DE In m_SELECTION
                G1 = DE.Value
                ' Only entries of other members that are not deleted are drawn in this pass. The
                ' current member's entries are left for the final pass.
                If G1.m_member_code <> m_szMemberCodeAssign Then 'not you
                    If G1.Deleted = False Then
                        'Draw polygon if it intersects rectangle
                        nDup = IIf(m_MAP_CountyGridsDupe.Count > 0, 1, 0)
                        For nDupCnt = 0 To nDup
                            szGrid = IIf(nDupCnt = 0, G1.m_grid, G1.m_grid & "+")

                            'Check if grid exists
                            If m_MAP_CountyGrids.ContainsKey(szGrid) Then
                                PY = m_MAP_CountyGrids(szGrid)
                                PR = PY.Extent()
                                If PR.Intersect(PR1) Then
                                    'Draw each part of geo
                                    For Each PP In PY.Parts.Part
                                        PF = PP.ToPixPointF(m_MapCoords)
                                        ' The fill is drawn before the outline so the outline
                                        ' stays visible over it.
                                        G.FillPolygon(m_Brush_AltGridSelection, PF)
                                        G.DrawPolygon(m_Pen_AltGridSelection, PF)
                                    Next

                                    If Not bDontDrawText Then
                                        If m_nAltitude < 5000 AndAlso m_nAltitude > 0 Then
                                            Map_DrawTextGD(PY, G, "")
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        'Draw YOUR selections last - on top
        Dim nDup1 As Integer
        Dim nDupCnt1 As Integer
        Dim szGrid1 As String
        ' This pass runs last so the current member's fill paints over any overlapping grids from
        ' other members. It runs whether or not the show-all checkbox is ticked.
        For Each DE In m_SELECTION
            'Draw curent Grid clictions
            G1 = DE.Value
            ' This is the complement of the member-code test in the earlier pass, so each
            ' non-deleted selection belongs to exactly one of the two passes.
            If G1.m_member_code = m_szMemberCodeAssign Then 'you
                If G1.Deleted = False Then
                    nDup1 = IIf(m_MAP_CountyGridsDupe.Count > 0, 1, 0)
                    For nDupCnt1 = 0 To nDup1
                        szGrid1 = IIf(nDupCnt1 = 0, G1.m_grid, G1.m_grid & "+")
                        If m_MAP_CountyGrids.ContainsKey(szGrid1) Then
                            PY = m_MAP_CountyGrids(szGrid1)
                            PR = PY.Extent()
                            If PR.Intersect(PR1) Then
                                'Draw each part of geo
                                For Each PP In PY.Parts.Part
                                    PF = PP.ToPixPointF(m_MapCoords)
                                    G.FillPolygon(m_Brush_GridSelection, PF)
                                    G.DrawPolygon(m_Pen_GridSelection, PF)
                                Next
                                If Not bDontDrawText Then
                                    If m_nAltitude < 5000 AndAlso m_nAltitude > 0 Then
                                        Map_DrawTextGD(PY, G, "")
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next

        Dim GL As PolyMap.MapLine
        Dim BL As BlockLabels
        Dim x As Double
        Dim y As Double
        ' Street and cross lines are drawn with each line's own Pen.
        For Each GL In m_AllOfStreet
            G.DrawLines(GL.Pen, GL.ToMapPoints.ToPixPointF(m_MapCoords))
        Next
        For Each GL In m_AllOfCross
            G.DrawLines(GL.Pen, GL.ToMapPoints.ToPixPointF(m_MapCoords))
        Next
        ' The highlight, distance and block pens are created per frame and released by Using
        ' blocks. The highlight is red, 3 pixels wide, and is drawn after the street lines so it
        ' lies over them.
        Using penHighlight As New Pen(Color.Red, 3)
            For Each GL In m_Highlighted
                G.DrawLines(penHighlight, GL.ToMapPoints.ToPixPointF(m_MapCoords))
            Next
        End Using
        For Each PY In m_Bullseye
            For Each PP In PY.Parts.Part
                G.DrawPolygon(PP.Pen, PP.ToPixPointF(m_MapCoords))
            Next
        Next
        ' The distance line is drawn only once its Parts.Part has been set.
        If m_DistanceDraw.Parts.Part IsNot Nothing Then
            Using penDistance As New Pen(Color.Navy, 3)
                G.DrawLines(penDistance, m_DistanceDraw.ToMapPoints.ToPixPointF(m_MapCoords))
            End Using
        End If

        Using penBlock As New Pen(Color.Yellow, 3)
            For Each BL In m_Blocks
                G.DrawLines(penBlock, BL.line.ToMapPoints.ToPixPointF(m_MapCoords))
            Next
        End Using
        If m_nAltitude < 5000 AndAlso m_nAltitude > 0 Then
            For Each BL In m_Blocks
                ' Each label box is centred on the block's point by shifting back half its width
                ' and height. For a point at pixel (200,100) and a 40x20 rect, the box starts at
                ' (180,90).
                x = BL.point.ToPixPointF(m_MapCoords).X : y = BL.point.ToPixPointF(m_MapCoords).Y
                G.FillRectangle(BL.fill, CSng(x - BL.rect.Width / 2), CSng(y - BL.rect.Height / 2), BL.rect.Width, BL.rect.Height)
                G.DrawString(BL.text, BL.font, BL.brush, x - BL.rect.Width / 2, y - BL.rect.Height / 2)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Writes a label at the top-left corner of the polygon's pixel extent, on a white box sized to
    ''' the measured text. An empty label falls back to the polygon's Name.
    ''' </summary>
    Private Sub Map_DrawTextGD(ByRef gd As WebTMS.PolyMap.MapPoly, ByRef G As Graphics, Optional ByVal label As String = "")
        'Have GridandPageNum in response
        Dim BX As SizeF                    'Correct height of a single line of text
        Dim BS As SizeF                    'Bounding box for text to be displayed
        Dim nChars As Integer              'Number of characters that fitted in the box
        Dim nLines As Integer              'Number of lines that fitted in the box
        Dim RX As WebTMS.PolyMap.MapRect
        Dim x As Double                    'Position in pixels
        Dim y As Double                    'position in pixels
        BS = New SizeF
        ' MeasureString lays the text out inside this 100 by 200 area, so the white box is sized
        ' for text wrapped to at most 100 pixels wide.
        BX = New SizeF(100, 200)

        'Specify layout
        Dim SF As New StringFormat()

        'WHERE
        RX = gd.Extent(m_MapCoords)   'Where to draw
        x = RX.Left
        y = RX.Top
        If label.Length = 0 Then label = gd.Name
        'WHAT
        BS = G.MeasureString(label, m_Font_MapLabels, BX, SF, nChars, nLines) 'Measure string, should be nChars

        'DRAW background
        G.FillRectangle(Brushes.White, CSng(x), CSng(y), BS.Width, BS.Height)

        'Draw Text
        G.DrawString(label, m_Font_MapLabels, m_Brush_Black, x, y)
        ' The StringFormat is disposed here because it is not in a Using block.
        SF.Dispose()
    End Sub


#End Region

#Region "Street Search Methods"

    ''' <summary>
    ''' Looks up a street by its full name, falls back to the fename field, and fills the street
    ''' list. If an address was entered, it also zooms to the first segment whose address range
    ''' contains that address.
    ''' </summary>
    Private Sub btnMapFind_Street_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapFind_Street.Click
        Dim szResponse As String
        Dim szStreetName As String
        Dim cList As System.Collections.ArrayList
        Dim szBuf As String
        Dim sz() As String
        Dim nCnt As Integer
        Dim szStr As StringBuilder

        szStreetName = txtSearch_Street.Text.Trim
        If szStreetName.Length = 0 Then
            MsgBox("Street not specified.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            Return
        End If
        'Parse and come up wiht distinct list
        m_Abbr.abbr(szStreetName)
        ' Single quotes are doubled so a name such as O'Neil stays inside the quoted literal. The
        ' query requests fullname and the four address-range fields.
        szResponse = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" & m_Abbr.ful.Replace("'", "''") & "';True")
        sz = szResponse.Split(";")
        ' The reply is split on semicolons. It counts as a success only if the first element is
        ' "OK" and the second is not blank.
        If sz.Length <= 1 OrElse sz(0) <> "OK" OrElse sz(1).Trim.Length <= 0 Then
            MsgBox(m_Abbr.Proper(szStreetName) & " not found, trying " & m_Abbr.nme, MsgBoxStyle.OkOnly)
            ' The second attempt matches fename against m_Abbr.nme. If that also fails, the
            ' handler returns before the list is touched.
            szResponse = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fename='" & m_Abbr.nme.Replace("'", "''") & "';True")
            sz = szResponse.Split(";")
            If sz.Length <= 1 OrElse sz(0) <> "OK" OrElse sz(1).Trim.Length <= 0 Then
                MsgBox(m_Abbr.nme & " not found, try using Search", MsgBoxStyle.OkOnly)
                Return
            End If
        End If

        'Go throu rersultsa and remove non dist
        'Clean results so no comma before semicolon
        cList = New System.Collections.ArrayList
        ' In each record, commas that come before the first colon are turned into dashes one at a
        ' time. For example, "A,B:1" becomes "A-B:1", so a later Split(",")(0) keeps the whole
        ' name part.
        For nCnt = 1 To sz.Length - 1
            szBuf = sz(nCnt)
            Do While szBuf.IndexOf(","c) < szBuf.IndexOf(":"c)
                szStr = New StringBuilder(szBuf)
                szStr.Replace(","c, "-"c, szBuf.IndexOf(","c), 1)
                szBuf = szStr.ToString
            Loop
            cList.Add(szBuf)
        Next
        ' The list is sorted before numbering, so the numbers shown follow sort order.
        cList.Sort()

        ListBoxStreets.Items.Clear()
        ' The Tag marks the list as filled by Find. The cross handler clears the items but leaves
        ' the Tag as it was.
        ListBoxStreets.Tag = "FIND"
        ListBoxStreets.BeginUpdate()
        m_StreetsList = New Collection
        Dim gl As PolyMap.MapLine
        For nCnt = 0 To cList.Count - 1
            gl = New PolyMap.MapLine(cList(nCnt))
            ' The display name is the 1-based position plus the text before the first comma. The
            ' number prefix keeps keys unique, since Collection.Add throws on a duplicate key.
            gl.Name = nCnt + 1 & ") " & CStr(cList(nCnt)).Split(",")(0)
            m_StreetsList.Add(gl, gl.Name)
            ListBoxStreets.Items.Add(gl.Name)
        Next
        ListBoxStreets.EndUpdate()

        'Search street and address
        Dim szAddress As String = txtSearch_Address.Text.Trim
        ' With no address, the search tab is shown instead of zooming.
        If szAddress.Length = 0 Then
            TabControlMapSearch.SelectedTab = TabPageMap_Search
        Else
            Dim szBui() As String
            Dim nAdd As Int64
            For nCnt = 0 To cList.Count - 1
                ' szBui(2) to szBui(5) are read as two address ranges. Each range is tested in
                ' both directions so descending ranges also match. For example, address 150
                ' matches a range 200 to 100 through the reversed test.
                szBui = CStr(cList(nCnt)).Split(",")(0).Split(":")
                ' Val reads the leading digits, so "123B" gives 123 and non-numeric text gives 0.
                nAdd = CInt(Val(szAddress)) 'for long addresss
                If (nAdd >= CLng(Val(szBui(2))) And _
                    nAdd <= CLng(Val(szBui(3)))) Or _
                    (nAdd >= CLng(Val(szBui(4))) And _
                    nAdd <= CLng(Val(szBui(5)))) Or _
                    (nAdd >= CLng(Val(szBui(3))) And _
                    nAdd <= CLng(Val(szBui(2)))) Or _
                    (nAdd >= CLng(Val(szBui(5))) And _
                    nAdd <= CLng(Val(szBui(4)))) Then

                    'Find extent this line and zoom
                    Dim gl2 As New PolyMap.MapLine(cList(nCnt))
                    Dim pr As PolyMap.MapRect = gl2.Extent

                    ' The altitude is capped at 4000 before zooming, and lower values are kept.
                    ' The zoom centres on the middle of the segment's extent.
                    If m_nAltitude > 4000 Then m_nAltitude = 4000 'If zoomed too much, then default zoom to 4000
                    m_AppData.LANLETRA_QuickMapZoom(m_szState, m_szCounty, pr.Center.Y, pr.Center.X, _
                                                  m_nAltitude.ToString, m_Map, m_MapCoords) 'Map Zoom In
                    ' m_Highlighted is replaced so it holds only this segment, which MAP_RENDER
                    ' then draws in red.
                    m_Highlighted = New Collection
                    m_Highlighted.Add(gl2)

                    'Flash Highlithged
                    m_FlashLn.Reset()
                    m_FlashPt.Reset()
                    m_FlashLn.AddLines(gl2.ToMapPoints.ToPixPointF(m_MapCoords))

                    Dim FlashThread As System.Threading.Thread
                    ' The flash runs on its own thread so its sleeps do not block the UI.
                    ' MAP_HELPER_HighLight marshals its drawing back through Invoke.
                    FlashThread = New System.Threading.Thread(AddressOf MAP_HELPER_HighLight)
                    FlashThread.Start()

                    ListBoxStreets.SelectedIndex = nCnt
                    ' Only the first matching segment in sorted order is zoomed to and selected.
                    Exit For
                End If
            Next

            TabControlMapSearch.SelectedTab = TabPageMap_Streets
        End If


    End Sub

    ''' <summary>
    ''' Works like the street Find without the address step. The first query passes "-1" as its last
    ''' argument where the fallback passes "True", and results always open on the streets tab.
    ''' </summary>
    Private Sub btnMapFind_Cross_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapFind_Cross.Click
        Dim szResponse As String
        Dim szCrossName As String
        Dim cList As System.Collections.ArrayList
        Dim szBuf As String
        Dim sz() As String
        Dim nCnt As Integer
        Dim szStr As StringBuilder

        szCrossName = txtSearch_Cross.Text.Trim
        If szCrossName.Length = 0 Then
            MsgBox("Cross Street not specified.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            Return
        End If
        'Parse and come up wiht distinct list
        m_Abbr.abbr(szCrossName)
        szResponse = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" & m_Abbr.ful.Replace("'", "''") & "';-1")
        sz = szResponse.Split(";")
        If sz.Length <= 1 OrElse sz(0) <> "OK" OrElse sz(1).Trim.Length <= 0 Then
            MsgBox(m_Abbr.Proper(szCrossName) & " not found, trying " & m_Abbr.nme, MsgBoxStyle.OkOnly)
            szResponse = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fename='" & m_Abbr.nme.Replace("'", "''") & "';True")
            sz = szResponse.Split(";")
            If sz.Length <= 1 OrElse sz(0) <> "OK" OrElse sz(1).Trim.Length <= 0 Then
                MsgBox(m_Abbr.nme & " not found, try using Search", MsgBoxStyle.OkOnly)
                Return
            End If
        End If

        'Go throu rersultsa and remove non dist
        'Clean results so no comma before semicolon
        cList = New System.Collections.ArrayList
        For nCnt = 1 To sz.Length - 1
            szBuf = sz(nCnt)
            Do While szBuf.IndexOf(","c) < szBuf.IndexOf(":"c)
                szStr = New StringBuilder(szBuf)
                szStr.Replace(","c, "-"c, szBuf.IndexOf(","c), 1)
                szBuf = szStr.ToString
            Loop
            cList.Add(szBuf)
        Next
        cList.Sort()

        ListBoxStreets.Items.Clear()
        ListBoxStreets.BeginUpdate()
        m_StreetsList = New Collection
        Dim gl As PolyMap.MapLine
        For nCnt = 0 To cList.Count - 1
            gl = New PolyMap.MapLine(cList(nCnt))
            gl.Name = nCnt + 1 & ") " & CStr(cList(nCnt)).Split(",")(0)
            m_StreetsList.Add(gl, gl.Name)
            ListBoxStreets.Items.Add(gl.Name)
        Next
        ListBoxStreets.EndUpdate()
        TabControlMapSearch.SelectedTab = TabPageMap_Streets
    End Sub


    ''' <summary>
    ''' A single numeric word triggers a strnum attribute search whose names are de-duplicated. Any
    ''' other text triggers a wildcard substring search on fullname. The matches are then offered in
    ''' FormStreetSearchResults.
    ''' </summary>
    Private Sub MAP_HELPER_SearchStreet(ByVal szName As String)
        Dim szResponse As String
        Dim szStreet As String
        Dim cList As System.Collections.ArrayList
        Dim sz() As String
        Dim nCnt As Integer
        Dim frmResults As FormStreetSearchResults   'form to show search resutls
        ' check valid
        If szName.Length = 0 Then
            MsgBox("Street/Cross name not specified.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            Return
        End If
        ' parse and come up with a distinct list 
        Dim sz1() As String = szName.Split(" "c)
        Dim nome As String = ""
        Dim fename As String = ""

        ' Split on spaces means "101" alone takes the strnum path, while "101 Main" takes the
        ' wildcard path.
        If sz1.Length = 1 AndAlso IsNumeric(sz1(0)) Then
            'Do a strnum search
            fename = m_AppData.LANLETRA_GetCommand("QMBulk;searchattribs;" & m_szState & ";" & m_szCounty & ";roads;fullname;strnum='" & sz1(0) & "' order by fullname;False")
            sz1 = fename.Split(";"c)
            fename = "OK;"
            For nCnt = 1 To sz1.Length - 1
                ' A name is appended only if ";name;" is not already in the string. Starting from
                ' "OK;" lets the first name match too. For example, replies A, B, A build
                ' "OK;A;B;".
                If fename.IndexOf(";" & sz1(nCnt) & ";") = -1 Then fename &= sz1(nCnt) & ";"
            Next
        Else
            'Temp replaced with insrt search because a(g) and a*g do not produce exact search
            Dim tmp As String = szName
            ' Text with no asterisk is wrapped, so "oak" becomes "*oak*" before CMUtility.Proper
            ' is applied. Text that already has an asterisk is sent unchanged apart from Proper.
            If tmp.IndexOf("*") = -1 Then tmp = "*" & szName & "*"
            fename = m_AppData.LANLETRA_GetCommand("QMBulk;instrattribs;" & m_szState & ";" & m_szCounty & ";roads;fullname;fullname;" & CMUtility.Proper(tmp) & ";False;True")
        End If
        'If non match then build abbr and search for answers and then the map code can use the above
        sz = fename.Split(";")
        If sz.Length <= 1 OrElse sz(0) <> "OK" OrElse sz(1).Trim.Length <= 0 Then
            MsgBox(String.Format("{0} not found.", szName), MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
        Else
            'Construct response
            cList = New System.Collections.ArrayList(16)
            For nCnt = 1 To sz.Length - 1
                ' Blank entries, such as the one left after a trailing semicolon, are dropped.
                If sz(nCnt).Trim.Length > 0 Then cList.Add(sz(nCnt))
            Next
            'Give User a chance to select the right street name
            frmResults = New FormStreetSearchResults
            frmResults.m_ARR_SearchResults = cList
            ' Only an OK result copies the chosen name. The action picks the street or cross box,
            ' and any other action leaves both boxes unchanged.
            If frmResults.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                Select Case frmResults.m_SearchResultsAction
                    Case FormStreetSearchResults.StreetSearchResultsAction.CopyToStreet
                        txtSearch_Street.Text = frmResults.m_szStreet
                    Case FormStreetSearchResults.StreetSearchResultsAction.CopyToCross
                        txtSearch_Cross.Text = frmResults.m_szStreet
                End Select

            End If
            ' The dialog is disposed whether or not the user pressed OK.
            frmResults.Dispose()
        End If
    End Sub

    Private Sub btnMapSearch_Street_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapSearch_Street.Click
        MAP_HELPER_SearchStreet(txtSearch_Street.Text.Trim)
    End Sub

    ' search cross button
    Private Sub btnMapSearch_Cross_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapSearch_Cross.Click
        MAP_HELPER_SearchStreet(txtSearch_Cross.Text.Trim)
    End Sub

    Private Sub btnMapSearch_IntersectionFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapSearch_IntersectionFind.Click
        MAP_HELPER_FindIntersection("FIND")
    End Sub

    Private Sub btnMapSearch_IntersectionSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapSearch_IntersectionSearch.Click
        MAP_HELPER_FindIntersection("SEARCH")
    End Sub


    ''' <summary>
    ''' PointToScreen is needed because DrawReversibleLine works in screen coordinates. Drawing the
    ''' same line a second time reverses it and restores the screen.
    ''' </summary>
    Private Sub DrawXorLine(ByRef obj As Control, ByVal p1 As Point, ByVal p2 As Point)
        p1 = obj.PointToScreen(p1) : p2 = obj.PointToScreen(p2)
        ControlPaint.DrawReversibleLine(p1, p2, Color.Black)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by the street Find and reaches the control only through
    ''' m_Map.Invoke. The line path flashes three times at width 4 with 250 ms on and off, about 1.5
    ''' seconds. The point path flashes three times at width 3 with 100 ms steps.
    ''' </summary>
    Public Sub MAP_HELPER_HighLight()
        If Not m_FlashLn Is Nothing AndAlso m_FlashLn.PointCount > 0 Then
            For i As Integer = 1 To 3
                m_Map.Invoke(New CMUtility.FlashDrawHandler(AddressOf CMUtility.FlashDrawPath), m_Map, m_FlashLn, 4.0F)
                System.Threading.Thread.Sleep(250)
                ' Refresh repaints through MAP_RENDER, which erases the flash path and ends one
                ' blink.
                m_Map.Invoke(New MethodInvoker(AddressOf m_Map.Refresh))
                System.Threading.Thread.Sleep(250)
            Next i
        End If

        If Not m_FlashPt Is Nothing AndAlso m_FlashPt.PointCount > 0 Then
            For i As Integer = 1 To 3
                m_Map.Invoke(New CMUtility.FlashDrawHandler(AddressOf CMUtility.FlashDrawPath), m_Map, m_FlashPt, 3.0F)
                System.Threading.Thread.Sleep(100)
                m_Map.Invoke(New MethodInvoker(AddressOf m_Map.Refresh))
                System.Threading.Thread.Sleep(100)
            Next i
        End If
    End Sub

#End Region

End Class
