' Part of the main form's class, with the code that fills the alert list view from the in-memory
' ticket data set, centres the map, opens a single ticket for viewing, and reloads the
' positive-response queue, mail queue, end-of-day audits and event log. RefreshUI_AL reads user
' and customer options, filters each ticket row by its STATUS and RESPONSES child rows, builds one
' list item per kept ticket, and restores the earlier selection by tid. Every server fetch follows
' the same sequence: a FormGetDataThreadParam is loaded with one SQL command, FormGetData runs it
' as a modal dialog, and on success the first result DataSet goes to a matching RefreshUI_* or
' AppData method. Apart from VIEW_TICKET_IR, each of these fetches raises m_bHoldAutoRefresh while
' its dialog is open.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Web
Imports System.Web.Mail
Imports System.Management

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

#Region " Alert List "

    ''' <summary>
    ''' Rebuilds ListView_AL from m_DS_TicketData. When bCheckEMER is true it also recounts
    ''' emergency tickets through m_EMER_TID, counting tickets flagged prop_emer and tickets whose
    ''' priority is in the ALERT_EMER_TICKET_PRIORITY option.
    ''' </summary>
    Private Sub RefreshUI_AL(ByVal bCheckEMER As Boolean)

        ' Does nothing while the form is still starting up, presumably because the options and
        ' combo boxes read below are not filled yet.
        If m_bInitialStartup = True Then Return

        Dim szEmergencyPriorities As String() = Nothing
        ' The emergency count is reset before the loop, so it ends up holding only the tickets
        ' reported during this pass.
        If bCheckEMER Then
            m_EMER_TID.ResetCount_AL()
            ' The option holds priorities separated by "|". For example "1|E" splits into
            ' {"1","E"}, and these are matched exactly against each ticket's priority text.
            szEmergencyPriorities = m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_TICKET_PRIORITY).Split("|".ToCharArray())
        End If

        Dim DR_TICKET As DataRow
        Dim DT_TICKETS As DataTable = m_AppData.m_DS_TicketData.Tables(0)
        Dim DRS_STATUS() As DataRow = Nothing
        Dim DRS_RESPONSES() As DataRow = Nothing

        Dim LVI As ListViewItem = Nothing

        Dim TID As Integer
        Dim bAL As Boolean
        Dim CENTER_ID_FILTER As Integer = 0
        Dim ACCOUNT_FILTER As String = Nothing
        Dim MEMBER_CODE_FILTER As String = Nothing
        Dim DT_TEMP As Date

        ' The details list is emptied and disabled because the selection it described is about to
        ' be cleared.
        ListView_AL_DETAILS.Items.Clear()
        ListView_AL_DETAILS.Enabled = False
        ListView_AL.BeginUpdate()
        ' The selection is saved before Items.Clear() and restored at the end, after EndUpdate, so
        ' the same tickets stay selected across refreshes.
        Me.HELPER_IRAL_SELECTION_SAVE(Me.ListView_AL)
        ListView_AL.Items.Clear()

        ' The on-screen column order is saved to the user options before the columns may be
        ' rebuilt.
        Dim szOrder As String = CMUtility.GetListViewColumnOrderString(Me.ListView_AL, True)
        m_AppData.USER_OPTION_SET(UserOptionEnum.COLUMNS_AL_ORDER, szOrder)

        Dim szColumns As String = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_AL)
        Dim columns() As String = szColumns.Split(",".ToCharArray())

        ' Index 0 of each filter combo is treated as "no filter". A center filter of 0, or a
        ' Nothing member-code or account filter, means that filter is off.
        If ComboBoxCenter_AL.SelectedIndex > 0 Then CENTER_ID_FILTER = CType(ComboBoxCenter_AL.SelectedItem, CCustomer_Centers).m_center_id
        If ComboBoxMemberCode_AL.SelectedIndex > 0 Then MEMBER_CODE_FILTER = CType(ComboBoxMemberCode_AL.SelectedItem, CCustomer_MemberCodes).m_member_code
        If ComboBoxLocator_AL.SelectedIndex > 0 Then ACCOUNT_FILTER = CType(ComboBoxLocator_AL.SelectedItem, CUsers).m_account


        ' Columns are rebuilt only when the configured column list differs from the one last
        ' applied, so ordinary refreshes keep the user's widths and order.
        If String.Compare(szColumns, m_szColumns_AL_Current) <> 0 Then
            'REBUILD COLUMNS

            m_szColumns_AL_Current = szColumns

            ' The saved order is cleared here because it describes the previous set of columns.
            szOrder = ""
            m_AppData.USER_OPTION_SET(UserOptionEnum.COLUMNS_AL_ORDER, szOrder)

            ListView_AL.Columns.Clear()
            ' The column list is comma separated, and empty entries (for example from a trailing
            ' comma) are skipped. Numbers that GET_TICKET_COLUMN cannot resolve add no header, and
            ' the row-building loop below skips them the same way, so cells stay aligned with
            ' headers.
            For Each szColumn_Number In columns
                If szColumn_Number.Length = 0 Then Continue For

                Dim CFG_TKT_COL As CTM_Ticket_Columns = m_AppData.GET_TICKET_COLUMN(Integer.Parse(szColumn_Number))
                If CFG_TKT_COL IsNot Nothing Then
                    ' A column of type M1 lists the members with AL-stage responses, and its
                    ' header is fixed as "AL" rather than taken from the configured label.
                    If CFG_TKT_COL.m_col_type = "M1" Then
                        ListView_AL.Columns.Add("AL", 80, HorizontalAlignment.Left)
                    Else
                        ListView_AL.Columns.Add(CFG_TKT_COL.m_col_label, 80, HorizontalAlignment.Left)
                    End If
                End If
            Next

            If szOrder.Length > 0 Then
                Dim aszOrder() As String = szOrder.Split(",".ToCharArray())
                If aszOrder.Length = ListView_AL.Columns.Count Then
                    Dim anOrder(ListView_AL.Columns.Count) As Integer
                    Dim nPos As Integer
                    For nPos = 0 To aszOrder.Length - 1
                        anOrder(nPos) = Integer.Parse(aszOrder(nPos))
                    Next
                    Win32API.ListView_SetColumnOrderArray(ListView_AL, anOrder)
                Else
                    MsgBox("AL Column Order Size Invalid")
                End If
            End If

        End If

        ' Each highlight is on only when its option is exactly "1".
        Dim Highlight_Emergency As Boolean = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER) = "1")
        Dim Highlight_Rush As Boolean = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH) = "1")
        Dim Highlight_Short As Boolean = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT) = "1")
        Dim Highlight_Due As Boolean = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE) = "1")

        ' Colours are stored as a single ARGB integer and rebuilt with Color.FromArgb. These
        ' options must parse as integers, or the refresh throws.
        Dim Highlight_Emergency_Color As Color = Color.FromArgb(Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER_COLOR)))
        Dim Highlight_Rush_Color As Color = Color.FromArgb(Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH_COLOR)))
        Dim Highlight_Short_Color As Color = Color.FromArgb(Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT_COLOR)))
        Dim Highlight_Due_Color As Color = Color.FromArgb(Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_COLOR)))
        Dim Highlight_Due_Hours As Integer = Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_HOURS))
        Dim Highlight_Due_Limit As Date
        ' Due-date cutoff: with Highlight_Due_Hours = 4, every ticket due within the next four
        ' hours, or already overdue, is at or before the limit and gets highlighted.
        If Highlight_Due Then Highlight_Due_Limit = Date.Now().AddHours(Highlight_Due_Hours)

        ' A locator sees only their own tickets when the customer does not allow viewing others,
        ' or when they picked their own account in the locator filter.
        Dim bOwnTicketsOnly As Boolean = False
        If m_AppData.m_UserType = AppData.UserType.Locator Then
            If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_VIEW_OTHER) <> "1" Then
                bOwnTicketsOnly = True
            ElseIf ACCOUNT_FILTER IsNot Nothing AndAlso ACCOUNT_FILTER = m_AppData.m_USER.m_account Then
                bOwnTicketsOnly = True
            End If
        End If

        ' A ticket row is listed only if it passes every filter and its single status row's stage
        ' is AL or PA.
        For Each DR_TICKET In DT_TICKETS.Rows

            DRS_STATUS = DR_TICKET.GetChildRows("STATUS")
            DRS_RESPONSES = DR_TICKET.GetChildRows("RESPONSES")

            ' Rows without exactly one STATUS child are skipped entirely.
            If DRS_STATUS.Length = 1 Then

                Select Case CType(DRS_STATUS(0)("stage"), String)

                    ' Tickets in stage CT or IR never appear in the alert list.
                    Case "CT", "IR" : Continue For

                    Case Else

                        bAL = True

                        ' The filters below run in order, and each one can only turn bAL off. A
                        ' ticket must match the center, then have an AL response for the chosen
                        ' member code, then (if restricted) an AL response by the current user,
                        ' then a non-IR response by the chosen locator.
                        If CENTER_ID_FILTER > 0 Then
                            If CType(DR_TICKET("center_id"), Integer) <> CENTER_ID_FILTER Then bAL = False
                        End If

                        If bAL Then
                            If MEMBER_CODE_FILTER IsNot Nothing Then
                                bAL = False
                                For Each DR_RESPONSE As DataRow In DRS_RESPONSES
                                    If CType(DR_RESPONSE("stage"), String) = "AL" AndAlso CType(DR_RESPONSE("member_code"), String) = MEMBER_CODE_FILTER Then
                                        bAL = True
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        ' The own-tickets check looks only at AL-stage responses whose locator
                        ' column equals the signed-in account.
                        If bAL And bOwnTicketsOnly Then
                            bAL = False
                            For Each DR_RESPONSE As DataRow In DRS_RESPONSES
                                If CType(DR_RESPONSE("stage"), String) = "AL" AndAlso CType(DR_RESPONSE("locator"), String) = m_AppData.m_USER.m_account Then
                                    bAL = True
                                    Exit For
                                End If
                            Next
                        End If

                        If bAL Then
                            ' Unlike the own-tickets check, the account filter accepts a response
                            ' of any stage except IR.
                            If ACCOUNT_FILTER IsNot Nothing Then
                                bAL = False
                                For Each DR_RESPONSE As DataRow In DRS_RESPONSES
                                    If CType(DR_RESPONSE("stage"), String) = "IR" Then Continue For
                                    If CType(DR_RESPONSE("locator"), String) = ACCOUNT_FILTER Then
                                        bAL = True
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        If bAL Then

                            ' The stage is checked again so that only AL and PA produce rows; any
                            ' other stage that passed the filters is dropped here.
                            Select Case CType(DRS_STATUS(0)("stage"), String)

                                Case "AL", "PA"     'YES

                                    LVI = Nothing

                                    ' Cells are added in the configured column order. LVI starts
                                    ' as Nothing, and the helper's return value is carried from
                                    ' one column to the next.
                                    For Each szColumn_Number In columns
                                        If szColumn_Number.Length > 0 Then

                                            Dim CFG_TKT_COL As CTM_Ticket_Columns = m_AppData.GET_TICKET_COLUMN(Integer.Parse(szColumn_Number))

                                            If CFG_TKT_COL IsNot Nothing Then

                                                Dim szText As String
                                                Select Case CFG_TKT_COL.m_col_type
                                                    ' T1 shows ticket and revision joined by a dash, for
                                                    ' example "12345-2".
                                                    Case "T1" : LVI = Me.HELPER_ListView_IRAL_InsertColumn(Me.ListView_AL, LVI, String.Format("{0}-{1}", DR_TICKET("ticket"), DR_TICKET("revision")), False)
                                                    Case "M1" : LVI = Me.HELPER_ListView_IRAL_InsertColumn(Me.ListView_AL, LVI, GET_RESPONSE_MEMBERS_LIST(DRS_RESPONSES, "AL"), False)
                                                    Case "B" : LVI = Me.HELPER_ListView_IRAL_InsertColumn(Me.ListView_AL, LVI, CType(IIf(CType(DR_TICKET(CFG_TKT_COL.m_col_field), Boolean), "Y", "N"), String), False)
                                                    Case "S" : LVI = Me.HELPER_ListView_IRAL_InsertColumn(Me.ListView_AL, LVI, CType(DR_TICKET(CFG_TKT_COL.m_col_field), String), False)
                                                    Case "DL" : LVI = Me.HELPER_ListView_IRAL_InsertColumn(Me.ListView_AL, LVI, CType(DR_TICKET(CFG_TKT_COL.m_col_field), Date).ToString("yyyy/MM/dd HH:mm"), False)
                                                    Case "DS" : LVI = Me.HELPER_ListView_IRAL_InsertColumn(Me.ListView_AL, LVI, CType(DR_TICKET(CFG_TKT_COL.m_col_field), Date).ToString("yyyy/MM/dd"), False)
                                                    Case "I" : LVI = Me.HELPER_ListView_IRAL_InsertColumn(Me.ListView_AL, LVI, CType(DR_TICKET(CFG_TKT_COL.m_col_field), Integer).ToString(), False)
                                                    ' PR and VW show the last print or view time with
                                                    ' the user name, or "-" when the status row has no
                                                    ' value. Unknown column types show "<Error>" so the
                                                    ' column count still matches the headers.
                                                    Case "PR"

                                                        If Not IsDBNull(DRS_STATUS(0)("printed_last")) Then
                                                            DT_TEMP = CType(DRS_STATUS(0)("printed_last"), Date)
                                                            szText = String.Format("{0} by {1}", DT_TEMP.ToString("yyyy-MM-dd HH:mm"), DRS_STATUS(0)("printed_last_by"))
                                                            LVI = Me.HELPER_ListView_IRAL_InsertColumn(Me.ListView_AL, LVI, szText, False)
                                                        Else
                                                            LVI = Me.HELPER_ListView_IRAL_InsertColumn(Me.ListView_AL, LVI, "-", False)
                                                        End If

                                                    Case "VW"

                                                        If Not IsDBNull(DRS_STATUS(0)("viewed_last")) Then
                                                            DT_TEMP = CType(DRS_STATUS(0)("viewed_last"), Date)
                                                            szText = String.Format("{0} by {1}", DT_TEMP.ToString("yyyy-MM-dd HH:mm"), DRS_STATUS(0)("viewed_last_by"))
                                                            LVI = Me.HELPER_ListView_IRAL_InsertColumn(Me.ListView_AL, LVI, szText, False)
                                                        Else
                                                            LVI = Me.HELPER_ListView_IRAL_InsertColumn(Me.ListView_AL, LVI, "-", False)
                                                        End If

                                                    Case Else : LVI = Me.HELPER_ListView_IRAL_InsertColumn(Me.ListView_AL, LVI, "<Error>", False)
                                                End Select

                                            End If
                                        End If
                                    Next

                                    ' LVI stays Nothing when no configured column resolved; in
                                    ' that case the tag, icon and highlight steps are skipped.
                                    If LVI IsNot Nothing Then

                                        ' The source DataRow is stored in Tag; selection restore
                                        ' and sorting read the tid back from it.
                                        LVI.Tag = DR_TICKET

                                        TID = CType(DR_TICKET("tid"), Integer)

                                        If m_AppData.IsEnabled_Clipboard Then
                                            ' The icon reflects the ticket's clipboard state for
                                            ' the current server user and the offline response
                                            ' queue.
                                            LVI.ImageIndex = m_AppData.m_CLIPBOARD.GetClipboardImageIndex(TID, m_AppData.ServerUsername, m_AppData.m_OFFLINE_RESPONSE_QUEUE)
                                        End If

                                        ' Highlights are applied in increasing precedence: short,
                                        ' then rush, then emergency or due. A short rush ticket
                                        ' ends up with the rush colour.
                                        If Highlight_Short Then
                                            If CType(DR_TICKET("prop_short"), Boolean) Then
                                                LVI.BackColor = Highlight_Short_Color
                                            End If
                                        End If

                                        If Highlight_Rush Then
                                            If CType(DR_TICKET("prop_rush"), Boolean) Then
                                                LVI.BackColor = Highlight_Rush_Color
                                            End If
                                        End If

                                        ' A ticket flagged prop_emer is reported to the emergency
                                        ' tracker even when emergency highlighting is off, and it
                                        ' never gets the due colour.
                                        If CType(DR_TICKET("prop_emer"), Boolean) Then
                                            If Highlight_Emergency Then
                                                LVI.BackColor = Highlight_Emergency_Color
                                            End If
                                            If bCheckEMER Then
                                                m_EMER_TID.UpdateTID_AL(TID)
                                            End If
                                        Else
                                            ' The due colour is applied only to non-emergency
                                            ' tickets, and it overrides a short or rush colour set
                                            ' above.
                                            If Highlight_Due Then
                                                Dim DT_DUE As Date = CType(DR_TICKET("duedate"), Date)
                                                If DT_DUE <= Highlight_Due_Limit Then
                                                    LVI.BackColor = Highlight_Due_Color
                                                End If
                                            End If
                                        End If

                                        ' A ticket whose priority is in the emergency priority
                                        ' list is also reported, whether or not it is flagged
                                        ' prop_emer.
                                        If bCheckEMER Then
                                            If -1 < Array.IndexOf(szEmergencyPriorities, CType(DR_TICKET("priority"), String)) Then
                                                m_EMER_TID.UpdateTID_AL(CType(DR_TICKET("tid"), Integer))
                                            End If
                                        End If

                                    End If

                            End Select
                        End If
                End Select
            End If
        Next

        ' Sorting and fitting column widths are done before EndUpdate, so the list redraws once.
        Me.HELPER_ListView_IRAL_SORT(Me.ListView_AL, m_lvcsAL, False, m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMN_AL_INIT_SORT))
        CMUtility.ResizeListViewColumnsToFit(Me.ListView_AL)

        ListView_AL.EndUpdate()
        Me.HELPER_IRAL_SELECTION_RESTORE(ListView_AL)

    End Sub

    ''' <summary>
    ''' Reselects every item whose Tag row's tid is in m_HASH_TID_SELECTION. Items for tickets no
    ''' longer listed are simply not found.
    ''' </summary>
    Private Sub HELPER_IRAL_SELECTION_RESTORE(ByRef LV_IRAL As ListView)
        If m_HASH_TID_SELECTION Is Nothing Then Exit Sub
        If m_HASH_TID_SELECTION.Count = 0 Then Exit Sub
        Dim LVI As ListViewItem
        Dim DR_TICKET As DataRow
        Dim TID As Integer
        ' Every item must carry a ticket DataRow in its Tag, as RefreshUI_AL sets, or the cast
        ' fails.
        For Each LVI In LV_IRAL.Items
            DR_TICKET = CType(LVI.Tag, DataRow)
            TID = CType(DR_TICKET("tid"), Integer)
            If m_HASH_TID_SELECTION.ContainsKey(TID) Then
                LVI.Selected = True
            End If
        Next
        ' Only a single restored selection is scrolled into view and given focus; multiple
        ' selections are left where they are.
        If LV_IRAL.SelectedItems.Count = 1 Then
            LV_IRAL.SelectedItems(0).EnsureVisible()
            LV_IRAL.Focus()
        End If
    End Sub

#End Region

#Region " Refresh UI - Map "

    ''' <summary>
    ''' Fits the map control inside Panel_MAP_BOTTOM, up to a maximum of 1280×1024, and centres it
    ''' when the panel is larger.
    ''' </summary>
    Private Sub HELPER_MAP_ResizeAndPositionMap()
        Dim w As Integer = Panel_MAP_BOTTOM.Width
        Dim h As Integer = Panel_MAP_BOTTOM.Height
        If w <= 1280 Then
            m_Map.Left = 0
            m_Map.Width = w
        Else
            ' For a panel 1600 wide: Left = (1600 − 1280) \ 2 = 160 and Width = 1280. A panel 1200
            ' high likewise gives Top = 88.
            m_Map.Left = (w - 1280) \ 2
            m_Map.Width = 1280
        End If
        If h <= 1024 Then
            m_Map.Top = 0
            m_Map.Height = h
        Else
            m_Map.Top = (h - 1024) \ 2
            m_Map.Height = 1024
        End If
    End Sub

#End Region

#Region " Refresh UI - Helper Methods "

    ''' <summary>
    ''' Opens a ticket in the modal viewer. Online it loads fresh data from the server (the archive
    ''' database for archive-search areas); offline it can only show a ticket held on the clipboard.
    ''' </summary>
    Public Sub VIEW_TICKET_IR(ByRef DR_Ticket As DataRow, ByVal szArea As String)

        Dim bDestroyDataSet As Boolean = True
        Dim DS_Ticket As DataSet = Nothing
        Dim bSuccess As Boolean
        Dim TID As Integer
        Dim CLIPBOARD_TICKET As CClipboardTicket = Nothing

        TID = CType(DR_Ticket("tid"), Integer)
        ' The clipboard entry is looked up before the branch, because both the online path and the
        ' offline path depend on it.
        CLIPBOARD_TICKET = m_AppData.m_CLIPBOARD.GetClipboardTicket(TID)

        If m_AppData.ONLINE() Then

            bSuccess = False
            Dim StatusRow() As DataRow

            Dim strCMD As String = String.Empty
            ' Tickets from an archive search are read from the archive database and later opened
            ' read-only.
            If IsArchiveSearchTicket(szArea) Then
                strCMD = m_AppData.GET_VIEW_TICKET_SQL(TID, True, m_AppData.ArchiveDBNAME)
            Else
                strCMD = m_AppData.GET_VIEW_TICKET_SQL(TID, True, "")
            End If
            Dim FGD As FormGetData
            Dim FGDTP As FormGetDataThreadParam

            FGDTP = New FormGetDataThreadParam()
            FGDTP.m_AppData = m_AppData
            FGDTP.m_bAsBulk = False
            FGDTP.m_SQLDS_COMMANDS.Add(strCMD)
            FGD = New FormGetData()
            FGD.m_PARAM = FGDTP
            FGD.m_szOperationText = String.Format("Loading Ticket {0}-{1}", DR_Ticket("ticket"), DR_Ticket("revision"))
            ' The fetch runs as a modal dialog, and FGD.m_bSuccess holds the result after it
            ' closes.
            FGD.ShowDialog(Me)
            bSuccess = FGD.m_bSuccess
            FGD.Dispose()

            ' On failure the parameter object is disposed and the UI refreshed before returning,
            ' so no viewer opens.
            If bSuccess = False Then
                FGDTP.Dispose()
                MsgBox("Load Ticket Failed", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
                Me.UpdateUI()
                Exit Sub
            End If

            ' The in-memory status row is stamped as viewed now by this user, so the VW column
            ' shows it after the refresh below.
            StatusRow = DR_Ticket.GetChildRows("STATUS")
            If StatusRow.Length = 1 Then
                StatusRow(0).Item("viewed_last") = Date.Now
                StatusRow(0).Item("viewed_last_by") = m_AppData.ServerUsername
            End If

            ' The DataSet is taken out of the results list before the parameter object is
            ' disposed, so it is kept for the viewer.
            DS_Ticket = CType(FGDTP.m_SQLDS_COMMANDS_RESULTS(0), DataSet)
            FGDTP.m_SQLDS_COMMANDS_RESULTS.Clear()
            FGDTP.Dispose()

            ' For a ticket held on the clipboard, the clipboard copy is updated with the fresh
            ' data. That DataSet is then not disposed at the end of this method.
            If CLIPBOARD_TICKET IsNot Nothing Then
                ' We need to update the data set

                Dim CLIP_TICKET As CClipboardTicket = m_AppData.m_CLIPBOARD.GetClipboardTicket(TID)
                CLIP_TICKET.UpdateDataSet(DS_Ticket)
                bDestroyDataSet = False
            End If
        Else
            ' OFFLINE
            If CLIPBOARD_TICKET IsNot Nothing Then
                ' Offline, the viewer is given the clipboard's own DataSet, which is therefore
                ' also not disposed here.
                DS_Ticket = CLIPBOARD_TICKET.m_DataSet
                bDestroyDataSet = False
            Else
                MsgBox("Offline - Unable to view ticket.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information)
                Me.UpdateUI()
                Exit Sub
            End If
        End If

        Dim FM As New FormViewTicket_IR()
        FM.m_AppData = m_AppData
        FM.m_DR_Ticket = DR_Ticket
        FM.m_DS_TicketData = DS_Ticket
        FM.m_szArea = szArea
        ' Archive tickets open read-only, and the viewer is also told they come from the archive.
        FM.m_bReadOnly = IsArchiveSearchTicket(szArea)
        FM.m_bArchive = IsArchiveSearchTicket(szArea)
        FM.m_FormWebTMSUI = Me
        If m_AppData.USER_OPTION_GET(UserOptionEnum.MAXIMIZE_VIEW_TICKET_WINDOW) = "1" Then
            FM.WindowState = FormWindowState.Maximized
        End If
        FM.ShowDialog(Me)

        ' After the viewer closes, only this ticket's entries in the IR, AL and clipboard views
        ' are refreshed, not the whole lists.
        Me.RefreshUI_IR_Ticket(TID)
        Me.RefreshUI_AL_Ticket(TID)
        Me.RefreshUI_Clipboard_Ticket(TID)

        FM.Dispose()

        ' Only a DataSet created by this call and not handed to the clipboard is disposed here.
        If bDestroyDataSet Then DS_Ticket.Dispose()
        Me.UpdateUI()

    End Sub

    ''' <summary>
    ''' Fetches the positive-response queue for this customer id and passes it to
    ''' RefreshUI_PosRespQueue. On failure the current display is left unchanged.
    ''' </summary>
    Private Sub REFRESH_PositiveResponseQueue()

        Dim strCMD As String = String.Format("WTM_GET_QueuePositiveResponse {0}", m_AppData.CID)
        Dim FGD As FormGetData
        Dim FGDTP As FormGetDataThreadParam

        FGDTP = New FormGetDataThreadParam()
        FGDTP.m_AppData = m_AppData
        FGDTP.m_bAsBulk = False
        FGDTP.m_SQLDS_COMMANDS.Add(strCMD)
        FGD = New FormGetData()
        FGD.m_PARAM = FGDTP
        FGD.m_szOperationText = "Getting +Response Queue"
        ' The auto-refresh hold is raised only while the modal fetch runs, and is lowered
        ' afterwards whether the fetch succeeded or failed.
        Me.m_bHoldAutoRefresh = True
        FGD.ShowDialog(Me)
        Me.m_bHoldAutoRefresh = False
        If FGD.m_bSuccess Then
            Dim DS_TempTicket As DataSet = CType(FGDTP.m_SQLDS_COMMANDS_RESULTS(0), DataSet)
            RefreshUI_PosRespQueue(DS_TempTicket)
        End If

        ' The parameter object and the dialog are disposed on both the success path and the
        ' failure path.
        FGDTP.Dispose()

        FGD.Dispose()

    End Sub

    ''' <summary>
    ''' Same sequence as the positive-response queue, using the queued-messages procedure and
    ''' RefreshUI_MailQueue.
    ''' </summary>
    Private Sub REFRESH_MailQueue()

        Dim strCMD As String = String.Format("WTM_GET_QueueMessages {0}", m_AppData.CID)
        Dim FGD As FormGetData
        Dim FGDTP As FormGetDataThreadParam

        FGDTP = New FormGetDataThreadParam()
        FGDTP.m_AppData = m_AppData
        FGDTP.m_bAsBulk = False
        FGDTP.m_SQLDS_COMMANDS.Add(strCMD)
        FGD = New FormGetData()
        FGD.m_PARAM = FGDTP
        FGD.m_szOperationText = "Getting Mail Queue"
        Me.m_bHoldAutoRefresh = True
        FGD.ShowDialog(Me)
        Me.m_bHoldAutoRefresh = False
        If FGD.m_bSuccess Then
            Dim DS_TempTicket As DataSet = CType(FGDTP.m_SQLDS_COMMANDS_RESULTS(0), DataSet)
            RefreshUI_MailQueue(DS_TempTicket)
        End If

        FGDTP.Dispose()

        FGD.Dispose()

    End Sub

    ''' <summary>
    ''' Loads end-of-day audits for the month chosen in the combo box, covering the first day of
    ''' that month up to, but not including, the first day of the next month.
    ''' </summary>
    Private Sub REFRESH_EOD_Audits()

        If ComboBoxEODAuditMonth.Items.Count = 0 Then Exit Sub
        Dim szTimeRangeFilter As String = ComboBoxEODAuditMonth.Text.Trim()
        If szTimeRangeFilter.Length = 0 Then Exit Sub
        ' The text after the last space is dropped and the rest is parsed as a date. Text with no
        ' space gives LastIndexOf = −1, so Substring throws.
        szTimeRangeFilter = szTimeRangeFilter.Substring(0, szTimeRangeFilter.LastIndexOf(" "))
        If szTimeRangeFilter.Length = 0 Then Exit Sub

        Dim DT_SELECTED As Date = Date.Parse(szTimeRangeFilter)
        Dim SELECTED_YEAR As Integer = DT_SELECTED.Year
        Dim SELECTED_MONTH As Integer = DT_SELECTED.Month

        ' The upper bound rolls over the year: month 12 of year Y becomes month 1 of year Y + 1.
        Dim YEAR2 As Integer = SELECTED_YEAR
        Dim MONTH2 As Integer = SELECTED_MONTH + 1
        If MONTH2 > 12 Then
            MONTH2 = 1
            YEAR2 += 1
        End If

        Dim D1 As New DateTime(SELECTED_YEAR, SELECTED_MONTH, 1)
        Dim D2 As New DateTime(YEAR2, MONTH2, 1)

        ' The bounds are sent as text in the culture-independent sortable ("s") format.
        Dim strCMD As String = String.Format("EXEC WTM_GET_EOD_Audit_View {0},'{1}','{2}'", m_AppData.CID, D1.ToString("s", System.Globalization.CultureInfo.InvariantCulture), D2.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        Dim FGDTP As New FormGetDataThreadParam()
        FGDTP.m_AppData = m_AppData
        FGDTP.m_bAsBulk = False
        FGDTP.m_SQLDS_COMMANDS.Add(strCMD)
        Dim FGD As New FormGetData()
        FGD.m_PARAM = FGDTP
        FGD.m_szOperationText = "Getting EOD Audits"
        Me.m_bHoldAutoRefresh = True
        FGD.ShowDialog(Me)
        Me.m_bHoldAutoRefresh = False
        If FGD.m_bSuccess Then
            Dim DS_TempTicket As DataSet = CType(FGDTP.m_SQLDS_COMMANDS_RESULTS(0), DataSet)
            RefreshUI_EOD_Audits(DS_TempTicket)
        End If

        FGDTP.Dispose()
        FGD.Dispose()

        UpdateUI()

    End Sub

#End Region

#Region " Refresh UI - Event Log "

    ''' <summary>
    ''' Loads one calendar day of events for this customer id into AppData and redraws the event
    ''' log. The status bar shows the time of success or failure.
    ''' </summary>
    Private Sub REFRESH_EventLog()

        Dim eventDateFilter As Date = System.DateTime.Now
        ' Without a selection in the date combo, today's events are loaded. Otherwise the combo
        ' text must parse as a date.
        If ComboBoxEvents.SelectedItem IsNot Nothing Then
            eventDateFilter = System.DateTime.Parse(ComboBoxEvents.Text)
        End If

        ' The day is covered from 00:00:00.000 to 23:59:59.998, with the date written as
        ' yyyy-MM-dd in both bounds.
        Dim strCMD As String = String.Format("SELECT [created], [module], [type], [description] FROM [TM_Events] WHERE [cid] = {0} AND [created] >= '{1} 00:00:00.000' AND [created] <= '{1} 23:59:59.998' ORDER BY [created]", m_AppData.CID, eventDateFilter.ToString("yyyy-MM-dd"))
        Dim FGDTP As New FormGetDataThreadParam()
        FGDTP.m_AppData = m_AppData
        ' Unlike the other fetches in this class, this one runs with m_bAsBulk set to true.
        FGDTP.m_bAsBulk = True
        FGDTP.m_SQLDS_COMMANDS.Add(strCMD)
        Dim FGD As New FormGetData()
        FGD.m_PARAM = FGDTP
        FGD.m_szOperationText = "Refreshing Data"
        Me.m_bHoldAutoRefresh = True
        FGD.ShowDialog(Me)
        Me.m_bHoldAutoRefresh = False
        If FGD.m_bSuccess Then
            ' Update UI
            Dim DS_Events As DataSet = CType(FGDTP.m_SQLDS_COMMANDS_RESULTS(0), DataSet)
            m_AppData.SET_EVENT_LOG(DS_Events)
            RefreshUI_EventLog()
            Panel_Status.Text = String.Format("Refreshed at {0}", Date.Now.ToShortTimeString())
        Else
            ' On failure the previous event log is kept, and only the status text changes.
            Panel_Status.Text = String.Format("Refresh Error ({0})", Date.Now.ToShortTimeString())
        End If

        FGDTP.Dispose()
        FGD.Dispose()

    End Sub

#End Region

End Class
