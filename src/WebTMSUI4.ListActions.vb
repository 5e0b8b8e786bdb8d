' Handles the main form's list work: the clipboard list's columns and rows, the member-code,
' locator and local-area combo boxes, posting responses for IR and AL tickets, sorting those
' lists, and thread events on the status bar. Column layout and sort options are read from the
' user options on m_AppData, and row data comes from m_AppData's clipboard and data lists. After
' the response dialog closes, the IR and AL lists are rebuilt, then the matching clipboard
' tickets, then the counters and the UI. Events raised on other threads are passed to the UI
' thread with Invoke before any control is touched.
Option Strict On

Imports System.ComponentModel
Imports WebTMS.Win32API
Imports WebTMS.CMPrinting

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

    ' the idea here is to batch a bunch of refresh columns actions, such as updating the
    ' alternate fields into a single operation which only is executed at the end of operation

#Region "Subs"

    ''' <summary>
    ''' Rebuilds the clipboard list each call: columns from the COLUMNS_AL option, display order
    ''' from COLUMNS_AL_ORDER, and rows from m_AppData.m_CLIPBOARD only when bPopulate is True; with
    ''' False the list keeps headers but has no rows.
    ''' </summary>
    Private Sub RefreshUI_Clipboard(ByVal bPopulate As Boolean)
        Dim szColumns, szColumnsOrder, szTmp() As String
        Dim szColumn As String
        Dim TMS_COL As CTM_Ticket_Columns
        Dim arColOrder() As Integer
        Dim i As Integer


        ' Both items and columns are cleared, so every call starts from an empty list before the
        ' column set is rebuilt.
        If ListView_Clipboard.Items.Count > 0 Then ListView_Clipboard.Items.Clear()
        ListView_Clipboard.Columns.Clear()

        szColumns = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_AL)
        szColumnsOrder = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_AL_ORDER)

        ' columns are stored as
        ' <col_id>[,<col_id>]
        szTmp = szColumns.Split(",".ToCharArray())
        For Each szColumn In szTmp
            ' Empty entries are skipped, so a blank option or a trailing comma such as "3,5," adds
            ' nothing; a non-numeric id makes Integer.Parse throw, and an id for which
            ' GET_TICKET_COLUMN returns Nothing is dropped.
            If szColumn.Length > 0 Then
                TMS_COL = m_AppData.GET_TICKET_COLUMN(Integer.Parse(szColumn))
                If TMS_COL Is Nothing = False Then
                    ' Columns of type M1 get the fixed header "AL" instead of their label; every
                    ' column starts 80 pixels wide until the resize at the end.
                    If TMS_COL.m_col_type = "M1" Then
                        ListView_Clipboard.Columns.Add("AL", 80, HorizontalAlignment.Left)
                    Else
                        ListView_Clipboard.Columns.Add(TMS_COL.m_col_label, 80, HorizontalAlignment.Left)
                    End If
                End If
            End If
        Next

        ' set order
        If szColumnsOrder.Length > 0 Then
            szTmp = szColumnsOrder.Split(",".ToCharArray())
            ' The saved order is used only when its entry count equals the number of columns
            ' actually added, so a dropped column id makes the saved order be ignored; with three
            ' columns, "2,0,1" shows column 2 first.
            If szTmp.Length = ListView_Clipboard.Columns.Count Then
                ReDim arColOrder(ListView_Clipboard.Columns.Count)
                For i = 0 To szTmp.Length - 1
                    arColOrder(i) = Integer.Parse(szTmp(i))
                Next
                ' Only the on-screen position changes; each column keeps its index in
                ' ListView_Clipboard.Columns.
                Win32API.ListView_SetColumnOrderArray(ListView_Clipboard, arColOrder)
            End If
        End If

        If bPopulate Then
            ListView_Clipboard.Items.Clear()

            Dim arCT As ArrayList
            arCT = m_AppData.m_CLIPBOARD.GetClipboard()
            Dim CT As CClipboardTicket
            ' Each clipboard ticket becomes a row through HELPER_Clipboard_ListView_ADD, and the
            ' columns are then sized to fit their content.
            For Each CT In arCT
                HELPER_Clipboard_ListView_ADD(CT)
            Next

            Dim LV As ListView
            LV = ListView_Clipboard
            CMUtility.ResizeListViewColumnsToFit(LV)
            ListView_Clipboard = LV
        End If

    End Sub

    ''' <summary>
    ''' Refills the combo from m_DATA_CUSTOMER_MEMBER_CODES and tries to keep the previous
    ''' selection; when bAlternateFirstItem is True, szAlternateFirstItemText becomes entry 0 and is
    ''' selected if the old item cannot be restored.
    ''' </summary>
    Private Sub HELPER_Refresh_MemberCode_Combo( _
            ByRef CBOX As System.Windows.Forms.ComboBox, _
            ByVal bAlternateFirstItem As Boolean, _
            Optional ByVal szAlternateFirstItemText As String = "")
        Dim CMC, CMC_Sitem As CCustomer_MemberCodes

        ' Only a selection past index 0 is remembered, because index 0 may hold the alternate text
        ' rather than a member code object.
        CMC_Sitem = CType(IIf(CBOX.SelectedIndex > 0, CBOX.SelectedItem, Nothing), CCustomer_MemberCodes)

        CBOX.Items.Clear()
        If bAlternateFirstItem Then CBOX.Items.Add(szAlternateFirstItemText)

        For Each CMC In m_AppData.m_DATA_CUSTOMER_MEMBER_CODES
            CBOX.Items.Add(CMC)
        Next

        ' Items.Contains matches with Equals on the remembered object; if there is no match, the
        ' result is index 0 when the alternate entry exists, or no selection otherwise.
        If CMC_Sitem Is Nothing = False AndAlso CBOX.Items.Contains(CMC_Sitem) Then
            CBOX.SelectedItem = CMC_Sitem
        Else
            If bAlternateFirstItem Then CBOX.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the member-code combo, but for user locators, and it filters
    ''' entries by area id.
    ''' </summary>
    Private Sub HELPER_Refresh_Locator_Combo( _
            ByRef CBOX As System.Windows.Forms.ComboBox, _
            ByVal bAlternateFirstItem As Boolean, _
            Optional ByVal szAlternateFirstItemText As String = "")
        ' 8/25/2006
        Dim UL, UL_Sitem As CUsers
        Dim bCanSeeDefaultLocals As Boolean

        UL_Sitem = CType(IIf(CBOX.SelectedIndex > 0, CBOX.SelectedItem, Nothing), CUsers)

        CBOX.Items.Clear()
        If bAlternateFirstItem Then CBOX.Items.Add(szAlternateFirstItemText)

        bCanSeeDefaultLocals = m_AppData.USER_CAN_SEE_DEFAULT_LOCAL_AREA
        For Each UL In m_AppData.m_DATA_USER_LOCATORS
            ' For example, area id 3 is always added, area id 0 only when the user can see the
            ' default local area, and -1 never.
            If UL.m_area_id > 0 Or (UL.m_area_id = 0 And bCanSeeDefaultLocals) Then
                CBOX.Items.Add(UL)
            End If
        Next

        If UL_Sitem Is Nothing = False AndAlso CBOX.Items.Contains(UL_Sitem) Then
            CBOX.SelectedItem = UL_Sitem
        Else
            If bAlternateFirstItem Then CBOX.SelectedIndex = 0
        End If
    End Sub


    ' 8/22/2006
    Private Sub HELPER_Refresh_LocalArea_Combo( _
            ByRef CBOX As System.Windows.Forms.ComboBox, _
            ByVal bAlternateFirstItem As Boolean, _
            Optional ByVal szAlternateFirstItemText As String = "")
        ' Follows the locator combo's rules, with the same area id filter, applied to
        ' m_DATA_CUSTOMER_LOCAL_AREAS.
        Dim CLA, CLA_Sitem As CCustomer_LocalAreas
        Dim bCanSeeDefaultLocals As Boolean

        CLA_Sitem = CType(IIf(CBOX.SelectedIndex > 0, CBOX.SelectedItem, Nothing), CCustomer_LocalAreas)

        CBOX.Items.Clear()
        If bAlternateFirstItem Then CBOX.Items.Add(szAlternateFirstItemText)

        bCanSeeDefaultLocals = m_AppData.USER_CAN_SEE_DEFAULT_LOCAL_AREA
        For Each CLA In m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS
            If CLA.m_area_id > 0 Or (CLA.m_area_id = 0 And bCanSeeDefaultLocals) Then
                CBOX.Items.Add(CLA)
            End If
        Next

        If CLA_Sitem Is Nothing = False AndAlso CBOX.Items.Contains(CLA_Sitem) Then
            CBOX.SelectedItem = CLA_Sitem
        Else
            If bAlternateFirstItem Then CBOX.SelectedIndex = 0
        End If
    End Sub

    Private Sub Task_RPT_Run_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
        Handles Task_RPT_Run.LinkClicked
        Dim b4 As Cursor
        Dim szURL As String
        Dim dtStart As DateTime
        b4 = Cursor
        Me.Cursor = Cursors.WaitCursor
        dtStart = DateTime.Now
        Try
            If m_AppData.ServerPort <> 80 Then
                szURL = String.Format("http://{0}:{1}/", m_AppData.m_szServerHostname, m_AppData.ServerPort)
            Else
                szURL = String.Format("http://{0}/", m_AppData.m_szServerHostname)
            End If
            CMUtility.OpenURL(szURL)
            ' The UI thread sleeps 1.5 seconds with the wait cursor showing; the Finally puts back
            ' the saved cursor whether or not opening succeeded.
            System.Threading.Thread.Sleep(1500)
        Catch ex As System.Exception
            Me.Cursor = b4
            MsgBox(String.Format("Unable to open the report page.{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.Exclamation)
        Finally
            Me.Cursor = b4
        End Try
    End Sub

#End Region

#Region "Listview"

    ''' <summary>
    ''' m_bIgnoreUpdateUI stays True only while the items are being selected, and a single UpdateUI
    ''' call follows once all are selected.
    ''' </summary>
    Private Sub SELECT_ALL_ITEMS(ByRef LV As ListView)
        Dim LVI As ListViewItem

        m_bIgnoreUpdateUI = True
        For Each LVI In LV.Items
            LVI.Selected = True
        Next
        m_bIgnoreUpdateUI = False
        UpdateUI()
    End Sub

    ''' <summary>
    ''' szIRAL picks the IR or AL list, and szFN picks F1 to F4, whose code is read from option
    ''' USER_RESP_BUTTON_&lt;FN&gt;_CODE; for example, F2 reads USER_RESP_BUTTON_F2_CODE. Any other
    ''' value returns without action.
    ''' </summary>
    Private Sub HELPER_IRAL_UserButtonResponse( _
            ByVal szIRAL As String, _
            ByVal szFN As String)
        Dim szCode As String

        If szIRAL <> "IR" And szIRAL <> "AL" Then Exit Sub
        If szFN <> "F1" And szFN <> "F2" And szFN <> "F3" And szFN <> "F4" Then Exit Sub

        szCode = m_AppData.USER_OPTION_GET(USER_OPTION.GetOptionEnum(String.Format("USER_RESP_BUTTON_{0}_CODE", szFN)))
        If szCode Is Nothing Then szCode = ""
        ' An empty or invalid code only shows a warning; the dialog still opens, with an empty
        ' default response.
        Select Case szCode.Length
            Case 0
                MsgBox(String.Format("Warning:  User Button {0} has no response code defined!", szFN), MsgBoxStyle.Information)
            Case Else
                If m_AppData.IS_VALID_RESPONSE_CODE(szCode) = False Then
                    MsgBox( _
                        String.Format( _
                            "Warning:  User Button {1} has response code {2},{0}which is no longer a valid code.{0}{0}Please update in settings.", _
                            vbCrLf, szFN, szCode), _
                        MsgBoxStyle.Information)
                    szCode = ""
                End If
        End Select

        If szIRAL = "IR" Then
            OnPostResponse_IR_AL(ListView_IR, szCode)
        Else
            OnPostResponse_IR_AL(ListView_AL, szCode)
        End If
    End Sub

    ''' <summary>
    ''' Posts responses for LV's selected rows; with no selection nothing happens. Each item Tag is
    ''' collected and later cast to DataRow, and any list other than ListView_IR is treated as the
    ''' AL context.
    ''' </summary>
    Public Sub OnPostResponse_IR_AL(ByRef LV As ListView, ByVal szSetDefaultResponseTo As String)
        If LV.SelectedItems.Count = 0 Then Exit Sub

        Dim ar As ArrayList
        ar = New ArrayList(LV.SelectedItems.Count)

        For Each LVI As ListViewItem In LV.SelectedItems
            ar.Add(LVI.Tag())
        Next

        Dim dlgResult As DialogResult
        Dim dlgPostResp As FormPostResponse
        dlgPostResp = New FormPostResponse
        dlgPostResp.m_AppData = m_AppData
        dlgPostResp.m_TICKETS = ar
        dlgPostResp.m_szRespCodeDefault = szSetDefaultResponseTo
        If LV Is ListView_IR Then
            dlgPostResp.m_Context = FormPostResponse.FormPostResponseContext.Context_IR
        Else
            dlgPostResp.m_Context = FormPostResponse.FormPostResponseContext.Context_AL
        End If

        ' m_bHoldAutoRefresh stays True only while the modal dialog is open.
        m_bHoldAutoRefresh = True
        dlgResult = dlgPostResp.ShowDialog(Me)
        m_bHoldAutoRefresh = False

        dlgPostResp.Dispose()

        ' Cancel leaves everything untouched; any other result rebuilds the IR and AL lists, then
        ' updates the clipboard tickets, counters and UI.
        If dlgResult = DialogResult.Cancel Then Exit Sub

        Cursor = Cursors.WaitCursor

        ' 1/8/2007 replace clipboard with new set of tickets
        RefreshUI_IR(False)
        ' 4/2/2007 call again for alternate locations
        RefreshUI_AL(False)

        ' ar still holds the rows collected before the dialog, so the clipboard is updated from
        ' those rows after the lists are rebuilt.
        For Each DR_TKT As DataRow In ar
            UPDATE_ClipboardTicketResponse(DR_TKT)
        Next

        ' replace all the data!!  (slow!)
        RefreshUI_Counters()
        UpdateUI()

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Joins the member_code of each row whose stage equals szStage with single spaces: rows (X,A),
    ''' (Y,B), (Z,A) with stage A give "X Z", and no match gives "". m_SB_TEMP is shared with the
    ''' overload and reset on entry.
    ''' </summary>
    Private Function GET_RESPONSE_MEMBERS_LIST(ByRef DT_Responses As DataTable, ByVal szStage As String) As String
        Dim DR As DataRow
        m_SB_TEMP.Length = 0

        For Each DR In DT_Responses.Rows
            If CType(DR.Item("stage"), String) = szStage Then
                If m_SB_TEMP.Length > 0 Then m_SB_TEMP.AppendFormat(" ")
                m_SB_TEMP.Append(CType(DR.Item("member_code"), String))
            End If
        Next

        Return m_SB_TEMP.ToString()
    End Function

    ''' <summary>
    ''' Does the same as the DataTable overload, but over an array of rows such as a GetChildRows
    ''' result.
    ''' </summary>
    Private Function GET_RESPONSE_MEMBERS_LIST(ByRef DR_RESPONSES() As DataRow, ByVal szStage As String) As String
        Dim DR As DataRow
        m_SB_TEMP.Length = 0

        For Each DR In DR_RESPONSES
            If CType(DR.Item("stage"), String) = szStage Then
                If m_SB_TEMP.Length > 0 Then m_SB_TEMP.AppendFormat(" ")
                m_SB_TEMP.Append(CType(DR.Item("member_code"), String))
            End If
        Next

        Return m_SB_TEMP.ToString()
    End Function

    ''' <summary>
    ''' Touches only tickets already on the clipboard. It copies the first STATUS child row and
    ''' every RESPONSES child row into the clipboard ticket, then redraws that ticket's row; a
    ''' ticket lacking either kind of child row is left unchanged.
    ''' </summary>
    Private Sub UPDATE_ClipboardTicketResponse(ByRef DR_TKT As DataRow)
        Dim CT As CClipboardTicket
        Dim iTicketID As Integer
        Dim DR_RESPONSE As DataRow
        Dim DR_STATUSES() As DataRow
        Dim DR_RESPONSES() As DataRow

        iTicketID = CType(DR_TKT.Item("tid"), Integer)
        If m_AppData.m_CLIPBOARD.HaveTicket(iTicketID) = False Then Exit Sub

        DR_STATUSES = Nothing
        DR_RESPONSES = Nothing
        DR_RESPONSE = Nothing
        CT = m_AppData.m_CLIPBOARD.GetClipboardTicket(iTicketID)
        DR_STATUSES = DR_TKT.GetChildRows("STATUS")
        If DR_STATUSES.Length = 0 Then Exit Sub
        DR_RESPONSES = DR_TKT.GetChildRows("RESPONSES")
        If DR_RESPONSES.Length = 0 Then Exit Sub

        CT.UpdateStatusRow(DR_STATUSES(0))
        For Each DR_RESPONSE In DR_RESPONSES
            CT.UpdateResponseRow(DR_RESPONSE)
        Next

        RefreshUI_Clipboard_Ticket(iTicketID)
    End Sub

    ''' <summary>
    ''' The default column, matched to header text ignoring case, is used only while the sorter has
    ''' no order, so an existing sort column wins. For example, headers Tid, Due, Addr with default
    ''' "due" set column 1 ascending.
    ''' </summary>
    Private Sub HELPER_ListView_IRAL_SORT( _
            ByRef LVW As ListView, _
            ByRef LVCS As ListViewColumnSorter, _
            ByVal bDoBeginEndUpdate As Boolean, _
            ByVal szDefaultSortColumnName As String)
        Dim CH As ColumnHeader
        Dim i As Integer
        If szDefaultSortColumnName Is Nothing = False AndAlso szDefaultSortColumnName.Length > 0 Then
            ' see if we have a default column to sort by
            If LVCS.Order = SortOrder.None Then
                i = 0
                For Each CH In LVW.Columns
                    If String.Compare(CH.Text, szDefaultSortColumnName, True) = 0 Then
                        LVCS.Order = SortOrder.Ascending
                        LVCS.SortColumn = i
                        Exit For
                    End If
                    i += 1
                Next
            End If
        End If

        If LVCS.Order <> SortOrder.None Then
            CMUtility.ListView_SORT(LVW, LVCS, bDoBeginEndUpdate)
        End If

        ' When SORT_EMER_TOP is "1", emergency rows then move to the top, and each group keeps its
        ' sorted order.
        If m_AppData.USER_OPTION_GET(UserOptionEnum.SORT_EMER_TOP) = "1" Then
            ' understand that the selected sort field is used for sorting, and emers go to top
            Helper_EMER_TO_TOP(LVW, bDoBeginEndUpdate)
        End If
    End Sub

    ''' <summary>
    ''' Walks backwards so RemoveAt does not shift unvisited indices, which leaves ar in reverse
    ''' order. Rows A, E1, B, E2 give ar = E2, E1; inserting ar(1) at 0 and ar(0) at 1 yields E1,
    ''' E2, A, B.
    ''' </summary>
    Private Sub Helper_EMER_TO_TOP(ByRef LV As ListView, ByVal bDoBeginEndUpdate As Boolean)
        ' move any emer tickets to top of list in order
        Dim i, n As Integer
        Dim ar As ArrayList
        Dim DR As DataRow
        Dim LVI As ListViewItem

        ar = New ArrayList(64)
        n = LV.Items.Count - 1
        If bDoBeginEndUpdate Then LV.BeginUpdate()
        For i = n To 0 Step -1
            LVI = LV.Items(i)
            ' Every item Tag must be a DataRow whose prop_emer value casts to Boolean.
            DR = CType(LVI.Tag, DataRow)
            If CType(DR.Item("prop_emer"), Boolean) Then
                ar.Add(LVI)
                LV.Items.RemoveAt(i)
            End If
        Next

        For i = ar.Count - 1 To 0 Step -1
            LV.Items.Insert(ar.Count - i - 1, CType(ar(i), ListViewItem))
        Next

        If bDoBeginEndUpdate Then LV.EndUpdate()
        ar.Clear()
    End Sub
#End Region

#Region "Threads"

    ''' <summary>
    ''' The flag is stored on the monitor's thread; UpdateUI then runs on the UI thread, and Invoke
    ''' waits until it finishes.
    ''' </summary>
    Private Sub OnOnlineStatusChanged( _
            ByVal bOnline As Boolean) _
        Handles m_Thread_OnlineMonitor.OnlineStatusChanged
        ' 4/7/2007
        m_AppData.ONLINE = bOnline

        If Me.InvokeRequired Then
            Dim d As New UpdateUIDelegate(AddressOf UpdateUI)
            Me.Invoke(d)
        Else
            UpdateUI()
        End If
    End Sub

    ''' <summary>
    ''' Touches controls, so it must run on the UI thread; the three auto-print handlers marshal
    ''' their calls here.
    ''' </summary>
    Private Sub SetAutoPrintPanelText( _
            ByVal szText As String, _
            ByVal szTooltip As String)
        Panel_AutoPrint.Text = szText
        Panel_AutoPrint.ToolTipText = szTooltip
    End Sub

    Private Sub OnThreadMessage_AutoPrint_STARTED() _
        Handles m_Thread_AutoPrintTickets.PrintThread_STARTED
        ' the clipboard auto-printing thread has started; set status panel to idle

        Dim szStatus, szTooltip As String
        szStatus = "Idle"
        szTooltip = "Auto-Print (Idle)"

        If Me.InvokeRequired Then
            Dim d As New SetAutoPrintPanelTextDelegate(AddressOf SetAutoPrintPanelText)
            Me.Invoke(d, New Object() {szStatus, szTooltip})
        Else
            SetAutoPrintPanelText(szStatus, szTooltip)
        End If
    End Sub

    Private Sub OnThreadMessage_AutoPrint_STOPPED() _
        Handles m_Thread_AutoPrintTickets.PrintThread_STOPPED
        ' the clipboard auto-printing thread has stopped; set status panel to stopped
        ' this doesn't happen often
        Dim szStatus, szTooltip As String
        szStatus = "Stopped"
        szTooltip = "Auto-Print (Stopped)"

        If Me.InvokeRequired Then
            Dim d As New SetAutoPrintPanelTextDelegate(AddressOf SetAutoPrintPanelText)
            Me.Invoke(d, New Object() {szStatus, szTooltip})
        Else
            SetAutoPrintPanelText(szStatus, szTooltip)
        End If
    End Sub

    Private Sub OnThreadMessage_AutoPrint_STATUS( _
            ByVal bIdle As Boolean, _
            ByVal szStatus As String, _
            ByVal szTooltip As String) _
        Handles m_Thread_AutoPrintTickets.PrintThread_STATUS
        ' the clipboard auto-printing thread has a status to report; update status panel
        If szTooltip.Length = 0 Then
            ' An empty tooltip is replaced according to bIdle, while szStatus goes to the panel as
            ' given.
            If bIdle Then szTooltip = "Auto-Print (Idle)" Else szTooltip = "Auto-Print (Printing)"
        End If

        If Me.InvokeRequired Then
            Dim d As New SetAutoPrintPanelTextDelegate(AddressOf SetAutoPrintPanelText)
            Me.Invoke(d, New Object() {szStatus, szTooltip})
        Else
            SetAutoPrintPanelText(szStatus, szTooltip)
        End If
    End Sub

#End Region

#Region " designer generated code "

#End Region

    ''' <summary>
    ''' Shifts TabControl1 up by its tab height plus 4: with ItemSize.Height 20, panelXSplitX is
    ''' -1*(20+4) = -24, and the control is panel width wide and panel height plus 20 tall, so its
    ''' bottom sits 4 pixels above the panel's bottom.
    ''' </summary>
    Private Sub Panel_WORKSPACE_FILL_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Panel_WORKSPACE_FILL.SizeChanged
        ' 4/11/2007
        ' set all workspace controls
        ' the user's size setting is going to knock other controls off kilter,
        ' so it's fixed upon .initform or sizechange
        ' there are two states:  maximized TabControl or maximized listview (tab hidden)
        ' if tabhidden, just resize TabControl; listview will fill it as Dock property is set
        Dim panelXSplitX, panelY As Integer
        Dim ptTabLoc As System.Drawing.Point
        Dim iDeltaH As Integer = -1     ' negative moves the tab upwards

        panelXSplitX = iDeltaH * (TabControl1.ItemSize.Height + 4)
        panelY = Panel_WORKSPACE_FILL.Width
        ptTabLoc = New System.Drawing.Point(0, panelXSplitX)

        TabControl1.Location = ptTabLoc
        TabControl1.Size = New Size(panelY, Panel_WORKSPACE_FILL.Height + TabControl1.ItemSize.Height)

    End Sub
End Class
