' Toolbar and map-tool click handlers for the main form. Each handler works out the active view
' from m_TASK or the selected tab, collects the selected entries from that view's ListView or from
' the map's selected entries, and passes them to form-level routines: assigning, posting, viewing,
' printing, clipboard edits, shapefile export, refresh and deletion. In the IR, AL and search
' lists, each ListViewItem Tag holds a DataRow with a "tid" column; in the clipboard list it holds
' a CClipboardTicket. Handlers that reach the server first check m_AppData.ONLINE and stop with a
' warning when offline. The map handlers change the zoom stage or tool mode and then usually call
' UpdateUI.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

#Region "--------------- ASSIGN LOCATOR INTERFACE ---------------"

    ''' <summary>
    ''' Builds List_TICKETS from the selection of the active view, together with a context value,
    ''' and hands both to ASSIGN_TO_LOCATOR. Views other than IR, AL, search and map return without
    ''' assigning.
    ''' </summary>
    Private Sub Toolbar_Tool_AssignLocator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Tool_AssignLocator.Click
        If m_AppData.ONLINE = False Then
            m_AppData.WarnOffline()
            Return
        End If

        Dim List_TICKETS As ArrayList = New ArrayList
        Dim bAssigned As Boolean
        Dim lvItemPosted As ListViewItem
        Dim Context As FormAssignLocator.FormAssignLocatorContext = FormAssignLocator.FormAssignLocatorContext.CONTEXT_UNDEFINED

        If Me.m_TASK Is Me.Task_TM_IR Then
            Context = FormAssignLocator.FormAssignLocatorContext.Context_IR
            For Each lvItemPosted In ListView_IR.SelectedItems
                List_TICKETS.Add(lvItemPosted.Tag)
            Next
        ElseIf Me.m_TASK Is Me.Task_TM_AL Then
            Context = FormAssignLocator.FormAssignLocatorContext.Context_AL
            For Each lvItemPosted In ListView_AL.SelectedItems
                List_TICKETS.Add(lvItemPosted.Tag)
            Next
        ElseIf Me.m_TASK Is Me.Task_TM_TicketSearch Then
            Context = FormAssignLocator.FormAssignLocatorContext.Context_Search
            For Each lvItemPosted In ListView_TicketSearch.SelectedItems
                List_TICKETS.Add(lvItemPosted.Tag)
            Next
        ElseIf Me.m_TASK Is Me.Task_TM_Map Then
            'Only applies to IR/AL/Search
            Context = FormAssignLocator.FormAssignLocatorContext.Context_MAP
            ' These checks run in order and each one can overwrite Context. If the combo text is
            ' none of the three values, Context stays Context_MAP.
            If Me.ComboBoxMAP_Source.Text = "IR" Then Context = FormAssignLocator.FormAssignLocatorContext.Context_IR
            If Me.ComboBoxMAP_Source.Text = "AL" Then Context = FormAssignLocator.FormAssignLocatorContext.Context_AL
            If Me.ComboBoxMAP_Source.Text = "Search" Then Context = FormAssignLocator.FormAssignLocatorContext.Context_Search
            Dim MAP_SELECTION As CMapViewDisplayData = Nothing
            Dim dictEntry As DictionaryEntry
            ' Each entry's Value is treated as a CMapViewDisplayData. Only entries whose Selected
            ' flag is set contribute, and what is added is their m_DataRow, not the display
            ' object.
            For Each dictEntry In m_MAP_SOURCE_DATA
                MAP_SELECTION = dictEntry.Value
                If MAP_SELECTION.Selected Then
                    List_TICKETS.Add(MAP_SELECTION.m_DataRow)
                End If
            Next
        Else
            Return 'Unsupported view for asssignment
        End If

        ' ASSIGN_TO_LOCATOR is called even when nothing is selected and List_TICKETS is empty. The
        ' map display is redrawn only when it reports success while the map view is active.
        bAssigned = ASSIGN_TO_LOCATOR(List_TICKETS, Context)
        If bAssigned And Me.m_TASK Is Me.Task_TM_Map Then
            Me.HANDLER_REFRESH_MAP_DISPLAY(Nothing, Nothing)
        End If
        List_TICKETS.Clear()
        List_TICKETS = Nothing
    End Sub

#End Region

#Region "--------------- POST RESPONSE ---------------"

    ''' <summary>
    ''' Only the IR, AL and clipboard views post a response. Each call passes an empty string, and
    ''' any other view ignores the click.
    ''' </summary>
    Private Sub Toolbar_Tool_PostResponse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Tool_PostResponse.Click
        If Me.m_TASK Is Task_TM_IR Then
            Me.OnPostResponse_IR_AL(ListView_IR, "")
        ElseIf Me.m_TASK Is Task_TM_AL Then
            Me.OnPostResponse_IR_AL(ListView_AL, "")
        ElseIf Me.m_TASK Is Task_TM_Clipboard Then
            Me.OnPostResponse_Clipboard("")
        End If
    End Sub

#End Region

#Region "-------------- VIEW --------------"

    ''' <summary>
    ''' Opens the single selected entry of the active view. With zero or several items selected,
    ''' each branch returns at once. Ticket views pass a context code ("IR", "AL", "CLIP", "TS") to
    ''' the shared VIEW_TICKET_IR.
    ''' </summary>
    Private Sub Toolbar_Tool_View_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Tool_View.Click
        If Me.m_TASK Is Task_TM_IR Then
            If Me.ListView_IR.SelectedItems.Count <> 1 Then Return
            Dim lvItem As ListViewItem = Me.ListView_IR.SelectedItems(0)
            Dim drTicket As DataRow = CType(lvItem.Tag, DataRow)
            ' m_bHoldAutoRefresh is set only for the duration of the ticket viewer call and
            ' cleared right after it returns. The message and EOD audit branches do not touch it.
            Me.m_bHoldAutoRefresh = True
            Me.VIEW_TICKET_IR(drTicket, "IR")
            Me.m_bHoldAutoRefresh = False
        ElseIf Me.m_TASK Is Task_TM_AL Then
            If Me.ListView_AL.SelectedItems.Count <> 1 Then Return
            Dim lvItem As ListViewItem = Me.ListView_AL.SelectedItems(0)
            Dim drTicket As DataRow = CType(lvItem.Tag, DataRow)
            Me.m_bHoldAutoRefresh = True
            Me.VIEW_TICKET_IR(drTicket, "AL")
            Me.m_bHoldAutoRefresh = False
        ElseIf Me.m_TASK Is Task_TM_Clipboard Then
            If Me.ListView_Clipboard.SelectedItems.Count <> 1 Then Return
            Dim lvItem As ListViewItem = Me.ListView_Clipboard.SelectedItems(0)
            ' A clipboard entry is not a DataRow itself, so its row is fetched through
            ' GetTicketDataRow before it goes to the shared viewer.
            Dim rtTicket As CClipboardTicket = CType(lvItem.Tag, CClipboardTicket)
            Me.m_bHoldAutoRefresh = True
            Me.VIEW_TICKET_IR(rtTicket.GetTicketDataRow, "CLIP")
            Me.m_bHoldAutoRefresh = False
        ElseIf Me.m_TASK Is Task_TM_Messages Then
            If Me.ListView_MSG.SelectedItems.Count <> 1 Then Return
            Dim lvItem As ListViewItem = Me.ListView_MSG.SelectedItems(0)
            Dim Msg As CMessagesView = CType(lvItem.Tag, CMessagesView)
            Me.VIEW_MESSAGE(Msg)
        ElseIf Me.m_TASK Is Task_TM_TicketSearch Then
            If Me.ListView_TicketSearch.SelectedItems.Count <> 1 Then Return
            Dim lvItem As ListViewItem = Me.ListView_TicketSearch.SelectedItems(0)
            Dim drTicket As DataRow = CType(lvItem.Tag, DataRow)
            Me.m_bHoldAutoRefresh = True
            Me.VIEW_TICKET_IR(drTicket, "TS")
            Me.m_bHoldAutoRefresh = False
        ElseIf Me.m_TASK Is Task_STATUS_EOD_Audit Then
            If Me.ListView_EOD_Audits.SelectedItems.Count <> 1 Then Return
            Dim lvItem As ListViewItem = Me.ListView_EOD_Audits.SelectedItems(0)
            Dim EOD_Audit As CEOD_Audit_View = CType(lvItem.Tag, CEOD_Audit_View)
            Me.VIEW_EOD_AUDIT(EOD_Audit)
        End If
    End Sub

#End Region

#Region "--------------- PRINT --------------"

    ''' <summary>
    ''' Prints the selected tickets of the IR, AL or search view. For IR and AL, each printed
    ''' ticket's list row is refreshed afterwards by its tid; search results are printed without a
    ''' refresh.
    ''' </summary>
    Private Sub Toolbar_Tool_Print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Tool_Print.Click
        Dim dataAL As DataRow
        Dim lvItem As ListViewItem
        Dim nTID As Integer
        Dim Context As String
        Dim TicketList As ArrayList = Nothing
        Dim TicketTID As ArrayList = Nothing

        If Me.m_TASK Is Task_TM_IR Then
            Context = "IR"
            If Me.ListView_IR.SelectedItems.Count = 0 Then Return
            TicketList = New ArrayList(Me.ListView_IR.SelectedItems.Count)
            ' The tid values are copied into TicketTID before PRINT_TICKETS runs. The refresh loop
            ' then works from these integers, not from the rows or list items.
            TicketTID = New ArrayList(Me.ListView_IR.SelectedItems.Count)
            For Each lvItem In Me.ListView_IR.SelectedItems
                dataAL = CType(lvItem.Tag, DataRow)
                nTID = CInt(dataAL("tid"))
                TicketList.Add(dataAL)
                TicketTID.Add(nTID)
            Next
            PRINT_TICKETS(Context, TicketList)
            For Each nTID In TicketTID
                Me.RefreshUI_IR_Ticket(nTID)
            Next
        ElseIf Me.m_TASK Is Task_TM_AL Then
            Context = "AL"
            If Me.ListView_AL.SelectedItems.Count = 0 Then Return
            TicketList = New ArrayList(Me.ListView_AL.SelectedItems.Count)
            TicketTID = New ArrayList(Me.ListView_AL.SelectedItems.Count)
            For Each lvItem In Me.ListView_AL.SelectedItems
                dataAL = CType(lvItem.Tag, DataRow)
                nTID = CInt(dataAL("tid"))
                TicketList.Add(dataAL)
                TicketTID.Add(nTID)
            Next
            PRINT_TICKETS(Context, TicketList)
            For Each nTID In TicketTID
                Me.RefreshUI_IR_Ticket(nTID)
            Next

        ElseIf Me.m_TASK Is Task_TM_TicketSearch Then
            Context = "TS"
            If Me.ListView_TicketSearch.SelectedItems.Count = 0 Then Return
            TicketList = New ArrayList(Me.ListView_TicketSearch.SelectedItems.Count)
            ' Search rows are added from Tag as they are, without reading tid, because no refresh
            ' follows for this view.
            For Each lvItem In Me.ListView_TicketSearch.SelectedItems
                TicketList.Add(lvItem.Tag)
            Next
            PRINT_TICKETS(Context, TicketList)
        End If
    End Sub

#End Region

#Region "--------------- CLIPBOARD ---------------"

    ''' <summary>
    ''' Acts as a toggle that depends on the view. In IR or AL it adds the selected tickets to the
    ''' clipboard. In the clipboard view it removes the selected entries after the user confirms.
    ''' </summary>
    Private Sub Toolbar_Tool_Clipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Tool_Clipboard.Click

        If (Me.m_TASK Is Task_TM_IR) Or (Me.m_TASK Is Task_TM_AL) Then
            If m_AppData.ONLINE = False Then
                m_AppData.WarnOffline()
                Return
            End If

            Dim SrcList As ListView
            Dim List_TID As ArrayList = New ArrayList(32)
            Dim dataAL As DataRow
            Dim lvItem As ListViewItem
            Dim nTID As Integer

            If (Me.m_TASK Is Task_TM_AL) Then
                SrcList = Me.ListView_AL
            Else
                SrcList = Me.ListView_IR
            End If

            For Each lvItem In SrcList.SelectedItems
                dataAL = CType(lvItem.Tag, DataRow)
                nTID = CInt(dataAL("tid"))
                ' Tickets already on the clipboard are skipped, so selecting them again adds no
                ' duplicate entry.
                If m_AppData.m_CLIPBOARD.HaveTicket(nTID) = False Then
                    List_TID.Add(nTID)
                End If
            Next

            ' The add call is skipped when every selected ticket was already present. The save and
            ' UI refresh below still run in every case.
            If List_TID.Count > 0 Then
                Me.CLIPBOARD_ADD_TICKETS(List_TID)
            End If
            List_TID.Clear()
            m_AppData.CLIPBOARD_SAVE()
            Me.UpdateUI()
            Me.RefreshUI_Counters()

        ElseIf Me.m_TASK Is Task_TM_Clipboard Then

            Dim List_LI As ArrayList = New ArrayList(32)
            Dim lvItem As ListViewItem
            Dim ClipboardTicket As CClipboardTicket
            Dim szTemp As String

            ' The selected items are copied into List_LI first, because the loop below removes
            ' items from the ListView. Enumerating SelectedItems directly while removing from it
            ' would change the collection mid-loop.
            For Each lvItem In Me.ListView_Clipboard.SelectedItems
                List_LI.Add(lvItem)
            Next

            If List_LI.Count = 0 Then Return

            If List_LI.Count = 1 Then
                szTemp = "Remove Selected Ticket from Clipboard?"
            Else
                szTemp = String.Format("Remove {0} Selected Tickets from Clipboard?", List_LI.Count)
            End If
            ' If the user cancels, nothing is removed and nothing is saved.
            If MsgBox(szTemp, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Remove Ticket(s)") = MsgBoxResult.Cancel Then Return
            ClipboardTicket = Nothing
            For Each lvItem In List_LI
                ClipboardTicket = CType(lvItem.Tag, CClipboardTicket)
                ' Each entry is removed from the clipboard data by its m_nTID and then from the
                ' list, so the two stay in step before CLIPBOARD_SAVE persists the result.
                m_AppData.m_CLIPBOARD.RemoveTicket(ClipboardTicket.m_nTID, True)
                lvItem.Remove()
            Next
            List_LI.Clear()
            m_AppData.CLIPBOARD_SAVE()
            Me.UpdateUI()
            Me.RefreshUI_Counters()
        End If

    End Sub

#End Region

#Region "TICKET SEARCH TOOLBAR CLICK EVENTS ----------------------------"

    ''' <summary>
    ''' Writes the selected tickets of the IR, AL or search list to a shapefile chosen by the user.
    ''' Any exception raised after the view check, from the dialog or the export, is shown in a
    ''' message box.
    ''' </summary>
    Private Sub Toolbar_Tool_ExportPoly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Tool_ExportPoly.Click
        Dim SaveFile As SaveFileDialog = New SaveFileDialog
        Dim Src As ListView = Nothing

        If Me.m_TASK Is Me.Task_TM_IR Then
            Src = Me.ListView_IR
        ElseIf Me.m_TASK Is Me.Task_TM_AL Then
            Src = Me.ListView_AL
        ElseIf Me.m_TASK Is Me.Task_TM_TicketSearch Then
            Src = Me.ListView_TicketSearch
        Else
            Return
        End If

        Try
            SaveFile.Filter = "Shape Files (*.shp)|*.shp"
            SaveFile.DefaultExt = ".shp"
            SaveFile.Title = "Export Polygons to Shapefile"
            SaveFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            SaveFile.FileName = "WebTMSPolygonExport.shp"
            SaveFile.OverwritePrompt = True
            SaveFile.AddExtension = True

            '--- prompt the user
            If SaveFile.ShowDialog(Me) = DialogResult.OK Then
                '--- user has chosen a file to save
                Dim szSaveName As String = SaveFile.FileName
                ' This splits at the last path separator, and the folder keeps its trailing one.
                ' For example, "C:\Data\tickets.shp" gives "C:\Data\" and "tickets.shp".
                Dim szSaveDir As String = szSaveName.Substring(0, szSaveName.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                Dim szSaveFile As String = szSaveName.Substring(szSaveName.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                ' The ".shp" extension is stripped, ignoring case, because EXPORT_TICKET_SHAPEFILE
                ' receives a folder and a base name. For example, "tickets.SHP" becomes "tickets".
                If szSaveFile.ToLower.EndsWith(".shp") Then
                    szSaveFile = szSaveFile.Substring(0, szSaveFile.Length - 4)
                End If
                '--- build list of tickets for export

                Dim hashTickets As Hashtable = New Hashtable(Src.SelectedItems.Count)
                ' hashTickets is keyed by tid. Hashtable.Add throws on a repeated key, and that
                ' exception would reach the Catch below and be reported as an export error. An
                ' empty selection passes an empty table.
                For Each lvItem As ListViewItem In Src.SelectedItems
                    Dim dataTicket As DataRow = CType(lvItem.Tag, DataRow)
                    hashTickets.Add(CType(dataTicket("tid"), Integer), dataTicket)
                Next
                EXPORT_TICKET_SHAPEFILE(hashTickets, szSaveDir, szSaveFile)

            End If
        Catch ex As Exception
            MsgBox("Failed to export polygons:" & vbCrLf & vbCrLf & _
                ex.Message, MsgBoxStyle.Exclamation, "Export Error")
        Finally
            ' The Finally block disposes the dialog whether the user confirmed, cancelled or the
            ' export failed.
            SaveFile.Dispose()
            SaveFile = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Shows the map layers dialog, seeded with the current local-layer flag and user layers. On OK
    ''' it re-renders the local layer image and repaints the map.
    ''' </summary>
    Private Sub Map_Tool_Layers_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map_Tool_Layers.Click

        Dim dlgLayers As FormMapLayers = New FormMapLayers
        dlgLayers.Location = Me.Panel_MAP_BOTTOM.PointToScreen(Me.Panel_MAP_TOP.Location)
        Try
            dlgLayers.m_bShowLocalLayers = Me.m_bShowLocalLayers
            dlgLayers.m_MAP_USER_LAYERS = Me.m_MAP_USER_LAYERS
            If dlgLayers.ShowDialog(Me) = DialogResult.OK Then
                ' Only m_bShowLocalLayers is read back from the dialog. The layer image is then
                ' rebuilt at the map's current size and coordinates, and Invalidate triggers the
                ' repaint.
                Me.m_bShowLocalLayers = dlgLayers.m_bShowLocalLayers
                Me.HELPER_MAP_RenderLocalLayersImage(Me.m_Map.Size, Me.m_MapCoords)
                Me.m_Map.Invalidate()
            End If
        Catch ex As Exception
        Finally
            dlgLayers.Dispose()
            dlgLayers = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Refreshes the data behind the selected tab. The IR, AL, messages, welcome and clipboard tabs
    ''' share one refresh routine and get no UpdateUI call here. Each status and report tab gets its
    ''' own refresh followed by UpdateUI. Any other tab is left unchanged.
    ''' </summary>
    Private Sub Toolbar_Tool_Refresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Tool_Refresh.Click

        If Me.m_AppData.ONLINE = False Then
            m_AppData.WarnOffline()
            Return
        End If

        Dim SelectedTab As TabPage = Me.TabControl1.SelectedTab

        If SelectedTab Is Nothing Then Return

        If SelectedTab Is Tab_TM_IR Or _
            SelectedTab Is Tab_TM_AL Or _
            SelectedTab Is Tab_TM_Messages Or _
            SelectedTab Is Tab_TM_Welcome Or _
            SelectedTab Is Tab_TM_Clipboard Then
            Me.REFRESH_IR_AL_MSG()

        ElseIf SelectedTab Is Tab_STATUS_EventLog Then
            Me.REFRESH_EventLog()
            Me.UpdateUI()

        ElseIf SelectedTab Is Tab_STATUS_MailQueue Then
            Me.REFRESH_MailQueue()
            Me.UpdateUI()

        ElseIf SelectedTab Is Tab_STATUS_PosRespQueue Then
            Me.REFRESH_PositiveResponseQueue()
            Me.UpdateUI()

        ElseIf SelectedTab Is Tab_STATUS_EODAudit Then
            Me.REFRESH_EOD_Audits()
            Me.UpdateUI()

        ElseIf SelectedTab Is Me.TabPage_REPORT_List Then
            Me.REFRESH_Reports()
            Me.UpdateUI()

        End If

    End Sub


    ''' <summary>
    ''' Returns the map to the state-level view and switches back to the move tool. m_ZoomStage is
    ''' set before the zoom call runs.
    ''' </summary>
    Private Sub Map_Tool_Zoom_State_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map_Tool_Zoom_State.Click
        Me.m_ZoomStage = ZoomStage.StateView
        Me.HELPER_MAP_Zoom_State(True)
        Me.SET_MAP_MODE(Map_CheckTool_Move)
        Me.UpdateUI()
    End Sub


    ''' <summary>
    ''' At state level this only arms the county tool, so a later click on the map picks the county.
    ''' At any other stage it zooms straight to the current state and county.
    ''' </summary>
    Private Sub Map_CheckTool_Zoom_County_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Map_CheckTool_Zoom_County.Click
        If (Me.m_ZoomStage = WebTMSUI4.ZoomStage.StateView) Then
            Me.SET_MAP_MODE(Map_CheckTool_Zoom_County)
        Else
            Try
                Dim szReply As String = Me.HELPER_MAP_QuickMapZoom(True, Me.m_szMAP_State, Me.m_szMAP_County, 0, 0, "-1", Me.m_Map, Me.m_MapCoords)
                ' A reply that does not begin with "OK" is raised as an exception. The Catch shows
                ' an error and returns before the altitude reset and UpdateUI.
                If szReply.StartsWith("OK") = False Then Throw New Exception(szReply)
            Catch ex As Exception
                MsgBox("Error Loading Map", MsgBoxStyle.Exclamation, Nothing)
                Return
            End Try
            ' After a successful county zoom, the altitude is reset to -1 and the county tool is
            ' unchecked, because no picking mode is left active.
            Me.m_nAltitude = -1
            Me.Map_CheckTool_Zoom_County.Checked = False
        End If
        Me.UpdateUI()
    End Sub



    Private Sub Map_MenuItem_Zoom1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Map_MenuItem_Zoom10.Click, Map_MenuItem_Zoom9.Click, Map_MenuItem_Zoom8.Click, Map_MenuItem_Zoom7.Click, Map_MenuItem_Zoom6.Click, Map_MenuItem_Zoom5.Click, Map_MenuItem_Zoom4.Click, Map_MenuItem_Zoom3.Click, Map_MenuItem_Zoom2.Click, Map_MenuItem_Zoom1.Click
        ' All ten zoom menu items share this handler. Each zooms to its own level: Zoom1 to
        ' level 1 ... Zoom10 to level 10.
        Dim Items() As MenuItem = {Map_MenuItem_Zoom1, Map_MenuItem_Zoom2, Map_MenuItem_Zoom3, Map_MenuItem_Zoom4, Map_MenuItem_Zoom5, Map_MenuItem_Zoom6, Map_MenuItem_Zoom7, Map_MenuItem_Zoom8, Map_MenuItem_Zoom9, Map_MenuItem_Zoom10}
        ' Array.IndexOf compares references. A sender that is not one of the ten items gives -1,
        ' which sends level 0.
        Me.MAP_HELPER_ZoomToLevel(Array.IndexOf(Items, sender) + 1)
    End Sub


    Private Sub Map_CheckTool_Move_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Map_CheckTool_Move.Click
        Me.SET_MAP_MODE(Map_CheckTool_Move)
        Me.UpdateUI()
    End Sub

    Private Sub Map_CheckTool_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Map_CheckTool_Select.Click
        Me.SET_MAP_MODE(Map_CheckTool_Select)
        Me.UpdateUI()
    End Sub

    ''' <summary>
    ''' Unlike the move and select tools, this handler does not call UpdateUI after changing the
    ''' mode.
    ''' </summary>
    Private Sub Map_CheckTool_Ticket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Map_CheckTool_Ticket.Click
        Me.SET_MAP_MODE(Map_CheckTool_Ticket)
    End Sub
    ''' <summary>
    ''' Deletion applies only to the mail queue tab. The queue is reloaded only when
    ''' DELETE_MailQueue returns True.
    ''' </summary>
    Private Sub Toolbar_Tool_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Toolbar_Tool_Delete.Click

        If Me.m_AppData.ONLINE = False Then
            m_AppData.WarnOffline()
            Return
        End If

        Dim SelectedTab As TabPage = Me.TabControl1.SelectedTab

        If SelectedTab Is Nothing Then Return

        If (SelectedTab Is Tab_STATUS_MailQueue) Then
            If Me.DELETE_MailQueue Then Me.REFRESH_MailQueue()
        End If
    End Sub

    ''' <summary>
    ''' Opens the copy dialog on the ticket search ListView and disposes the dialog once its modal
    ''' session ends.
    ''' </summary>
    Private Sub Toolbar_Tool_TicketSearchCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Tool_TicketSearchCopy.Click
        Dim dlg As FormCopyClipboard = New FormCopyClipboard
        dlg.m_ListViewTickets = Me.ListView_TicketSearch
        dlg.ShowDialog(Me)
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Builds one list row a column at a time. Called with LVI Nothing, it adds a new item whose
    ''' text becomes the first column and clears its Tag. The caller must pass the returned item
    ''' back for the later columns, which are appended as subitems. With bRUIFI True, the item's
    ''' main text is replaced instead. For example, one call with Nothing and "123" followed by two
    ''' appending calls gives a row with three columns.
    ''' </summary>
    Private Function HELPER_ListView_IRAL_InsertColumn(ByRef LV As ListView, _
                                                ByRef LVI As ListViewItem, _
                                                ByRef szText As String, _
                                                Optional ByVal bRUIFI As Boolean = False) As ListViewItem

        'CREATE LI
        If LVI Is Nothing Then
            'INSERT NEW ITEM (USE FOR NEW TICKETS)
            HELPER_ListView_IRAL_InsertColumn = LV.Items.Add(szText)
            HELPER_ListView_IRAL_InsertColumn.Tag = Nothing
        Else
            'APPEND NEW ITEM (USE FOR MODIFIED TICKETS)
            If bRUIFI = True Then
                LVI.Text = szText
                HELPER_ListView_IRAL_InsertColumn = LVI
            Else
                LVI.SubItems.Add(szText)
                HELPER_ListView_IRAL_InsertColumn = LVI
            End If
        End If

    End Function

    ''' <summary>
    ''' Records the TIDs of the selected rows in m_HASH_TID_SELECTION, storing each tid as both key
    ''' and value. Storing IDs rather than items means the selection does not depend on the
    ''' ListViewItem objects.
    ''' </summary>
    Private Sub HELPER_IRAL_SELECTION_SAVE(ByRef LV_IRAL As ListView)

        If Me.m_HASH_TID_SELECTION Is Nothing Then
            Me.m_HASH_TID_SELECTION = New Hashtable(LV_IRAL.SelectedItems.Count + 1)
        End If
        ' The table is created on first use and cleared on every call, so an empty selection
        ' leaves it empty rather than keeping an older selection.
        Me.m_HASH_TID_SELECTION.Clear()
        If LV_IRAL.SelectedItems.Count = 0 Then Return
        Dim lvItem As ListViewItem
        Dim dataTicket As DataRow
        Dim nTID As Integer
        For Each lvItem In LV_IRAL.SelectedItems
            dataTicket = CType(lvItem.Tag, DataRow)
            nTID = CInt(dataTicket("tid"))
            ' Hashtable.Add throws if the same tid appears on two selected rows.
            Me.m_HASH_TID_SELECTION.Add(nTID, nTID)
        Next
    End Sub

#End Region

#Region "DESIGNER"


#Region "TASK_LIST"
#End Region

#Region "MAP_TAB_PAGES"
#End Region

#Region "MAP_MENU_ITEMS"
#End Region
#End Region

End Class
