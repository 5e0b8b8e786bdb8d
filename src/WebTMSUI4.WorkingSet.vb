' Fetches server data for the main form's working set, admin users, messages, EOD audits, reports
' and clipboard tickets, and exports ticket polygons to a map layer on disk. Most methods follow
' one pattern: fill a FormGetDataThreadParam with SQL command text, hand it to a modal FormGetData
' dialog, check its m_bSuccess, then read result DataSets by position from
' m_SQLDS_COMMANDS_RESULTS. Many methods set m_bHoldAutoRefresh to True around modal dialogs and
' clear it afterwards. The ticket search column choice is kept in TicketSearch.ini in the app data
' folder, written by one method and read back by another.
Imports System.Text
Imports WebTMS.PolyMap

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Requires online mode and warns instead when offline. Loads all users for the current CID,
    ''' opens the admin dialog with an optional account to preselect, and refreshes the working set
    ''' only if that dialog reports changes.
    ''' </summary>
    Private Sub HELPER_Display_ADMIN_Users(ByVal szSelectAccount As String)
        If Not m_AppData.ONLINE Then
            m_AppData.WarnOffline()
            Return
        End If

        Dim bUsersModified As Boolean = False

        Dim DS_Users As DataSet = Nothing
        ' The CID is formatted straight into the EXEC text, and the second argument is always -1.
        Dim szSQL As String = String.Format("EXEC WTM_GET_Users {0},-1", m_AppData.CID)
        Dim PARAM As New FormGetDataThreadParam
        PARAM.m_AppData = m_AppData
        PARAM.m_SQLDS_COMMANDS.Add(szSQL)
        PARAM.m_bAsBulk = False
        Dim FormGet As New FormGetData
        FormGet.m_PARAM = PARAM
        FormGet.m_szOperationText = "Loading Users"
        m_bHoldAutoRefresh = True
        FormGet.ShowDialog(Me)
        m_bHoldAutoRefresh = False

        ' The success flag is copied out before Dispose so the result can still be tested after
        ' the dialog is released.
        Dim bSuccess As Boolean = FormGet.m_bSuccess
        FormGet.Dispose()
        FormGet = Nothing
        If Not bSuccess Then
            MsgBox(String.Format("Error Loading Users:{0}{0}{1}", vbCrLf, m_AppData.m_szLastError), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)

        Else
            Dim form_settings As New FormAdmin_Users
            form_settings.m_AppData = m_AppData
            ' A single command was queued, so its DataSet is at index 0.
            form_settings.m_DS_Users = PARAM.m_SQLDS_COMMANDS_RESULTS(0)
            form_settings.m_szSelectAccount = szSelectAccount
            m_bHoldAutoRefresh = True
            form_settings.ShowDialog(Me)
            bUsersModified = form_settings.m_bUsersModified
            form_settings.Dispose()
            PARAM.Dispose()
            PARAM = Nothing
            ' The working-set refresh runs while m_bHoldAutoRefresh is still True, so the hold
            ' covers both the admin dialog and the reload; it is released only afterwards.
            If bUsersModified Then
                REFRESH_WORKING_SET()
            End If

            m_bHoldAutoRefresh = False
        End If
    End Sub

    ''' <summary>
    ''' Reloads the working data: one SQL batch from m_AppData, a validated result loaded back into
    ''' m_AppData, then the combo controls rebuilt from it. Failures show a message box, and
    ''' exceptions are caught here rather than passed to the caller.
    ''' </summary>
    Private Sub REFRESH_WORKING_SET()
        Dim PARAM As FormGetDataThreadParam = Nothing
        Dim FormGet As FormGetData = Nothing
        Dim bSuccess As Boolean = False
        Try
            ' The whole batch text is queued as one command, so exactly one result DataSet is
            ' expected at index 0.
            Dim szSQL_Commands As String = m_AppData.GET_REFRESH_WORKING_SET_SQL
            PARAM = New FormGetDataThreadParam
            PARAM.m_AppData = m_AppData
            PARAM.m_SQLDS_COMMANDS.Add(szSQL_Commands)
            PARAM.m_bAsBulk = False
            FormGet = New FormGetData
            FormGet.m_PARAM = PARAM
            FormGet.m_szOperationText = "Refreshing Working Data"
            FormGet.ShowDialog(Me)
            bSuccess = FormGet.m_bSuccess
            FormGet.Dispose()
            FormGet = Nothing

            'Pull off results (if necessary)
            If bSuccess Then
                Dim DS_PULL As DataSet = PARAM.m_SQLDS_COMMANDS_RESULTS(0)
                ' Failed validation stores its own text in m_szLastError, so the error box below
                ' shows it instead of an older error.
                If Not CMUtility.ValidateDataset(DS_PULL) Then
                    m_AppData.m_szLastError = "Invalid Data Returned from Server"
                    bSuccess = False
                Else
                    m_AppData.LOAD_REFRESH_WORKING_SET_SQL(DS_PULL)
                    Me.RefreshUI_ComboControls()
                End If
                DS_PULL = Nothing
            End If

            PARAM.Dispose()
            PARAM = Nothing
            If Not bSuccess Then
                MsgBox(String.Format("Error Refreshing Working Data:{0}{0}Error Info: {1}", vbCrLf, m_AppData.m_szLastError), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            ' Exceptions are reported with their own message, not with m_szLastError.
            MsgBox(String.Format("Error Refreshing Working Data:{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the startup loader to go online from offline mode, with version check, parsley, ticket
    ''' load and DLL load all switched off. The online flag is forced True first so the loader runs
    ''' as online. On failure the previous flag is restored and False returned; on success the flag
    ''' stays True.
    ''' </summary>
    Private Function OFFLINE_InitialStartup() As Boolean
        Dim bSaveStatus As Boolean = m_AppData.m_bONLINE
        m_AppData.m_bONLINE = True
        Dim FORM_LOAD As New StartupForm
        FORM_LOAD.m_AppData = m_AppData
        FORM_LOAD.m_bCheckVersion = False
        FORM_LOAD.m_bDoParsley = False
        FORM_LOAD.m_bLoadTickets = False
        FORM_LOAD.m_bLoadApplicationDLLs = False
        FORM_LOAD.ShowDialog()
        FORM_LOAD.Dispose()
        If FORM_LOAD.m_bSuccess = False Then
            m_AppData.m_bONLINE = bSaveStatus
            ' Nothing is tested before Length so the empty check below cannot throw; both cases
            ' get the same default text.
            If m_AppData.m_szLastError Is Nothing Then
                m_AppData.m_szLastError = "Initial Load Failed"
            End If
            If m_AppData.m_szLastError.Length = 0 Then
                m_AppData.m_szLastError = "Initial Load Failed"
            End If
            MsgBox(String.Format("Failed to go Online with Server:{0}{0}{1}", vbCrLf, m_AppData.m_szLastError), MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "WebTMS")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads the saved ticket search column names. Line breaks are removed, the text is trimmed and
    ''' split on commas, so "ticket,state" plus a line break gives two entries, "ticket" and
    ''' "state". Any exception, such as a missing file, yields an empty list. An empty file yields
    ''' one empty-string entry, because splitting an empty string returns one element.
    ''' </summary>
    Private Function GetUserDefaultSearchFields() As ArrayList
        Dim sr As System.IO.StreamReader = Nothing
        Dim szColumnList As String = String.Empty
        Dim szFilePath As String = String.Format("{0}\TicketSearch.ini", m_AppData.m_szAppDataFolder)
        Dim arrColumns As New ArrayList()
        Try
            sr = New System.IO.StreamReader(szFilePath)
            szColumnList = sr.ReadToEnd()
            ' SaveUserDefaultSearchFields writes with WriteLine, so the trailing line break it
            ' adds is stripped here.
            szColumnList = szColumnList.Replace(vbCrLf, "").Trim
            sr.Close()
            Dim arr_columns() As String = szColumnList.Split(","c)
            Dim szColName As String
            arrColumns.Clear()
            For Each szColName In arr_columns
                arrColumns.Add(szColName)
            Next
        Catch ex As Exception
            arrColumns.Clear()
        End Try
        Return arrColumns
    End Function

    ''' <summary>
    ''' Saves the ColumnName of each current search column, comma-joined in display order,
    ''' overwriting TicketSearch.ini. Does nothing when there are no criteria. A write error is
    ''' shown to the user and not rethrown.
    ''' </summary>
    Private Sub SaveUserDefaultSearchFields()
        If m_TicketSearchCriteria Is Nothing Then Return
        Dim sbColumnList As New System.Text.StringBuilder
        Dim column As CTM_Ticket_Columns
        For Each column In m_TicketSearchCriteria.m_COLUMNS
            If sbColumnList.Length > 0 Then
                sbColumnList.Append(",")
            End If
            sbColumnList.Append(column.ColumnName)
        Next
        Dim sw As System.IO.StreamWriter = Nothing
        Dim szFilePath As String = String.Format("{0}\TicketSearch.ini", m_AppData.m_szAppDataFolder)
        Try
            sw = New System.IO.StreamWriter(szFilePath, False)
            sw.WriteLine(sbColumnList.ToString)
            sw.Close()
            sw = Nothing
        Catch ex As Exception
            MsgBox("Was not able to save User Ticket Search default fields." & vbCrLf & vbCrLf & "Exception: " & ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "WebTMS")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the ticket search list from the first table of m_TicketSearch_DataSet. The list has
    ''' a fixed "Ticket" column, then one column per search criteria column in the same order.
    ''' m_TicketSearchCriteria must be set whenever the dataset is, because it is used here without
    ''' a check.
    ''' </summary>
    Private Sub REFRESH_TICKET_SEARCH()
        If m_TicketSearch_DataSet Is Nothing Then Return
        Dim columnTicket As ColumnHeader
        Dim column As CTM_Ticket_Columns
        Dim dtSearch As DataTable
        Dim drSearch As DataRow
        Dim item As ListViewItem

        Me.Cursor = Cursors.WaitCursor
        ' BeginUpdate stops repainting during the rebuild. Both exits, the normal end and the
        ' unknown-type branch, call EndUpdate and reset the cursor.
        ListView_TicketSearch.BeginUpdate()

        ListView_TicketSearch.Items.Clear()
        ListView_TicketSearch.Columns.Clear()
        columnTicket = ListView_TicketSearch.Columns.Add("Ticket", 80, HorizontalAlignment.Left)
        For Each column In m_TicketSearchCriteria.m_COLUMNS
            columnTicket = ListView_TicketSearch.Columns.Add(column.ColumnLabel, 80, HorizontalAlignment.Left)
        Next
        dtSearch = m_TicketSearch_DataSet.Tables(0)
        For Each drSearch In dtSearch.Rows
            ' The first cell joins ticket and revision with a dash, so ticket "A100" and revision
            ' "01" show as "A100-01". The DataRow is kept in Tag for later use by the item.
            item = ListView_TicketSearch.Items.Add(String.Format("{0}-{1}", drSearch.Item("ticket"), drSearch.Item("revision")))
            item.Tag = drSearch
            For Each column In m_TicketSearchCriteria.m_COLUMNS
                ' DBNull is caught before any conversion, because CBool, CDate, CStr and CInt
                ' would throw on it.
                If IsDBNull(drSearch.Item(column.ColumnName)) Then
                    item.SubItems.Add("<null>")
                Else

                    Select Case column.ColumnType
                        Case CTM_Ticket_Columns.TicketColumnType.Type_Bit
                            Dim theBoolean As Boolean = CBool(drSearch.Item(column.ColumnName))
                            item.SubItems.Add(CStr(IIf(theBoolean, "Yes", "No")))

                        Case CTM_Ticket_Columns.TicketColumnType.Type_DateTime
                            Dim theDatetime As DateTime = CDate(drSearch.Item(column.ColumnName))

                            ' Columns whose m_col_type is "DS" show the date only. Other datetime
                            ' columns add hours and minutes in 24-hour form.
                            If column.m_col_type = "DS" Then
                                item.SubItems.Add(theDatetime.ToString("yyyy/MM/dd"))
                            Else
                                item.SubItems.Add(theDatetime.ToString("yyyy/MM/dd HH:mm"))
                            End If

                        Case CTM_Ticket_Columns.TicketColumnType.Type_String
                            item.SubItems.Add(CStr(drSearch.Item(column.ColumnName)))

                        Case CTM_Ticket_Columns.TicketColumnType.Type_Integer
                            item.SubItems.Add((CInt(drSearch.Item(column.ColumnName))).ToString)

                        ' An unknown column type aborts the whole refresh. Items are cleared but
                        ' the new headers stay, and the count label and UpdateUI are skipped.
                        Case Else
                            MsgBox("Internal Error: Unknown Column Type Encountered!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
                            ListView_TicketSearch.Items.Clear()
                            ListView_TicketSearch.EndUpdate()
                            Me.Cursor = Cursors.Default
                            Return

                    End Select
                End If
            Next
        Next

        CMUtility.ResizeListViewColumnsToFit(Me.ListView_TicketSearch)

        ListView_TicketSearch.EndUpdate()
        m_lvcsTickets.Reset()
        ' The count comes from the list items, so it equals the number of rows in the search
        ' table.
        Label_TicketSearch_Count.Text = String.Format("{0} Ticket(s)", ListView_TicketSearch.Items.Count)
        Me.Cursor = Cursors.Default
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Shows the assign-locator dialog for the given tickets and context. Cancel returns False and
    ''' refreshes nothing. Any other result refreshes the IR and AL lists and the counters, and sets
    ''' the auto-print parameter to check its queue. The list is passed ByRef but is not reassigned
    ''' here.
    ''' </summary>
    Private Function ASSIGN_TO_LOCATOR(ByRef ARR_TICKETS As ArrayList, ByVal theContext As FormAssignLocator.FormAssignLocatorContext) As Boolean
        Dim FORM_ASSIGN_LOC As New FormAssignLocator
        FORM_ASSIGN_LOC.m_AppData = m_AppData
        FORM_ASSIGN_LOC.m_TICKETS = ARR_TICKETS
        FORM_ASSIGN_LOC.m_Context = theContext

        m_bHoldAutoRefresh = True
        Dim result As DialogResult = FORM_ASSIGN_LOC.ShowDialog(Me)
        m_bHoldAutoRefresh = False
        FORM_ASSIGN_LOC.Dispose()

        If result = Windows.Forms.DialogResult.Cancel Then Return False

        Me.Cursor = Cursors.WaitCursor

        Me.RefreshUI_IR(False)
        Me.RefreshUI_AL(False)
        Me.RefreshUI_Counters()

        ' Only a flag is set on the shared auto-print parameter object; nothing here waits for the
        ' print work.
        m_Thread_AutoPrintTickets_Param.m_bCheckQueue = True

        Me.Cursor = Cursors.Default
        Return True
    End Function

    ''' <summary>
    ''' Shared handler for the five map filter combos. Source data is reloaded before Invalidate, so
    ''' the repaint it triggers draws the new data.
    ''' </summary>
    Private Sub HANDLER_REFRESH_MAP_DISPLAY(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
            ComboBoxMAP_SourceScope.SelectedIndexChanged, _
            ComboBoxMAP_Source.SelectedIndexChanged, _
            ComboBoxMAP_LocalArea.SelectedIndexChanged, _
            ComboBoxMAP_Member.SelectedIndexChanged, _
            ComboBoxMAP_Locator.SelectedIndexChanged
        Me.HELPER_MAP_REFRESH_SOURCE_DATA()

        m_Map.Invalidate()

        Me.UpdateUI()
    End Sub

    ''' <summary>
    ''' Posts a response for the selected clipboard tickets. With nothing selected it returns at
    ''' once. Each selected item's Tag must hold a CClipboardTicket, whose DataRow goes to the
    ''' dialog. The dialog runs in AL context with the given default response code.
    ''' </summary>
    Public Sub OnPostResponse_Clipboard(ByVal szSetDefaultResponseTo As String)
        If ListView_Clipboard.SelectedItems.Count = 0 Then Return
        Dim ClipArray As New ArrayList(ListView_Clipboard.SelectedItems.Count)
        Dim theClipboardTicket As CClipboardTicket
        Dim itemClipboard As ListViewItem
        For Each itemClipboard In ListView_Clipboard.SelectedItems
            theClipboardTicket = CType(itemClipboard.Tag, CClipboardTicket)
            ClipArray.Add(theClipboardTicket.GetTicketDataRow())
        Next

        Dim formResponse As New FormPostResponse
        formResponse.m_AppData = Me.m_AppData
        formResponse.m_TICKETS = ClipArray
        formResponse.m_szRespCodeDefault = szSetDefaultResponseTo
        formResponse.m_Context = FormPostResponse.FormPostResponseContext.Context_AL
        m_bHoldAutoRefresh = True
        Dim result As DialogResult = formResponse.ShowDialog(Me)
        m_bHoldAutoRefresh = False
        formResponse.Dispose()
        If result = Windows.Forms.DialogResult.Cancel Then Return
        Me.Cursor = Cursors.WaitCursor

        ' The same selection is walked again after the dialog, so each posted ticket's row is
        ' redrawn from its updated state.
        For Each itemClipboard In ListView_Clipboard.SelectedItems
            Me.RefreshUI_Clipboard_Item(itemClipboard)
        Next

        Me.RefreshUI_IR(False)
        Me.RefreshUI_AL(False)
        Me.RefreshUI_Counters()
        Me.UpdateUI()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads one message row by id and cid and shows it in the viewer. An empty result gives a
    ''' "Failed to load message" box. Only the viewer dialog, not the load dialog, runs with
    ''' auto-refresh held.
    ''' </summary>
    Private Sub VIEW_MESSAGE(ByRef MV As CMessagesView)
        Dim szSQL As String = String.Format("SELECT * FROM [Messages] WHERE [id] = {0} AND [cid] = {1}", MV.m_id, _
             MV.m_cid)
        Dim PARAM As New FormGetDataThreadParam
        PARAM.m_AppData = m_AppData
        PARAM.m_bAsBulk = False
        PARAM.m_SQLDS_COMMANDS.Add(szSQL)
        Dim FormGet As New FormGetData
        FormGet.m_PARAM = PARAM
        FormGet.m_szOperationText = "Loading Message"
        FormGet.ShowDialog(Me)
        Dim bSuccess As Boolean = FormGet.m_bSuccess
        FormGet.Dispose()
        If Not bSuccess Then
            MsgBox("Load Message Failed", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
        Else
            Dim dsResult As DataSet = PARAM.m_SQLDS_COMMANDS_RESULTS(0)
            Dim dt As DataTable = dsResult.Tables(0)
            If dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                Dim Message As New CMessages(dr)
                Dim FormViewMessage As New FormViewMessage
                FormViewMessage.m_AppData = m_AppData
                FormViewMessage.m_MESSAGE = Message
                m_bHoldAutoRefresh = True
                FormViewMessage.ShowDialog(Me)
                m_bHoldAutoRefresh = False
                FormViewMessage.Dispose()
            Else
                MsgBox("Failed to load message.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            End If
            ' The result DataSet is disposed only after the viewer has closed.
            dsResult.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as VIEW_MESSAGE for an EOD audit row. Here the result is also passed through
    ''' ValidateDataset, and on failure the DataSet is disposed before the early return.
    ''' </summary>
    Private Sub VIEW_EOD_AUDIT(ByRef EOD_VIEW As CEOD_Audit_View)
        Dim szSQL As String = String.Format("SELECT * FROM [EOD_Audit] WHERE [id] = {0} AND [cid] = {1}", EOD_VIEW.m_id, _
             EOD_VIEW.m_cid)
        Dim PARAM As New FormGetDataThreadParam
        PARAM.m_AppData = m_AppData
        PARAM.m_bAsBulk = False
        PARAM.m_SQLDS_COMMANDS.Add(szSQL)
        Dim FormGet As New FormGetData
        FormGet.m_PARAM = PARAM
        FormGet.m_szOperationText = "Loading EOD Audit"
        FormGet.ShowDialog(Me)
        Dim bSuccess As Boolean = FormGet.m_bSuccess
        FormGet.Dispose()
        If Not bSuccess Then
            MsgBox("Load Message Failed", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
        Else
            Dim dsResult As DataSet = PARAM.m_SQLDS_COMMANDS_RESULTS(0)
            If Not CMUtility.ValidateDataset(dsResult) Then
                MsgBox("Error Loading EOD Audit", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
                dsResult.Dispose()
                Return
            End If
            Dim dt As DataTable = dsResult.Tables(0)
            If dt.Rows.Count > 0 Then
                Dim dr As DataRow = dt.Rows(0)
                Dim AUDIT As New CEOD_Audit(dr)
                Dim FormViewAudit As New FormViewEODAudit
                FormViewAudit.m_AppData = m_AppData
                FormViewAudit.m_EOD_Audit = AUDIT
                m_bHoldAutoRefresh = True
                FormViewAudit.ShowDialog(Me)
                m_bHoldAutoRefresh = False
                FormViewAudit.Dispose()
            Else
                MsgBox("Failed to load EOD Audit report.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
            End If
            dsResult.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Fetches each ticket ID's view data, all queued in one load dialog, and adds the results to
    ''' the app clipboard and its list view. An empty ID list queues no commands.
    ''' </summary>
    Private Sub CLIPBOARD_ADD_TICKETS(ByRef ARR_TicketID As ArrayList)
        Dim dsRecord As DataSet
        Dim nTicketID As Integer
        Dim szSQL As String

        Dim PARAM As New FormGetDataThreadParam
        PARAM.m_AppData = m_AppData
        PARAM.m_bAsBulk = False

        ' One command is queued per ID, so N IDs produce N result DataSets.
        For Each nTicketID In ARR_TicketID
            szSQL = m_AppData.GET_VIEW_TICKET_SQL(nTicketID, False, "")
            PARAM.m_SQLDS_COMMANDS.Add(szSQL)
        Next

        Dim FormGet As New FormGetData
        FormGet.m_PARAM = PARAM
        FormGet.m_szOperationText = "Getting Ticket(s)"
        FormGet.ShowDialog(Me)

        Dim bSuccess As Boolean = FormGet.m_bSuccess

        FormGet.Dispose()
        If Not bSuccess Then
            MsgBox("Failed to load Ticket(s)", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
            PARAM.Dispose()
            Return
        End If

        dsRecord = PARAM.m_SQLDS_COMMANDS_RESULTS(0)
        Dim oClipboardTicket As CClipboardTicket

        For Each dsRecord In PARAM.m_SQLDS_COMMANDS_RESULTS
            Try
                ' The ID is read from the first row of the second result table, not from the input
                ' list, so each clipboard entry gets the ID its own data reports.
                nTicketID = CInt(dsRecord.Tables(1).Rows(0).Item("tid"))
                oClipboardTicket = New CClipboardTicket(nTicketID, dsRecord)
                ' Clipboard entries added for any user type other than Locator are flagged to stay
                ' on the clipboard.
                If m_AppData.m_UserType <> AppData.UserType.Locator Then
                    oClipboardTicket.m_bKeepOnClipboard = True
                End If
                ' Any exception for one ticket, such as a missing table or row, is swallowed and
                ' only that ticket is skipped; the rest are still added.
                m_AppData.m_CLIPBOARD.AddTicket(oClipboardTicket)
                Me.RefreshUI_AL_Ticket(nTicketID)
                HELPER_Clipboard_ListView_ADD(oClipboardTicket)
            Catch ex As Exception
            End Try
        Next
        ' Results are cleared here so the added DataSets stay referenced only by the clipboard
        ' tickets.
        PARAM.m_SQLDS_COMMANDS_RESULTS.Clear()

        Me.RefreshUI_Counters()
    End Sub

    ''' <summary>
    ''' Exports a polygon layer for the given tickets. Hashtable keys must be boxed Integer ticket
    ''' IDs, because lookups below use an Integer; values are ticket DataRows whose attributes fill
    ''' each record. Fetch and write failures are thrown to the caller, and a .prj file is written
    ''' next to the layer.
    ''' </summary>
    Public Sub EXPORT_TICKET_SHAPEFILE(ByRef HASH_TICKETS_DATAROW As Hashtable, ByVal szFolder As String, ByVal szBaseName As String)
        Dim bSuccess As Boolean
        Dim szFilename As String
        Dim mapLayerWriter As MapLayerWriter
        Dim sbTickets As New StringBuilder
        Dim drTicket As DataRow
        Dim nTicketID As Integer

        '***************************************************************************************************
        'Validate output base name
        '***************************************************************************************************
        If szFolder.EndsWith("\") Then
            ' Joins folder and base name with exactly one backslash: both "C:\out" and "C:\out\"
            ' with "tickets" give "C:\out\tickets".
            szFilename = szFolder & szBaseName
        Else
            szFilename = szFolder & "\" & szBaseName
        End If

        ' Builds the IN list from each row's tid, so tids 10 and 42 give "IN (10,42)". Hashtable
        ' order is not fixed, but IN does not depend on order.
        For Each drTicket In HASH_TICKETS_DATAROW.Values
            nTicketID = CInt(drTicket.Item("tid"))
            If sbTickets.Length > 0 Then
                sbTickets.Append(",")
            End If
            sbTickets.Append(nTicketID.ToString)
        Next

        '***************************************************************************************************
        'Load Layer data
        '***************************************************************************************************
        Dim szSQL As String = String.Format("SELECT [tid], [shapestring] FROM [Ticket_Polygons] WHERE [cid]={0} AND [tid] IN ({1})", m_AppData.CID, sbTickets.ToString)
        Dim PARAM As New FormGetDataThreadParam
        PARAM.m_AppData = m_AppData
        PARAM.m_SQLDS_COMMANDS.Add(szSQL)
        PARAM.m_bAsBulk = False
        Dim FormGet As New FormGetData
        FormGet.m_PARAM = PARAM
        FormGet.m_szOperationText = "Getting Shape Data"
        FormGet.ShowDialog(Me)
        bSuccess = FormGet.m_bSuccess
        FormGet.Dispose()
        FormGet = Nothing
        If Not bSuccess Then
            ' A failed fetch throws before any writer or file is created.
            Throw New Exception("Failed to retrieve shapes from server.")
        End If

        Dim DS_TickePolygons As DataSet
        Dim DT_TicketPolygons As DataTable

        '***************************************************************************************************
        'Iterate through data and export to disk
        '***************************************************************************************************
        mapLayerWriter = Nothing
        Try
            DS_TickePolygons = PARAM.m_SQLDS_COMMANDS_RESULTS(0)
            DT_TicketPolygons = DS_TickePolygons.Tables(0)

            '**************************************************
            'Define Layer
            Dim layerDef As New MapLayerStructure
            layerDef.ShapeType = WebTMS.PolyMap.shapetypes.polygon
            ' These attribute names must match the attrib keys assigned for each shape below.
            layerDef.add_attrib("TID", 12, "N"c, 0)
            layerDef.add_attrib("ticket", 20, "C"c, 0)
            layerDef.add_attrib("revision", 3, "C"c, 0)
            layerDef.add_attrib("type", 16, "C"c, 0)
            layerDef.add_attrib("priority", 12, "C"c, 0)
            layerDef.add_attrib("category", 8, "C"c, 0)
            layerDef.add_attrib("state", 2, "C"c, 0)
            layerDef.add_attrib("county", 40, "C"c, 0)

            '**************************************************
            'Create Writer
            mapLayerWriter = New MapLayerWriter(szFilename, layerDef)

            '**************************************************
            'Write Member shapes
            Dim drShape As DataRow
            Dim nTID As Integer
            Dim drTicketShape As DataRow
            Dim MapPoly As MapPoly
            For Each drShape In DT_TicketPolygons.Rows
                nTID = CInt(drShape.Item("tid"))
                ' Polygon rows for tids not in the hashtable are skipped. A ticket with several
                ' polygon rows gets one record per row, each with the same attributes.
                If HASH_TICKETS_DATAROW.ContainsKey(nTID) Then
                    MapPoly = New MapPoly(CStr(drShape.Item("shapestring")))
                    drTicketShape = CType(HASH_TICKETS_DATAROW(nTID), DataRow)

                    mapLayerWriter.attrib("TID") = CInt(drTicketShape.Item("tid")).ToString
                    mapLayerWriter.attrib("ticket") = CStr(drTicketShape.Item("ticket"))
                    mapLayerWriter.attrib("revision") = CStr(drTicketShape.Item("revision"))
                    mapLayerWriter.attrib("type") = CStr(drTicketShape.Item("type"))
                    mapLayerWriter.attrib("priority") = CStr(drTicketShape.Item("priority"))
                    mapLayerWriter.attrib("category") = CStr(drTicketShape.Item("category"))
                    mapLayerWriter.attrib("state") = CStr(drTicketShape.Item("state"))
                    mapLayerWriter.attrib("county") = CStr(drTicketShape.Item("county"))

                    ' Each polygon is passed through ForceClockness(True) before it is added as
                    ' the record's shape.
                    mapLayerWriter.shape = MapPoly.ForceClockness(True)
                    mapLayerWriter.add()
                End If
            Next

            '**************************************************
            'Close layer
            mapLayerWriter.close()
            mapLayerWriter = Nothing

            ' The projection file takes the layer's base name plus ".prj".
            HelperFunc.WriteProjectionFile(szFilename & ".prj")

            MsgBox("Polygon Export completed successfully.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Export")

        Catch ex As Exception
            ' Any error while writing is rethrown with the same message as a failed fetch, with
            ' the original kept as the inner exception.
            Throw New Exception("Failed to retrieve shapes from server.", ex)
        Finally
            PARAM.Dispose()
            PARAM = Nothing
            ' The writer is set to Nothing after a normal close, so this close runs only when an
            ' exception cut the write short; errors from it are ignored.
            If Not (mapLayerWriter Is Nothing) Then
                Try
                    mapLayerWriter.close()
                Catch ex As Exception
                End Try
                mapLayerWriter = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Auto-refresh of the IR, AL and message data in bulk mode. Returns True only when the fetch
    ''' succeeds and LOAD_REFRESH_DATA accepts the result. When loading fails after a good fetch,
    ''' m_timeLastRefresh is still updated; when the fetch itself fails it is not. The status bar
    ''' shows the time of any error.
    ''' </summary>
    Private Function REFRESH_IR_AL_MSG() As Boolean
        Dim bReturn As Boolean = False
        Dim PARAM As New FormGetDataThreadParam
        PARAM.m_AppData = m_AppData
        PARAM.m_bAsBulk = True
        ' The format appends two line breaks after the refresh SQL; the third argument is not
        ' referenced by the format string.
        Dim szSQL_Commands As String = String.Format("{0}{1}{1}", m_AppData.GET_REFRESH_SQL, vbCrLf, vbCrLf)
        PARAM.m_SQLDS_COMMANDS.Add(szSQL_Commands)

        Dim FormGet As New FormGetData
        FormGet.m_PARAM = PARAM
        FormGet.m_szOperationText = "Refreshing Data"
        FormGet.ShowDialog(Me)
        If FormGet.m_bSuccess Then
            Dim DS_Pull As DataSet = PARAM.m_SQLDS_COMMANDS_RESULTS(0)
            If m_AppData.LOAD_REFRESH_DATA(DS_Pull) Then
                m_timeLastRefresh = Now
                Me.RefreshUI_IR_AL_MSG(True)
                UPDATE_OverviewGraph()
                UPDATE_OverviewLocators()
                Me.Panel_Status.Text = "Ready"
                bReturn = True
            Else
                m_timeLastRefresh = Now
                Me.Panel_Status.Text = String.Format("Refresh Error ({0})", Now.ToShortTimeString)
            End If
        Else
            Me.Panel_Status.Text = String.Format("Refresh Error ({0})", Now.ToShortTimeString)
        End If
        FormGet.Dispose()

        Me.UpdateUI()
        Return bReturn
    End Function

    ''' <summary>
    ''' Lists reports for the current user over a 90-day window. dtFrom is now plus one hour, and
    ''' dtTo is dtFrom minus 90 days and 1 hour, which is exactly 90 days before now. The earlier
    ''' date, dtTo, is passed first.
    ''' </summary>
    Private Sub REFRESH_Reports()
        Dim dtFrom As DateTime = DateTime.Now.AddHours(+1)
        Dim dtTo As DateTime = dtFrom.Subtract(New TimeSpan(90, 1, 0, 0))

        ' Single quotes in the username are doubled to fit the N'' literal. The dates go in the
        ' culture-independent sortable ("s") format.
        Dim szSQL As String = String.Format("EXEC WTM_GET_ReportList N'{0}','{1}','{2}'", m_AppData.ServerUsername.Replace("'", "''"), dtTo.ToString("s", System.Globalization.CultureInfo.InvariantCulture), dtFrom.ToString("s", System.Globalization.CultureInfo.InvariantCulture))

        Dim XPARAM As New FormGetDataThreadParam
        XPARAM.m_AppData = m_AppData
        XPARAM.m_bAsBulk = False
        XPARAM.m_SQLDS_COMMANDS.Add(szSQL)
        Dim FormGet As New FormGetData
        FormGet.m_PARAM = XPARAM
        FormGet.m_szOperationText = "Getting Reports"
        m_bHoldAutoRefresh = True
        FormGet.ShowDialog(Me)
        m_bHoldAutoRefresh = False
        ' On failure no message is shown; the report list keeps its old content, and UpdateUI
        ' still runs.
        If FormGet.m_bSuccess Then
            Dim DS_Pull As DataSet = XPARAM.m_SQLDS_COMMANDS_RESULTS(0)
            Me.RefreshUI_Reports(DS_Pull)
        End If
        XPARAM.Dispose()

        FormGet.Dispose()

        Me.UpdateUI()
    End Sub
End Class
