Partial Public Class FormViewTicket_IR
    Inherits System.Windows.Forms.Form


#Region "PRIVATE_VARIABLES"

#End Region 'PRIVATE_VARIABLES

#Region "LOCATION_FIND_STREET_AND_INTERSECTIONS"
    ''' <summary>
    ''' Look up every segment of the typed street and fill the street list. If a house number is
    ''' also given, zoom to and highlight the first segment whose address range holds it.
    ''' </summary>
    Private Sub btnMapFind_Street_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapFind_Street.Click
        Dim sCmd As String
        Dim ary As ArrayList ' sorted
        Dim nRec As Integer
        Dim str As String
        Dim arrData() As String

        'get the current street name from the street textbox that the user has selected
        Dim tempSnme As String
        tempSnme = txtSearch_Street.Text.Trim

        'error if the street textbox is empty
        If tempSnme.Length = 0 Then
            MsgBox("Street not specified.", MsgBoxStyle.Information)
            Exit Sub
        End If

        'abbr the street name to searchable version
        m_Abbr.abbr(tempSnme)

        'get a list of all the segments of the street from the server
        sCmd = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" & m_Abbr.ful.Replace("'", "''") & "';True")

        ' A reply is "OK;record;record...". Field 0 is the status and the rest are records, so a
        ' reply with no usable first record counts as not found.
        arrData = sCmd.Split(";")
        'if there are no intersections for the folowing location then continue if not then exit sub
        If arrData.Length <= 1 OrElse arrData(0) <> "OK" OrElse arrData(1).Trim.Length <= 0 Then
            ' The message box blocks, so the second lookup with the other name starts only after
            ' the user closes it.
            MsgBox(m_Abbr.Proper(tempSnme) & " not found, trying " & m_Abbr.nme)

            ' Try using the other name for the specified street. Capture the arrData returned from the
            ' server if we need to process it again.
            sCmd = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fename='" & m_Abbr.nme.Replace("'", "''") & "';True")

            arrData = sCmd.Split(";")

            'if there are no intersections for the street using the long street name then error and exit the function
            If arrData.Length <= 1 OrElse arrData(0) <> "OK" OrElse arrData(1).Trim.Length <= 0 Then
                MsgBox(m_Abbr.nme & " not found, try using Search")
                Exit Sub
            End If
        End If

        'collect the data into an arraylist
        ary = New ArrayList ' sorted
        For nRec = 1 To arrData.Length - 1
            str = arrData(nRec)
            ' Turns every comma ahead of the first colon into a dash, so the later Split(",")(0)
            ' keeps the whole colon-separated name and range part. For example "A, B:1:2,..."
            ' becomes "A- B:1:2,...".
            Do While str.IndexOf(",") < str.IndexOf(":") ' fix for (GIS 1123)
                Dim strBuild As New System.Text.StringBuilder(str)
                strBuild.Replace(",", "-", str.IndexOf(","), 1)
                str = strBuild.ToString
            Loop
            ary.Add(str)
        Next
        ' The list rows and the number search below both walk this sorted list, so list row n and
        ' ary(n) are the same segment.
        ary.Sort() ' sorted

        ListBoxStreets.Items.Clear()
        ListBoxStreets.Tag = "FIND"

        ListBoxStreets.BeginUpdate()

        m_StreetsList = New Collection

        For nRec = 0 To ary.Count - 1 ' sorted
            Dim L As New PolyMap.MapLine(ary(nRec))
            ' The 1-based prefix makes each key unique even when segment names repeat.
            ' Collection.Add throws on a duplicate key, and ListBoxStreets_Click looks the line up
            ' by this exact text.
            L.Name = CStr(nRec + 1) & ") " & CStr(ary(nRec)).Split(",")(0)
            m_StreetsList.Add(L, L.Name)
            ListBoxStreets.Items.Add(L.Name)
        Next

        ListBoxStreets.EndUpdate()

        ' ================================================================
        ' Find Number along this street
        ' ================================================================

        Dim tempAddress As String
        tempAddress = txtSearch_Address.Text.Trim

        ' With no house number the search stops here and leaves the Search tab showing.
        If tempAddress.Length = 0 Then ' Just Show them the Streets
            TabControlMapSearch.SelectedTab = Me.TabPageMap_Search
            Exit Sub
        End If

        'find the segment whose address range holds the number
        For nRec = 0 To ary.Count - 1


            ' Only the part before the first comma holds the name and address fields. Fields 2 to
            ' 5 are read as two number pairs.
            Dim fields() As String = CStr(ary(nRec)).Split(",")(0).Split(":")

            ' Val reads only leading digits, so "12B" gives 12 and text with no leading number
            ' gives 0.
            Dim Num As Long = CInt(Val(tempAddress))
            ' Each pair is tested in both orders so that ranges stored high to low still match.
            ' With a pair of 120 and 100, the number 110 matches through the third test.
            If (Num >= CLng(Val(fields(2))) And Num <= CLng(Val(fields(3)))) Or
               (Num >= CLng(Val(fields(4))) And Num <= CLng(Val(fields(5)))) Or
               (Num >= CLng(Val(fields(3))) And Num <= CLng(Val(fields(2)))) Or
               (Num >= CLng(Val(fields(5))) And Num <= CLng(Val(fields(4)))) Then

                ' Found one
                Dim L As New PolyMap.MapLine(ary(nRec))

                Dim rectExtent As PolyMap.MapRect = L.Extent
                ' This only caps the altitude at 4000. A lower altitude is kept as it is.
                If m_nAltitude > 4000 Then m_nAltitude = 4000
                HELPER_MAP_QuickMapZoom(False, m_szState, m_szCounty, rectExtent.Center.Y, rectExtent.Center.X, m_nAltitude.ToString, m_Map, m_MapCoords)

                m_Highlighted = New Collection
                m_Highlighted.Add(L)
                m_FlashLn.Reset()
                m_FlashPt.Reset()
                m_FlashPoly.Reset()
                ' Pixel positions come from m_MapCoords, so the path is built after the zoom call
                ' that is given it. Resetting all three paths first means only this line flashes.
                m_FlashLn.AddLines(L.ToMapPoints.ToPixPointF(m_MapCoords))

                ' The highlight runs on its own thread and reads the flash paths filled just
                ' above.
                Dim t As New Threading.Thread(AddressOf MAP_HELPER_HighLight)
                t.Start()

                ' Only Click is handled on this list, so setting the index here marks the row
                ' without zooming again.
                ListBoxStreets.SelectedIndex = nRec

                ' Only the first matching segment in sorted order is shown.
                Exit For
            End If
        Next

        TabControlMapSearch.SelectedTab = Me.TabPageMap_Streets

    End Sub

    'bring up the abbrev for the cross street
    Private Sub btnMapFind_Cross_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapFind_Cross.Click
        ' Same lookup as the street Find, but for the cross street. It only fills the street list
        ' and never searches for a house number.
        Dim sCmd As String
        Dim ary As ArrayList
        Dim nRec As Integer
        Dim str As String
        Dim arrData() As String

        'get the current street name (being the cross street)
        Dim tempSnme As String
        tempSnme = txtSearch_Cross.Text.Trim

        'empty street textbox error message and exit sub
        If tempSnme.Length = 0 Then
            MsgBox("Cross Street not specified.", MsgBoxStyle.Information)
            Exit Sub
        End If

        'abbr the cross street name
        m_Abbr.abbr(tempSnme)

        sCmd = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" & m_Abbr.ful.Replace("'", "''") & "';-1")

        'if there are no intersections for the folowing location then continue if not then exit sub
        arrData = sCmd.Split(";")
        If arrData.Length <= 1 OrElse arrData(0) <> "OK" OrElse arrData(1).Trim.Length <= 0 Then
            MsgBox(m_Abbr.Proper(tempSnme) & " not found, trying " & m_Abbr.nme)

            ' Try using the other name for the specified street. Capture the arrData returned from the
            ' server if we need to process it again.
            sCmd = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fename='" & m_Abbr.nme.Replace("'", "''") & "';True")

            arrData = sCmd.Split(";")


            If arrData.Length <= 1 OrElse arrData(0) <> "OK" OrElse arrData(1).Trim.Length <= 0 Then
                MsgBox(m_Abbr.nme & " not found, try using Search")
                Exit Sub
            End If
        End If


        'collect the arraylist of data
        ary = New ArrayList ' sorted
        For nRec = 1 To arrData.Length - 1
            str = arrData(nRec)
            Do While str.IndexOf(",") < str.IndexOf(":") ' fix for (GIS 1123)
                Dim strBuild As New System.Text.StringBuilder(str)
                strBuild.Replace(",", "-", str.IndexOf(","), 1)
                str = strBuild.ToString
            Loop
            ary.Add(str)
        Next
        ary.Sort() ' sorted

        ListBoxStreets.Items.Clear()
        ListBoxStreets.BeginUpdate()

        m_StreetsList = New Collection

        For nRec = 0 To ary.Count - 1 ' sorted
            Dim L As New PolyMap.MapLine(ary(nRec))
            L.Name = CStr(nRec + 1) & ") " & CStr(ary(nRec)).Split(",")(0)
            m_StreetsList.Add(L, L.Name)
            ListBoxStreets.Items.Add(L.Name)
        Next

        ListBoxStreets.EndUpdate()

        TabControlMapSearch.SelectedTab = Me.TabPageMap_Streets


    End Sub

#Region "HELPER_FUNCTIONS"
    ''' <summary>
    ''' One numeric word lists the streets that have that house number. Any other text is matched as
    ''' part of a street name.
    ''' </summary>
    Private Sub MAP_HELPER_SearchStreet(ByVal szName As String)

        If szName.Length = 0 Then
            MsgBox("Street/Cross name not specified.", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim szReply As String
        Dim arr As ArrayList
        Dim strs() As String = szName.Split(New [Char]() {CChar(" ")})

        Dim szStreet As String = ""
        Dim szTmpName As String = ""

        ' HERE WE FIGURE OUT IS IT SEARCH BY PART OF STREET NAME OR SEARCH BY NUMBER OF ADDRESS ON THE STREET

        If strs.Length = 1 AndAlso IsNumeric(strs(0)) Then
            ' A house number alone lists the streets that have that number

            szReply = m_AppData.LANLETRA_GetCommand("QMBulk;searchattribs;" & m_szState & ";" & m_szCounty & ";roads;fullname;strnum='" & strs(0) & "' order by fullname;False") ' SEARCH BY ADDRESS ON STREET

            ' Drop the duplicate street names
            strs = szReply.Split(New [Char]() {CChar(";")})
            ' Starting with "OK;" keeps every stored name between semicolons. The IndexOf test
            ' then matches whole names only, so "MAIN" does not match inside ";MAIN ST;".
            szReply = "OK;"
            For iRec As Integer = 1 To strs.Length - 1
                If szReply.IndexOf(";" & strs(iRec) & ";") = -1 Then
                    szReply = szReply & strs(iRec) & ";"
                End If
            Next
        Else
            ' SEARCH BY PART OF STREET NAME
            szTmpName = szName
            ' "oak" becomes "*oak*". Text that already holds a "*" is sent as typed.
            If szTmpName.IndexOf("*") = -1 Then szTmpName = "*" & szName & "*"
            szReply = m_AppData.LANLETRA_GetCommand("QMBulk;instrattribs;" & m_szState & ";" & m_szCounty & ";roads;fullname;fullname;" & CMUtility.Proper(szTmpName) & ";False;True")

        End If

        ' Process the response
        strs = szReply.Split(New [Char]() {CChar(";")})
        If strs.Length <= 1 OrElse strs(0) <> "OK" OrElse strs(1).Trim.Length <= 0 Then
            MsgBox(String.Format("{0} not found.", szName), MsgBoxStyle.Information)
            Exit Sub
        End If

        arr = New ArrayList(16)
        For iRec As Integer = 1 To strs.Length - 1
            ' Empty items, such as the one after a trailing ";", are skipped.
            If strs(iRec).Trim.Length > 0 Then
                arr.Add(strs(iRec))
            End If
        Next

        Dim dlgStreet As New FormStreetSearchResults

        ' Populate multi dimensional array with user data
        dlgStreet.m_ARR_SearchResults = arr
        If dlgStreet.ShowDialog(Me) = DialogResult.OK Then

            '
            ' COPY STREET NAME TO STREET/CROSS NAME
            '

            Select Case dlgStreet.m_SearchResultsAction

                ' Copy to street	
                Case FormStreetSearchResults.StreetSearchResultsAction.CopyToStreet
                    txtSearch_Street.Text = dlgStreet.m_szStreet

                    ' Copy to cross street
                Case FormStreetSearchResults.StreetSearchResultsAction.CopyToCross
                    txtSearch_Cross.Text = dlgStreet.m_szStreet

            End Select

        End If

        ' A form shown with ShowDialog is hidden, not disposed, when it closes.
        dlgStreet.Dispose()

    End Sub
#End Region 'HELPER_FUNCTIONS

    Private Sub btnMapSearch_Street_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapSearch_Street.Click
        Me.MAP_HELPER_SearchStreet(Me.txtSearch_Street.Text.Trim)
    End Sub

    Private Sub btnMapSearch_Cross_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapSearch_Cross.Click
        Me.MAP_HELPER_SearchStreet(Me.txtSearch_Cross.Text.Trim)
    End Sub
#End Region 'LOCATION_FIND_STREET_AND_INTERSECTIONS

#Region "LOCATIONS_FIND_INTERSECTION"
    Private Sub btnMapSearch_IntersectionFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapSearch_IntersectionFind.Click
        Me.MAP_HELPER_FindIntersection("FIND")
    End Sub

    Private Sub btnMapSearch_IntersectionSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapSearch_IntersectionSearch.Click
        Me.MAP_HELPER_FindIntersection("SEARCH")
    End Sub

#Region "HELPER_FUNCTIONS"
    ''' <summary>
    ''' "FIND" looks both streets up by the full abbreviated name, and any other value looks them up
    ''' by the other name. It lists each distinct crossing point of a street segment and a
    ''' cross-street segment.
    ''' </summary>
    Private Sub MAP_HELPER_FindIntersection(ByVal szType As String)
        Dim sCmd, sStreet, sCrossStreet As String
        Dim currentIndex As Integer
        Dim nRec, nRec2 As Integer
        Dim str As String
        Dim arrData() As String
        Dim colStreets, colCross As Collection
        Dim colStreetsNames, colCrossNames As Collection

        'get the two street names for the intersection code
        sStreet = txtSearch_Street.Text.Trim
        sCrossStreet = txtSearch_Cross.Text.Trim

        'error if there are no street names
        If sStreet.Length = 0 Or sCrossStreet.Length = 0 Then
            MsgBox("You must supply both a Street and Cross street for this function.", MsgBoxStyle.Information)
            Exit Sub
        End If

        'create new collections
        colStreets = New Collection
        colStreetsNames = New Collection
        colCross = New Collection
        colCrossNames = New Collection

        'clear the Intersection listbox
        ListBoxIntersections.Items.Clear()
        ' Rebuilt on every search. ListBoxIntersections row i maps to item i + 1 of this 1-based
        ' collection.
        m_Intersection_Points = New Collection

        ' Clear the extra selected lines collection
        m_AllOfStreet = New Collection
        m_AllOfCross = New Collection

        'abbr the street name
        m_Abbr.abbr(sStreet)

        'find the first street selected in the street names list
        If szType = "FIND" Then

            sCmd = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" & m_Abbr.ful.Replace("'", "''") & "';True")

        Else
            sCmd = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fename='" & m_Abbr.nme.Replace("'", "''") & "';True")
        End If

        'if there are no intersections for the folowing location then continue if not then exit sub
        arrData = sCmd.Split(";")
        ' When a lookup fails nothing is added, so no pairs form and the user sees "No
        ' intersections found."
        If arrData.Length > 1 AndAlso arrData(0) = "OK" AndAlso arrData(1).Trim.Length > 0 Then
            'for all of the matched street names for the stree
            For nRec = 1 To arrData.Length - 1
                str = arrData(nRec)
                While str.IndexOf(",") < str.IndexOf(":") ' fix for (GIS 1123)
                    Dim strBuild As New System.Text.StringBuilder(str)
                    strBuild.Replace(",", "-", str.IndexOf(","), 1)
                    str = strBuild.ToString
                End While

                Dim L As New PolyMap.MapLine(str)
                ' Street names keep their first two colon fields, but cross names keep only the
                ' second one. The test further down compares against this.
                L.Name = L.Name.Split(":")(0) & ":" & L.Name.Split(":")(1)
                colStreets.Add(L)
                colStreetsNames.Add(L.Name)
            Next
        End If


        'abbr the cross street name
        m_Abbr.abbr(sCrossStreet)

        If szType = "FIND" Then
            sCmd = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='" & m_Abbr.ful.Replace("'", "''") & "';True")
        Else
            sCmd = m_AppData.LANLETRA_GetCommand("QMBulk;searchshapes;" & m_szState & ";" & m_szCounty & ";roads;fullname:fraddl:toaddl:fraddr:toaddr;fename='" & m_Abbr.nme.Replace("'", "''") & "';True")
        End If


        'if there are no intersections for the folowing location then continue if not then exit sub
        arrData = sCmd.Split(";")
        If arrData.Length > 1 AndAlso arrData(0) = "OK" AndAlso arrData(1).Trim.Length > 0 Then
            'for each name for the cross-street
            For nRec2 = 1 To arrData.Length - 1
                str = arrData(nRec2)
                While str.IndexOf(",") < str.IndexOf(":") ' fix for (GIS 1123)
                    Dim strBuild As New System.Text.StringBuilder(str)
                    strBuild.Replace(",", "-", str.IndexOf(","), 1)
                    str = strBuild.ToString
                End While
                Dim L As New PolyMap.MapLine(str)
                L.Name = L.Name.Split(":")(1)
                colCross.Add(L)
                colCrossNames.Add(L.Name)
            Next nRec2
        End If

        'set the count variable
        currentIndex = 1

        'for each street, cross-street pair
        For Each L1 As PolyMap.MapLine In colStreets
            For Each L2 As PolyMap.MapLine In colCross
                Dim I As PolyMap.MapPoints
                I = L1.IntersectsAt(L2)

                ' Nothing in Points means the two segments do not cross.
                If Not I.Points Is Nothing Then ' has at least one intersection
                    ' A pair counts only when the second colon field of the street name (its full
                    ' name) differs from the cross name, ignoring case, and the two lines are not
                    ' Same, so a road is never listed as crossing itself.
                    If Not (CStr(IIf(Not L1.Name.IndexOf(":") = -1, L1.Name.ToLower.Split(":")(1), L1.Name.ToLower)) = L2.Name.ToLower) And
                        (Not L1.[Same](L2, 0, False)) Then

                        ' Streets are ok but they are not equally
                        L1.Pen = New Pen(Color.MediumSeaGreen, 3)
                        m_AllOfStreet.Add(L1)

                        L2.Pen = New Pen(Color.Green, 3)
                        m_AllOfCross.Add(L2)

                        For Each P As PolyMap.MapPoint In I.Points
                            Dim bFound As Boolean = False
                            ' A point shared by several segment pairs is listed once. currentIndex
                            ' grows only for new points, so the numbering stays consecutive and in
                            ' step with the list rows.
                            For Each p2 As PolyMap.MapPoint In m_Intersection_Points
                                If p2.Equals(P) Then
                                    bFound = True
                                    Exit For
                                End If
                            Next
                            If Not bFound Then
                                P.Name = CStr(currentIndex) & ") " & L1.Name & " & " & L2.Name
                                m_Intersection_Points.Add(P)
                                ListBoxIntersections.Items.Add(P.Name)
                                currentIndex += 1
                            End If
                        Next
                    End If
                End If
            Next L2
        Next L1


        'if no intersection found warn user
        If ListBoxIntersections.Items.Count = 0 Then
            MsgBox("No intersections found.", MsgBoxStyle.Information)
        Else
            'go to the intersection tab
            TabControlMapSearch.SelectedTab = Me.TabPageMap_Intersection

        End If

        ' Repaints the map even when no intersection was found.
        Me.m_Map.Refresh()

        'select the first closest intersection so that the map zooms
        If ListBoxIntersections.Items.Count = 1 Then ListBoxIntersections.SelectedIndex = 0

    End Sub
#End Region 'HELPER_FUNCTIONS

    Private Sub ListBoxIntersections_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxIntersections.SelectedIndexChanged
        'select a different intersection
        If ListBoxIntersections.SelectedIndex = -1 Then Exit Sub

        ' Collection items start at 1 and list rows start at 0.
        Dim P As PolyMap.MapPoint = m_Intersection_Points(ListBoxIntersections.SelectedIndex + 1)

        If m_nAltitude > 4000 Then m_nAltitude = 4000
        HELPER_MAP_QuickMapZoom(False, m_szState, m_szCounty, P.Y, P.X, m_nAltitude.ToString, m_Map, m_MapCoords)

        m_FlashLn.Reset()
        m_FlashPt.Reset()
        m_FlashPoly.Reset()
        ' An 8 by 8 circle centred on the point, since each offset is half the size.
        m_FlashPt.AddEllipse(P.ToPixPointF(m_MapCoords).X - 4, P.ToPixPointF(m_MapCoords).Y - 4, 8, 8)

        Dim t As New Threading.Thread(AddressOf MAP_HELPER_HighLight)
        t.Start()
    End Sub
#End Region 'LOCATIONS_FIND_INTERSECTION

#Region "STREET_SELECT_STREET"
    ' Zoom to and highlight the street the user selected in the list
    Private Sub ListBoxStreets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxStreets.Click
        If ListBoxStreets.SelectedIndex = -1 Then Exit Sub
        Dim szItem As String = ListBoxStreets.Items(ListBoxStreets.SelectedIndex)
        ' The item text is the collection key set when the list was filled.
        Dim L As PolyMap.MapLine = m_StreetsList(szItem)
        If L Is Nothing Then Exit Sub
        Dim rectExtent As PolyMap.MapRect = L.Extent

        If m_nAltitude > 4000 Then m_nAltitude = 4000
        HELPER_MAP_QuickMapZoom(False, m_szState, m_szCounty, rectExtent.Center.Y, rectExtent.Center.X, m_nAltitude.ToString, m_Map, m_MapCoords)

        m_Highlighted = New Collection
        m_Highlighted.Add(L)
        m_FlashLn.Reset()
        m_FlashPt.Reset()
        m_FlashPoly.Reset()
        m_FlashLn.AddLines(L.ToMapPoints.ToPixPointF(m_MapCoords))

        Dim t As New Threading.Thread(AddressOf MAP_HELPER_HighLight)
        t.Start()
    End Sub
#End Region 'STREET_SELECT_STREET

#Region "HELPER_FUNCTIONS"
    ' Our default print template
    Private Function GET_PRINT_TEXT(ByRef theParam As CPrintTicketParam) As String

        ' Each section is added only when its flag is set. The sections rely on the table order in
        ' m_DS_TicketData: 1 holds the ticket, 7 the responses, 8 the notes and 2 the history.
        Dim sb As New System.Text.StringBuilder(4096)
        Dim dtTicketHistory As DataTable = Nothing
        Dim drowCurrent As DataRow = Nothing


        If theParam.m_bTicketText Then
            ' Needs at least one ticket row. ticket_body must not be null for the String cast.
            drowCurrent = m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Text).Rows(0)
            Dim strTicketDescription As String = CType(drowCurrent("ticket_body"), String)
            ' The polygon coordinates are replaced by the given placeholder text.
            strTicketDescription = CMUtility.RemovePolygonFromTicket(strTicketDescription, "<(lat,long) points not displayed>")
            sb.Append(strTicketDescription)
        End If

        If theParam.m_bResponses Then
            sb.Append(ControlChars.CrLf)
            sb.Append(ControlChars.CrLf)
            sb.Append("  MBR CODE   STAGE  LOCATOR               RESP  LAST UPDATED")
            sb.Append(ControlChars.CrLf)
            sb.Append(" ----------  -----  --------------------  ----  ------------------------------")
            sb.Append(ControlChars.CrLf)

            dtTicketHistory = m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Responses)
            For Each drowCurrent In dtTicketHistory.Rows
                ' The widths of 10, 5, 20 and 4 match the dashed header. Stage and response are
                ' right-aligned, the others left-aligned. The "g" format follows the current
                ' culture.
                sb.AppendFormat(" {0,-10:G}  {1,5:G}  {2,-20:G}  {3,4:G}  {4}{5}", _
                 drowCurrent("member_code"), drowCurrent("stage"), drowCurrent("locator"), drowCurrent("response_code"), String.Format("{0} by {1}", CType(drowCurrent("updated"), DateTime).ToString("g"), CType(drowCurrent("updated_by"), String)), ControlChars.CrLf)

            Next 'drowCurrent
        End If

        If theParam.m_bNotes Then
            sb.Append(ControlChars.CrLf)
            sb.Append(ControlChars.CrLf)
            sb.Append(" CREATED      ACCOUNT     NOTES")
            sb.Append(ControlChars.CrLf)
            sb.Append(" -----------  ----------  ----------------------------------------------------")
            sb.Append(ControlChars.CrLf)
            dtTicketHistory = m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Notes)

            Dim strTicketNote As String
            Dim strCreated As String
            Dim strSign As String

            For Each drowCurrent In dtTicketHistory.Rows
                ' The 26-space indent equals 1 + 11 + 2 + 10 + 2, the columns before the note
                ' text, so wrapped lines line up under NOTES.
                strTicketNote = CMUtility.WordWrap(52, CType(drowCurrent("ticket_note"), String), Space(26))
                ' "MM/dd hh tt" is exactly 11 characters, filling the CREATED column. It shows the
                ' hour with no minutes.
                strCreated = CType(drowCurrent("updated"), Date).ToString("MM/dd hh tt")
                strSign = CType(drowCurrent("updated_by"), String)
                sb.AppendFormat(" {0,-11:G}  {1,-10:G}  {2}", strCreated, strSign, strTicketNote)
                sb.Append(ControlChars.CrLf)
            Next
        End If

        If theParam.m_bHistory Then
            sb.Append(ControlChars.CrLf)
            sb.Append(ControlChars.CrLf)
            sb.Append(" DATE              EVENT")
            sb.Append(ControlChars.CrLf)
            sb.Append(" ----------------  --------------------------------------------")
            sb.Append(ControlChars.CrLf)
            dtTicketHistory = m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_History)

            For Each drowCurrent In dtTicketHistory.Rows
                ' "MM/dd/yy hh:mmtt" is 16 characters, which with the two spaces after it reaches
                ' the EVENT column.
                sb.AppendFormat(" {0}  {1}{2}", CType(drowCurrent("posted"), Date).ToString("MM/dd/yy hh:mmtt"), CType(drowCurrent("description"), String), ControlChars.CrLf)
            Next

        End If

        Return sb.ToString()

    End Function

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' The parameter's defaults select the ticket text. PrintPage reads it page by page.
        m_PrintTicketParam = New CPrintTicketParam
        m_PrintTicketParam.InitPrint(GET_PRINT_TEXT(m_PrintTicketParam))
        If PrintDialog1.ShowDialog(Me) = DialogResult.OK Then
            PrintDocument1.DocumentName = Me.Text.Replace("/", "-").Replace("\", "-")
            Try
                PrintDocument1.Print()
            Catch ex As Exception
                MsgBox("Error Printing Ticket:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End If
        m_PrintTicketParam.Dispose()
        m_PrintTicketParam = Nothing
    End Sub

    ''' <summary>
    ''' Prints as many lines of the print text as fit on the page and asks for another page until
    ''' the text runs out.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        CMUtility.ScalePrintTextForMono(sender, e)
        Dim nLinesCount As Integer = 0
        Dim strLine As String
        Dim Printfont As New Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point)
        Dim PrintBrush As New SolidBrush(Color.Black)
        Dim fLineHeight As Single = Printfont.GetHeight(e.Graphics)

        Do While nLinesCount < e.MarginBounds.Height / fLineHeight
            strLine = m_PrintTicketParam.m_StringReader.ReadLine()
            If strLine Is Nothing Then Exit Do
            e.Graphics.DrawString(strLine, Printfont, PrintBrush, e.MarginBounds.Left, e.MarginBounds.Top + (nLinesCount * fLineHeight), New StringFormat())
            nLinesCount += 1
        Loop
        ' A text that ends on the page's last line asks for no empty page after it.
        e.HasMorePages = (m_PrintTicketParam.m_StringReader.Peek() >= 0)

        Printfont.Dispose()
        PrintBrush.Dispose()
    End Sub

    ' Our default print template
    Private Function GET_PRINT_TEXT_OLD() As String

        Dim sb As New System.Text.StringBuilder(4096)
        Dim row_ticket As DataRow

        row_ticket = m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Text).Rows(0)
        ' Returns the ticket body alone, with the polygon left in.
        sb.Append(CType(row_ticket("ticket_body"), String))

        Return sb.ToString()

    End Function
#End Region 'HELPER_FUNCTIONS


End Class
'   CLASS
'   NAMESPACE
