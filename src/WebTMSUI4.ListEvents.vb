' Fills the form's list views from query results and handles the list, combo box, map and timer
' events that drive them. Each RefreshUI_ method suspends drawing, clears its list, adds one item
' per row of the first table, resizes the columns and writes a count label. The IR and AL ticket
' lists share one pattern: a single selected ticket fills a details list from its "RESPONSES"
' child rows, double-click or Enter/Space opens the view tool, and column clicks toggle a sorter.
' TaskTimer_Tick runs auto-refresh, coordinated through m_timeLastRefresh, m_bInAutoRefresh and
' m_bHoldAutoRefresh, which DELETE_MailQueue sets while its modal dialog runs.
Option Explicit On
Option Strict On
Option Compare Binary

Imports System.Data
Imports System.Windows.Forms
Imports System.Collections
Imports System.ComponentModel
Imports System.Threading
Imports System.Text

Imports WebTMS.PolyMap

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

#Region " Utility Functions "

#Region " SPECIAL REFRESH METHODS "

#Region " EMAIL QUEUE "

    ''' <summary>
    ''' Returns False when nothing is selected or the user cancels. Otherwise it runs one removal
    ''' command through the FormGetData dialog and returns True even if that command failed, because
    ''' a failure is only reported in a message box.
    ''' </summary>
    Private Function DELETE_MailQueue() As Boolean

        Dim lvi As ListViewItem

        Dim nNumItemsSelected As Integer = ListView_MailQueue.SelectedItems.Count

        If (nNumItemsSelected = 0) Then
            Return False
        End If

        If MsgBox(String.format("Delete {0} selected item(s) from e-mail queue?",nNumItemsSelected), MsgBoxStyle.OKCancel Or MsgBoxStyle.Question , "Confirm Delete") = MsgBoxResult.Cancel Then
            Return False
        End If

        ' Joins the Tag of every selected item into a comma list, so tags 14, 27 and 31 give
        ' "14,27,31". CInt relies on RefreshUI_MailQueue having stored the integer m_id in each
        ' Tag.
        Dim szTmpDeleteRange As New StringBuilder(128)

        For Each lvi  In  ListView_MailQueue.SelectedItems()

            If szTmpDeleteRange.Length > 0 Then
                szTmpDeleteRange.Append(",")
            End If

            szTmpDeleteRange.Append(CInt(lvi.Tag))

        Next

        ' Single quotes in the username are doubled so it stays inside its quoted argument, e.g.
        ' O'Neil becomes 'O''Neil'. The id list travels as the third quoted string argument.
        Dim szSQL As String = String.Format("EXEC WTM_Queue_Messages_REMOVE {0},'{1}','{2}'", m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), szTmpDeleteRange.ToString)

        ' The dialog takes one command, in m_SQLDS_COMMANDS, with m_bAsBulk off.
        Dim PARAM As New FormGetDataThreadParam()
        PARAM.m_AppData = m_AppData
        PARAM.m_bAsBulk = False
        PARAM.m_SQLDS_COMMANDS.Add(szSQL)

        Dim FORM As New FormGetData()
        FORM.m_PARAM = PARAM
        FORM.m_szOperationText = "Deleting Mail Item(s)..."

        'STOP THE AUTO REFRESH TIMER...
        m_bHoldAutoRefresh = True

        ' ShowDialog blocks until the command finishes. While it is open, TaskTimer_Tick sees
        ' m_bHoldAutoRefresh and shows "REFRESH PENDING" instead of starting a refresh, so the due
        ' refresh runs on the first tick after the flag is cleared.
        FORM.ShowDialog(Me)

        'RESTART THE AUTO REFRESH TIMER...
        m_bHoldAutoRefresh = False

        ' m_szLastError is read before FORM is disposed below.
        If Not FORM.m_bSuccess Then
            MsgBox(String.Format("Error Deleting Mail Queue Item(s){0}{0}{1}", vbNewLine, FORM.m_szLastError), MsgBoxStyle.Information)
        End If

        PARAM.Dispose()
        FORM.Dispose()

        Return True

    End Function

#End Region

    ''' <summary>
    ''' True only for area "TS" when search criteria exist and mark an archive search. With Option
    ''' Compare Binary the match is case-sensitive, so "ts" gives False. AndAlso keeps a Nothing
    ''' criteria object from being dereferenced.
    ''' </summary>
    Public Function IsArchiveSearchTicket(ByVal szArea As String) As Boolean

        Return (szArea = "TS") AndAlso Not m_TicketSearchCriteria Is Nothing AndAlso m_TicketSearchCriteria.m_bArchiveSearch

    End Function

#End Region

#Region " REFRESHUI "

    ''' <summary>
    ''' One CQueuePositiveResponseView is reused for every row through CopyFrom, and no Tag is set,
    ''' so these items keep no link to their row or object.
    ''' </summary>
    Private Sub RefreshUI_PosRespQueue(ByRef DS As System.Data.DataSet)

        Dim DATA_TABLE As DataTable = DS.Tables(0)
        Dim DATA_ROW As DataRow

        Dim TMP As New CQueuePositiveResponseView()

        ' BeginUpdate suspends redrawing until EndUpdate. Columns are resized before EndUpdate so
        ' the list paints once with its final widths.
        ListView_PosRespQueue.BeginUpdate()

        ListView_PosRespQueue.Items.Clear()

        For Each DATA_ROW In  DATA_TABLE.Rows()

            TMP.CopyFrom(DATA_ROW)

            Dim LI As ListViewItem = ListView_PosRespQueue.Items.Add(TMP.m_queued.ToString("g"))
            LI.SubItems.Add(TMP.m_center)
            ' Ticket 1234 with revision 2 shows as "1234-2".
            LI.SubItems.Add(String.Format("{0}-{1}", TMP.m_ticket, TMP.m_revision))
            LI.SubItems.Add(TMP.m_member_code)
            LI.SubItems.Add(TMP.m_response_code)
            LI.SubItems.Add(TMP.m_response_by)
            LI.SubItems.Add(TMP.m_failed_attempts.ToString())
            ' A last-attempt value equal to its type's default (Nothing) gives a blank cell rather
            ' than a formatted time.
            If TMP.m_last_attempt = Nothing Then
                LI.SubItems.Add("")
            Else
                LI.SubItems.Add(TMP.m_last_attempt.ToString("g"))
            End If
            LI.SubItems.Add(TMP.m_last_error)

        Next

        CMUtility.ResizeListViewColumnsToFit(ListView_PosRespQueue)

        ListView_PosRespQueue.EndUpdate()

        ' The count comes from the list after filling, so it equals the number of rows in the
        ' first table.
        Label_PosRespQueueSize.Text = String.Format("{0} In Queue", ListView_PosRespQueue.Items.Count)

    End Sub

    ''' <summary>
    ''' A new CEOD_Audit_View is built for each row because the object is kept in the item's Tag.
    ''' Reusing one instance, as the queue views do, would leave every Tag pointing at the last row.
    ''' </summary>
    Private Sub RefreshUI_EOD_Audits(ByRef DS As System.Data.DataSet)

        Dim DATA_TABLE As DataTable = DS.Tables(0)
        Dim DATA_ROW As DataRow

        Dim TMP As CEOD_Audit_View = Nothing

        ListView_EOD_Audits.BeginUpdate()

        ListView_EOD_Audits.Items.Clear()

        For Each DATA_ROW In DATA_TABLE.Rows()

            TMP = New CEOD_Audit_View(DATA_ROW)

            ' The first column shows the center abbreviation looked up from m_center_id, not the
            ' raw id.
            Dim LI As ListViewItem = ListView_EOD_Audits.Items.Add(m_AppData.GET_CENTER_ABBREV(TMP.m_center_id))
            LI.SubItems.Add(TMP.m_eod_date.ToString("g"))
            LI.SubItems.Add(TMP.m_subject)
            LI.SubItems.Add(TMP.m_eod_audit_summary)
            LI.Tag = TMP

        Next

        CMUtility.ResizeListViewColumnsToFit(ListView_EOD_Audits)

        ListView_EOD_Audits.EndUpdate()

        Label_EOD_Audits.Text = String.Format("{0} EOD Audit(s)", ListView_EOD_Audits.Items.Count)

    End Sub

    ''' <summary>
    ''' Each row becomes a new CReports stored in the Tag. Every item gets exactly seven columns
    ''' whether or not the report is processed, so the columns stay aligned.
    ''' </summary>
    Private Sub RefreshUI_Reports(ByRef DS As System.Data.DataSet)

        Dim DATA_TABLE As DataTable = DS.Tables(0)
        Dim DATA_ROW As DataRow

        Dim LI As ListViewItem
        Dim TMP As CReports = Nothing

        ListViewReports.BeginUpdate()

        ListViewReports.Items.Clear()

        For Each DATA_ROW In DATA_TABLE.Rows()

            TMP = New CReports(DATA_ROW)

            LI = ListViewReports.Items.Add(TMP.m_account)
            LI.SubItems.Add(TMP.m_queued.ToString("ddd, MMM d, yyyy"))
            LI.SubItems.Add(TMP.m_status)

            If TMP.m_processed Then
                LI.SubItems.Add("Yes")
                LI.SubItems.Add(TMP.m_processed_date.ToString("ddd, MMM d, yyyy"))
                LI.SubItems.Add(TMP.m_report_name)
                LI.SubItems.Add(TMP.m_report_title)
            Else
                ' Unprocessed reports show "-" for processed date and title but still show the
                ' report name.
                LI.SubItems.Add("No")
                LI.SubItems.Add("-")
                LI.SubItems.Add(TMP.m_report_name)
                LI.SubItems.Add("-")
            End If

            LI.Tag = TMP

        Next

        CMUtility.ResizeListViewColumnsToFit(ListViewReports)

        ListViewReports.EndUpdate()

        Label_REPORTS_COUNT.Text = String.Format("{0} Report(s)", ListViewReports.Items.Count)

    End Sub


    ''' <summary>
    ''' CQueueMessagesView is reused through CopyFrom, so only its integer m_id goes into the Tag;
    ''' DELETE_MailQueue reads those ids back.
    ''' </summary>
    Private Sub RefreshUI_MailQueue(ByRef DS As System.Data.DataSet)

        Dim DATA_TABLE As DataTable = DS.Tables(0)
        Dim DATA_ROW As DataRow

        Dim TMP As New CQueueMessagesView()

        ListView_MailQueue.BeginUpdate()

        ListView_MailQueue.Items.Clear()

        For Each DATA_ROW In DATA_TABLE.Rows()

            TMP.CopyFrom(DATA_ROW)

            Dim LI As ListViewItem = ListView_MailQueue.Items.Add(TMP.m_queued_date.ToString("g"))
            LI.SubItems.Add(TMP.m_center)
            LI.SubItems.Add(String.Format("{0}-{1}", TMP.m_ticket, TMP.m_revision))
            LI.SubItems.Add(TMP.m_account)
            LI.SubItems.Add(TMP.m_subject)
            LI.SubItems.Add(TMP.m_failed_attempts.ToString())
            If TMP.m_last_attempt = Nothing Then
                LI.SubItems.Add("")
            Else
                LI.SubItems.Add(TMP.m_last_attempt.ToString("g"))
            End If
            LI.SubItems.Add(TMP.m_last_error)
            LI.Tag = TMP.m_id

        Next

        CMUtility.ResizeListViewColumnsToFit(ListView_MailQueue)

        ListView_MailQueue.EndUpdate()

        Label_MailQueueSize.Text = String.Format("{0} In Queue", ListView_MailQueue.Items.Count)

    End Sub

    ''' <summary>
    ''' Reads from m_AppData.m_DS_EventLog rather than a passed data set. When that is Nothing, the
    ''' list and its count label are left as they were.
    ''' </summary>
    Private Sub RefreshUI_EventLog()

        If (m_AppData.m_DS_EventLog Is Nothing) Then
            Exit Sub
        End If

        Dim DATA_TABLE As DataTable = m_AppData.m_DS_EventLog.Tables(0)
        Dim DATA_ROW As DataRow

        Dim LI As ListViewItem

        ListViewEventLog.BeginUpdate()

        ListViewEventLog.Items.Clear()

        For Each DATA_ROW In DATA_TABLE.Rows()

            ' Expects every row to have non-null values in created, module, type and description,
            ' because CDate and CStr cannot convert DBNull.Value.
            LI = ListViewEventLog.Items.Add(CDate(DATA_ROW("created")).ToString("g"))
            LI.SubItems.Add(CStr(DATA_ROW("module")))
            LI.SubItems.Add(CStr(DATA_ROW("type")))
            LI.SubItems.Add(CStr(DATA_ROW("description")))

        Next

        CMUtility.ResizeListViewColumnsToFit(ListViewEventLog)

        ListViewEventLog.EndUpdate()

        Label_Events_Count.Text = String.Format("{0} Event(s)", ListViewEventLog.Items.Count)

    End Sub

#End Region

#Region " COMMAND CONTROLS "

    ''' <summary>
    ''' Clicking the current sort column flips its direction; clicking another column makes it the
    ''' sort column in ascending order. The compare method is reset to case-insensitive string
    ''' comparison on every click.
    ''' </summary>
    Private Sub ListView_IR_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles ListView_IR.ColumnClick

        If (e.Column = Me.m_lvcsIR.SortColumn) Then

            ' Reverse the current sort direction for this column.
            If (Me.m_lvcsIR.Order = SortOrder.Ascending) Then
                Me.m_lvcsIR.Order = SortOrder.Descending
            Else
                Me.m_lvcsIR.Order = SortOrder.Ascending
            End If

        Else

            ' Set the column number that is to be sorted; default to ascending.
            Me.m_lvcsIR.SortColumn = e.Column
            Me.m_lvcsIR.Order = SortOrder.Ascending

        End If

        Me.m_lvcsIR.CompareMethod = ListViewColumnSorter.ListViewColumnSorterCompareType.CaseInsensitiveStringCompare

        ' Perform the sort with these new sort options.
        HELPER_ListView_IRAL_SORT(ListView_IR, m_lvcsIR, True, Nothing)

    End Sub

    ''' <summary>
    ''' UpdateUI runs first for any selection change. The details list is filled only when exactly
    ''' one ticket is selected; zero or several selected tickets clear and disable it.
    ''' </summary>
    Private Sub ListView_IR_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView_IR.SelectedIndexChanged

        UpdateUI()

        If (Me.ListView_IR.SelectedItems.Count = 1) Then
            Dim DATA_ROW_RESPONSE As DataRow
            Dim DATA_ROW_RESPONSE_ARRAY() As DataRow
            Dim DATA_ROW_TICKET As DataRow

            Dim LI As ListViewItem = Nothing

            DATA_ROW_TICKET = Nothing
            DATA_ROW_RESPONSE_ARRAY = Nothing

            Dim TMP_RESPONSE As New CTicket_Responses()

            LI = Me.ListView_IR.SelectedItems(0)
            ' Each IR item's Tag must be a DataRow whose table has a "RESPONSES" relation. A
            ' ticket with no child rows leaves the details list empty but still enabled.
            DATA_ROW_TICKET = DirectCast(LI.Tag, DataRow)
            DATA_ROW_RESPONSE_ARRAY = DATA_ROW_TICKET.GetChildRows("RESPONSES")

            Me.ListView_IR_DETAILS.BeginUpdate()

            Me.ListView_IR_DETAILS.Items.Clear()

            If (DATA_ROW_RESPONSE_ARRAY.Length > 0) Then
                For Each DATA_ROW_RESPONSE In DATA_ROW_RESPONSE_ARRAY

                    TMP_RESPONSE.CopyFrom(DATA_ROW_RESPONSE)

                    Dim AREA As String =
                        m_AppData.GET_CUSTOMER_LOCAL_AREA_NAME(TMP_RESPONSE.m_area_id)

                    Dim RESPONSE_DESC As String =
                        Me.m_AppData.GET_CUSTOMER_RESPONSE_CODE_DESC(
                            TMP_RESPONSE.m_response_code)

                    ' LI is reused here; the selected ticket item is no longer needed. Every
                    ' response row repeats the parent ticket-revision in its first column.
                    LI = Me.ListView_IR_DETAILS.Items.Add(
                        String.Format(
                            "{0}-{1}",
                            DATA_ROW_TICKET("ticket"),
                            DATA_ROW_TICKET("revision"))
                    )

                    LI.SubItems.Add(AREA)
                    LI.SubItems.Add(CStr(DATA_ROW_RESPONSE("stage")))
                    LI.SubItems.Add(CStr(DATA_ROW_RESPONSE("member_code")))
                    LI.SubItems.Add(CStr(DATA_ROW_RESPONSE("locator")))

                    ' Response dates in year 2000 or earlier, such as the default year 1, show as
                    ' blank instead of a formatted time.
                    If (TMP_RESPONSE.m_response_date.Year > 2000) Then
                        ' Uses a 12-hour clock with AM/PM and no year.
                        LI.SubItems.Add(TMP_RESPONSE.m_response_date.ToString("ddd, MMM dd hh:mm tt"))
                    Else
                        LI.SubItems.Add("")
                    End If

                    LI.SubItems.Add(RESPONSE_DESC)
                Next
            End If

            CMUtility.ResizeListViewColumnsToFit(Me.ListView_IR_DETAILS)

            Me.ListView_IR_DETAILS.EndUpdate()

            Me.ListView_IR_DETAILS.Enabled = True
        Else
            Me.ListView_IR_DETAILS.Items.Clear()
            Me.ListView_IR_DETAILS.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' UpdateUI runs before the check so that Toolbar_Tool_View.Enabled reflects the current
    ''' selection. The view handler is then called directly with Nothing arguments.
    ''' </summary>
    Private Sub ListView_IR_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_IR.DoubleClick

        UpdateUI()

        If (Me.Toolbar_Tool_View.Enabled) Then
            Me.Toolbar_Tool_View_Click(Nothing, Nothing)
        End If

    End Sub

    Private Sub ListView_IR_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles ListView_IR.KeyPress

        ' Character codes 13 and 32 are Enter and Space, so either key acts like a double-click.
        If (Asc(e.KeyChar) = 13) Or (Asc(e.KeyChar) = 32) Then
            UpdateUI()

            If (Me.Toolbar_Tool_View.Enabled) Then
                Me.Toolbar_Tool_View_Click(Nothing, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Drags are started only when clipboard use is enabled. The SelectedItems collection itself is
    ''' the drag data, offered as a copy.
    ''' </summary>
    Private Sub ListView_AL_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView_AL.ItemDrag

        If (m_AppData.IsEnabled_Clipboard) Then
            'Set Drag-Drop Effect.
            DoDragDrop(ListView_AL.SelectedItems, DragDropEffects.Copy)
        End If

    End Sub

    ''' <summary>
    ''' Same as the IR selection handler but reads ListView_AL and fills ListView_AL_DETAILS. Its
    ''' Tags must likewise be DataRows with a "RESPONSES" relation.
    ''' </summary>
    Private Sub ListView_AL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView_AL.SelectedIndexChanged

        UpdateUI()

        If (Me.ListView_AL.SelectedItems.Count = 1) Then
            Dim DATA_ROW_RESPONSE As DataRow
            Dim DATA_ROW_RESPONSE_ARRAY() As DataRow
            Dim DATA_ROW_TICKET As DataRow

            Dim LI As ListViewItem = Nothing

            DATA_ROW_TICKET = Nothing
            DATA_ROW_RESPONSE_ARRAY = Nothing

            Dim TMP_RESPONSE As New CTicket_Responses()

            LI = Me.ListView_AL.SelectedItems(0)
            DATA_ROW_TICKET = DirectCast(LI.Tag, DataRow)
            DATA_ROW_RESPONSE_ARRAY = DATA_ROW_TICKET.GetChildRows("RESPONSES")

            Me.ListView_AL_DETAILS.BeginUpdate()

            Me.ListView_AL_DETAILS.Items.Clear()

            If (DATA_ROW_RESPONSE_ARRAY.Length > 0) Then
                For Each DATA_ROW_RESPONSE In DATA_ROW_RESPONSE_ARRAY

                    TMP_RESPONSE.CopyFrom(DATA_ROW_RESPONSE)

                    Dim AREA As String =
                        m_AppData.GET_CUSTOMER_LOCAL_AREA_NAME(TMP_RESPONSE.m_area_id)

                    Dim RESPONSE_DESC As String =
                        Me.m_AppData.GET_CUSTOMER_RESPONSE_CODE_DESC(
                            TMP_RESPONSE.m_response_code)

                    LI = Me.ListView_AL_DETAILS.Items.Add(
                        String.Format(
                            "{0}-{1}",
                            DATA_ROW_TICKET("ticket"),
                            DATA_ROW_TICKET("revision"))
                    )

                    LI.SubItems.Add(AREA)
                    LI.SubItems.Add(CStr(DATA_ROW_RESPONSE("stage")))
                    LI.SubItems.Add(CStr(DATA_ROW_RESPONSE("member_code")))
                    LI.SubItems.Add(CStr(DATA_ROW_RESPONSE("locator")))

                    ' The same year-2000 cut-off blanks default response dates.
                    If (TMP_RESPONSE.m_response_date.Year > 2000) Then
                        LI.SubItems.Add(TMP_RESPONSE.m_response_date.ToString("ddd, MMM dd hh:mm tt"))
                    Else
                        LI.SubItems.Add("")
                    End If

                    LI.SubItems.Add(RESPONSE_DESC)
                Next
            End If

            CMUtility.ResizeListViewColumnsToFit(Me.ListView_AL_DETAILS)

            Me.ListView_AL_DETAILS.EndUpdate()

            Me.ListView_AL_DETAILS.Enabled = True
        Else
            Me.ListView_AL_DETAILS.Items.Clear()
            Me.ListView_AL_DETAILS.Enabled = False
        End If

    End Sub


    ''' <summary>
    ''' Refreshes the toolbar state, then opens the view only if the view tool is enabled.
    ''' </summary>
    Private Sub ListView_AL_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_AL.DoubleClick

        UpdateUI()

        If (Me.Toolbar_Tool_View.Enabled) Then
            Me.Toolbar_Tool_View_Click(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Enter or Space opens the view, as in the IR list.
    ''' </summary>
    Private Sub ListView_AL_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles ListView_AL.KeyPress

        If (Asc(e.KeyChar) = 13) Or (Asc(e.KeyChar) = 32) Then
            UpdateUI()

            If (Me.Toolbar_Tool_View.Enabled) Then
                Me.Toolbar_Tool_View_Click(Nothing, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same toggle logic as the IR list, using the AL sorter state.
    ''' </summary>
    Private Sub ListView_AL_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles ListView_AL.ColumnClick

        If (e.Column = Me.m_lvcsAL.SortColumn) Then

            ' Reverse the current sort direction for this column.
            If (Me.m_lvcsAL.Order = SortOrder.Ascending) Then
                Me.m_lvcsAL.Order = SortOrder.Descending
            Else
                Me.m_lvcsAL.Order = SortOrder.Ascending
            End If

        Else

            ' Set the column number that is to be sorted; default to ascending.
            Me.m_lvcsAL.SortColumn = e.Column
            Me.m_lvcsAL.Order = SortOrder.Ascending

        End If

        Me.m_lvcsAL.CompareMethod = ListViewColumnSorter.ListViewColumnSorterCompareType.CaseInsensitiveStringCompare

        ' Perform the sort with these new sort options.
        HELPER_ListView_IRAL_SORT(ListView_AL, m_lvcsAL, True, Nothing)

    End Sub

    ''' <summary>
    ''' Changing the IR member-code filter rebuilds the IR list before the toolbar state is
    ''' refreshed.
    ''' </summary>
    Private Sub ComboBoxMemberCode_IR_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxMemberCode_IR.SelectedIndexChanged

        RefreshUI_IR(False)
        UpdateUI()

    End Sub

    ''' <summary>
    ''' Index 0 is always "&lt;No Filter&gt;", so SelectedIndex &gt; 0 means a real center, and a
    ''' center id of 0 means every member code is listed. For example, selecting center 5 lists only
    ''' codes whose m_center_id is 5.
    ''' </summary>
    Private Sub ComboBoxCenter_IR_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCenter_IR.SelectedIndexChanged

        Dim TMP_MEMBER_CODE As CCustomer_MemberCodes
        Dim nSelectedCenterID As Integer

        Dim SELECTED_CENTER As CCustomer_Centers = Nothing

        nSelectedCenterID = 0

        If (Me.ComboBoxCenter_IR.SelectedIndex > 0) Then
            SELECTED_CENTER = DirectCast(Me.ComboBoxCenter_IR.SelectedItem, CCustomer_Centers)
            nSelectedCenterID = SELECTED_CENTER.m_center_id
        End If


        Dim TMP_MEMBER_CODE_SELECTED As CCustomer_MemberCodes
        TMP_MEMBER_CODE_SELECTED = Nothing

        ' The current member code is captured before the list is cleared so that it can be
        ' restored afterwards.
        If (Me.ComboBoxMemberCode_IR.SelectedIndex > 0) Then
            TMP_MEMBER_CODE_SELECTED = DirectCast(Me.ComboBoxMemberCode_IR.SelectedItem, CCustomer_MemberCodes)
        End If

        'SWEEP THE CTC
        Me.ComboBoxMemberCode_IR.Items.Clear()
        Me.ComboBoxMemberCode_IR.Items.Add("<No Filter>")

        For Each TMP_MEMBER_CODE In  Me.m_AppData.m_DATA_CUSTOMER_MEMBER_CODES

            If nSelectedCenterID = 0 Or (nSelectedCenterID > 0 And TMP_MEMBER_CODE.m_center_id = nSelectedCenterID) Then
                Me.ComboBoxMemberCode_IR.Items.Add(TMP_MEMBER_CODE)
            End If

        Next

        ' The previous code is restored only if the same item is still in the rebuilt list;
        ' otherwise the filter falls back to "<No Filter>". Either assignment changes the
        ' selection from -1 after Clear, which raises ComboBoxMemberCode_IR_SelectedIndexChanged
        ' and so refreshes the IR list.
        If (Not TMP_MEMBER_CODE_SELECTED Is Nothing) AndAlso Me.ComboBoxMemberCode_IR.Items.Contains(TMP_MEMBER_CODE_SELECTED) Then
            Me.ComboBoxMemberCode_IR.SelectedItem = TMP_MEMBER_CODE_SELECTED
        Else
            Me.ComboBoxMemberCode_IR.SelectedIndex = 0
        End If

        UpdateUI()

    End Sub

    ''' <summary>
    ''' AL counterpart of the IR center handler: it rebuilds the AL member-code list for the chosen
    ''' center and keeps the previous code only if it is still present.
    ''' </summary>
    Private Sub ComboBoxCenter_AL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCenter_AL.SelectedIndexChanged

        Dim nSelectedCenterID As Integer
        Dim TMP_MEMBER_CODE As CCustomer_MemberCodes

        nSelectedCenterID = 0

        If (Me.ComboBoxCenter_AL.SelectedIndex > 0) Then
            nSelectedCenterID = DirectCast(Me.ComboBoxCenter_AL.SelectedItem, CCustomer_Centers).m_center_id
        End If

        Dim TMP_MEMBER_CODE_SELECTED As CCustomer_MemberCodes
        TMP_MEMBER_CODE_SELECTED = Nothing

        If (Me.ComboBoxMemberCode_AL.SelectedIndex > 0) Then
            TMP_MEMBER_CODE_SELECTED = DirectCast(Me.ComboBoxMemberCode_AL.SelectedItem, CCustomer_MemberCodes)
        End If

        'SWEEP THE CTC
        Me.ComboBoxMemberCode_AL.Items.Clear()
        Me.ComboBoxMemberCode_AL.Items.Add("<No Filter>")

        For Each TMP_MEMBER_CODE In Me.m_AppData.m_DATA_CUSTOMER_MEMBER_CODES

            If nSelectedCenterID = 0 Or (nSelectedCenterID > 0 And TMP_MEMBER_CODE.m_center_id = nSelectedCenterID) Then
                Me.ComboBoxMemberCode_AL.Items.Add(TMP_MEMBER_CODE)
            End If

        Next

        ' Both branches end with a selection change, which triggers
        ' ComboBoxMemberCode_AL_SelectedIndexChanged and so rebuilds the AL list.
        If (TMP_MEMBER_CODE_SELECTED Is Nothing) Then
            Me.ComboBoxMemberCode_AL.SelectedIndex = 0
        Else

            If (Me.ComboBoxMemberCode_AL.Items.Contains(TMP_MEMBER_CODE_SELECTED)) Then
                Me.ComboBoxMemberCode_AL.SelectedItem = TMP_MEMBER_CODE_SELECTED
            Else
                Me.ComboBoxMemberCode_AL.SelectedIndex = 0
            End If
        End If

        UpdateUI()


    End Sub

    Private Sub ComboBoxMemberCode_AL_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxMemberCode_AL.SelectedIndexChanged

        RefreshUI_AL(False)
        UpdateUI()

    End Sub

    ''' <summary>
    ''' Changing the locator filter also rebuilds the AL list.
    ''' </summary>
    Private Sub ComboBoxLocator_AL_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxLocator_AL.SelectedIndexChanged

        RefreshUI_AL(False)
        UpdateUI()

    End Sub

    ''' <summary>
    ''' The map display is redrawn even when the map is disabled. Zoom state and move mode are reset
    ''' only when it is enabled.
    ''' </summary>
    Private Sub ComboBoxMAP_Center_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxMAP_Center.SelectedIndexChanged

        HELPER_MAP_LoadCenter()
        If Me.m_MAP_ENABLED Then
            HELPER_MAP_Zoom_State(True)
            SET_MAP_MODE(Me.Map_CheckTool_Move)
        End If
        HANDLER_REFRESH_MAP_DISPLAY(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' The overview graph updates once more than 60 seconds have passed since m_GraphLastUpdate.
    ''' OnAlert and the online indicators run on every tick, before the auto-refresh guard can exit.
    ''' </summary>
    Private Sub TaskTimer_Tick(sender As System.Object, e As System.EventArgs) Handles TaskTimer.Tick

        Dim timeRightNow As DateTime = Date.Now

        If timeRightNow.Subtract(m_GraphLastUpdate).TotalSeconds > 60 Then
            UPDATE_OverviewGraph()
        End If

        m_EMER_ALERT.OnAlert()

        If m_AppData.ONLINE Then
            Panel_ONLINE.Text = "ONLINE"
            Tool_ONLINE.Text = "WORK OFFLINE"
        Else
            Panel_ONLINE.Text = "OFFLINE"
            Tool_ONLINE.Visible = True
            Tool_ONLINE.Enabled = True
            Tool_ONLINE.Text = "GO ONLINE"
        End If

        ' m_bInAutoRefresh stops a second refresh from starting while one is flagged as running.
        If m_bInAutoRefresh Then
            'ALREADY CHECKING FOR AUTO REFRESH...
            'SKIP...
            Exit Sub
        End If

        ' User options are strings: "1" turns auto-refresh on, and the minutes value is parsed
        ' with CDbl. With 5 minutes and a last refresh at 10:00:00, a refresh becomes due at
        ' 10:05:00.
        If m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_REFRESH_ENABLED) = "1" Then

            Dim timeOfNextRefresh As DateTime = m_timeLastRefresh.AddMinutes(CDbl(m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_REFRESH_MINUTES)))

            If timeRightNow >= timeOfNextRefresh Then

                Dim tSpanPastDue As TimeSpan = timeOfNextRefresh.Subtract(timeRightNow)

                ' During startup, while DELETE_MailQueue holds refreshes, or when offline,
                ' m_timeLastRefresh is not updated. The refresh therefore stays due and is retried
                ' on each tick.
                If (m_bInitialStartup _
                    Or m_bHoldAutoRefresh _
                    Or Not m_AppData.ONLINE) Then
                    Panel_AutoRefreshTimer.Text = "REFRESH PENDING"
                Else

                    Panel_AutoRefreshTimer.Text = "REFRESHING"

                    'DO INDICATOR REFRESH NOW...
                    m_bInAutoRefresh = True

                    Dim bRESULT As Boolean = REFRESH_IR_AL_MSG()

                    ' The last-refresh time and overviews are updated only on success, so a failed
                    ' refresh is attempted again on the next tick.
                    If bRESULT Then

                        m_timeLastRefresh = DateTime.Now
                        UPDATE_OverviewGraph()
                        UPDATE_OverviewLocators()

                        ' Map source data is reloaded only when the map task is current.
                        If m_TASK Is Task_TM_Map Then
                            HELPER_MAP_REFRESH_SOURCE_DATA()
                        End If

                    End If

                    ' The flag is cleared whether or not the refresh succeeded.
                    m_bInAutoRefresh = False

                End If

            Else

                Dim tSpanTillNextRefresh As TimeSpan = timeOfNextRefresh.Subtract(timeRightNow)
                ' Shows the remaining minutes and seconds; 4 minutes 7 seconds shows as
                ' "Auto-Refresh in 04:07 ".
                Panel_AutoRefreshTimer.Text = String.Format("Auto-Refresh in {0:D2}:{1:D2} ", tSpanTillNextRefresh.Minutes, tSpanTillNextRefresh.Seconds)

            End If

        Else
            'AUTO REFRESH NOT ENABLED...

            Panel_AutoRefreshTimer.Text = String.Format("Last Refresh: {0}", m_timeLastRefresh.ToShortTimeString)

        End If

    End Sub

    Private Sub ListView_IR_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView_IR.ItemDrag

        If (m_AppData.IsEnabled_Clipboard) Then
            'Set Drag-Drop Effect.
            DoDragDrop(ListView_IR.SelectedItems, DragDropEffects.Copy)
        End If

    End Sub

#End Region

#Region " MESSAGES CONTROL "

    ''' <summary>
    ''' Selection changes only refresh the toolbar state; no details list is tied to messages.
    ''' </summary>
    Private Sub ListView_MSG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView_MSG.SelectedIndexChanged

        UpdateUI()

    End Sub

    Private Sub ListView_MSG_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_MSG.DoubleClick
        UpdateUI()

        If (Me.Toolbar_Tool_View.Enabled) Then
            Me.Toolbar_Tool_View_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other lists, Enter or Space opens the view only when exactly one message is
    ''' selected.
    ''' </summary>
    Private Sub ListView_MSG_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles ListView_MSG.KeyPress

        If (Asc(e.KeyChar) = 13) Or (Asc(e.KeyChar) = 32) Then

            If (ListView_MSG.SelectedItems.Count = 1) Then

                UpdateUI()

                If (Me.Toolbar_Tool_View.Enabled) Then
                    Me.Toolbar_Tool_View_Click(Nothing, Nothing)
                End If

            End If

        End If

    End Sub


    ''' <summary>
    ''' Turns the chosen month text into a range from the first of that month to the first of the
    ''' next. A December entry rolls the end to January of the following year.
    ''' </summary>
    Private Sub ComboBoxMessages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxMessages.SelectedIndexChanged

        If (ComboBoxMessages.SelectedItem Is Nothing) Then
            Return
        End If

        Dim TMP_MONTH_STRING As String = ComboBoxMessages.Text.Trim()

        ' DateTime.Parse uses the current culture and throws if the combo text is not a
        ' recognizable date.
        Dim TMP_MONTH_SELECTED As DateTime = DateTime.Parse(TMP_MONTH_STRING)

        Dim MONTH As Integer
        Dim YEAR As Integer

        YEAR = TMP_MONTH_SELECTED.Year
        MONTH = TMP_MONTH_SELECTED.Month

        Dim MONTH_NEXT As Integer = MONTH + 1
        Dim YEAR_NEXT As Integer = YEAR

        If MONTH_NEXT > 12 Then
            MONTH_NEXT = 1
            YEAR_NEXT += 1
        End If

        m_AppData.m_Date_Messages_FROM = New DateTime(YEAR, MONTH, 1)
        m_AppData.m_Date_Messages_TO = New DateTime(YEAR_NEXT, MONTH_NEXT, 1)

        ' During startup only the range is stored. Afterwards the refresh runs only when the
        ' Messages tab is showing.
        If (m_bInitialStartup = True) Then
            Return
        End If

        Dim SELECTED_TAB As TabPage = Me.TabControl1.SelectedTab

        If (SELECTED_TAB Is Nothing) Then
            Return
        End If

        If (SELECTED_TAB Is Me.Tab_TM_Messages) Then
            Me.Toolbar_Tool_Refresh_Click(Nothing, Nothing)
        End If

    End Sub

#End Region

#Region " TICKET SEARCH "

    Private Sub ListView_TicketSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView_TicketSearch.SelectedIndexChanged

        UpdateUI()

    End Sub

    ''' <summary>
    ''' Same toggle logic as the IR list, but the sort is done here. The sorter is attached only for
    ''' the duration of Sort and then removed, so items added later are not placed in sorted order
    ''' automatically.
    ''' </summary>
    Private Sub ListView_TicketSearch_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles ListView_TicketSearch.ColumnClick

        If (e.Column = Me.m_lvcsTickets.SortColumn) Then

            ' Reverse the current sort direction for this column.
            If (Me.m_lvcsTickets.Order = SortOrder.Ascending) Then
                Me.m_lvcsTickets.Order = SortOrder.Descending
            Else
                Me.m_lvcsTickets.Order = SortOrder.Ascending
            End If

        Else

            ' Set the column number that is to be sorted; default to ascending.
            Me.m_lvcsTickets.SortColumn = e.Column
            Me.m_lvcsTickets.Order = SortOrder.Ascending

        End If

        Me.m_lvcsTickets.CompareMethod = ListViewColumnSorter.ListViewColumnSorterCompareType.CaseInsensitiveStringCompare

        ' Perform the sort with these new sort options.
        Me.ListView_TicketSearch.ListViewItemSorter = Me.m_lvcsTickets
        Me.ListView_TicketSearch.Sort()
        Me.ListView_TicketSearch.ListViewItemSorter = Nothing

    End Sub

    Private Sub ListView_TicketSearch_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_TicketSearch.DoubleClick
        UpdateUI()

        If (Me.Toolbar_Tool_View.Enabled) Then
            Me.Toolbar_Tool_View_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Enter or Space opens the selected ticket if the view tool is enabled.
    ''' </summary>
    Private Sub ListView_TicketSearch_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles ListView_TicketSearch.KeyPress

        If (Asc(e.KeyChar) = 13) Or (Asc(e.KeyChar) = 32) Then
            UpdateUI()

            If (Me.Toolbar_Tool_View.Enabled) Then
                Me.Toolbar_Tool_View_Click(Nothing, Nothing)
            End If
        End If

    End Sub

#End Region

#Region " MAP DISPLAY "

    ''' <summary>
    ''' Clicks are ignored while the map is disabled. The screen mouse position is converted to
    ''' m_Map client coordinates and passed with m_MapCoords to ON_MAP_CLICK as a MapPoint.
    ''' </summary>
    Private Sub PictureBoxMap_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles PictureBoxMap.Click

        If Not Me.m_MAP_ENABLED Then
            Exit Sub
        End If
        Me.ON_MAP_CLICK(New MapPoint(Me.m_Map.PointToClient(Control.MousePosition).X, Me.m_Map.PointToClient(Control.MousePosition).Y, Me.m_MapCoords, ""))

    End Sub

#End Region

#End Region

End Class
