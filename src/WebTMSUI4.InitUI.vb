' Builds the main form's initial state once its data object m_AppData is loaded: labels, icons,
' list view columns, date and filter drop-downs, the map surface and the admin menu. Most steps
' depend on the user type (Administrator, Operator or Locator) and on customer flags, which decide
' what is hidden or disabled. The IR and AL ticket lists get their columns from user options: a
' comma-separated list of ticket column ids, plus an optional saved display order. INIT_WebTMS_UI
' runs to the end by calling HELER_LayoutMenuControls, which stacks the admin menu items and must
' run after every visibility change above it.
Option Strict Off
Option Explicit On

Imports WebTMS.clsAuthenticate
Imports WebTMS.CMUtility
Imports WebTMS.APPUTIL

Imports System.Drawing.Imaging

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs every setup step in one pass. Later steps rely on earlier ones: the map and local area
    ''' filter need the center and local area data already loaded in m_AppData, and the final menu
    ''' layout reads the Visible flags set by the user-type blocks.
    ''' </summary>
    Private Sub INIT_WebTMS_UI()

        Tool_EMERGENCY.Visible = False

        ' The edition label shows "Pro" only when the customer has the pro flag set; otherwise it
        ' shows "Std".
        If (m_AppData.m_CUSTOMER.m_enable_pro) Then
            Label_PRO.Text = "Pro"
        Else
            Label_PRO.Text = "Std"
        End If

        ' Each counter label is given the image object that is then passed to UPDATE_CounterImage.
        ' The label and the update call share one instance, so each counter starts from a count of
        ' 0.
        Label_CounterOfflineResponses.Image = m_Image_OLR
        Label_CounterIR.Image = m_Image_IR
        Label_CounterAL.Image = m_Image_AL
        Label_CounterMessages.Image = m_Image_Messages
        Label_CounterClipboard.Image = m_Image_Clipboard

        UPDATE_CounterImage(m_Image_OLR, 0)
        UPDATE_CounterImage(m_Image_IR, 0)
        UPDATE_CounterImage(m_Image_AL, 0)
        UPDATE_CounterImage(m_Image_Messages, 0)

        Group_Admin.PanelState = PanelState.Collapsed
        Group_StatusEvents.PanelState = PanelState.Collapsed

        ' load style icons
        m_Icon_STATUS_ONLINE = New System.Drawing.Icon(Me.GetType, "STATUS_ONLINE.ico")
        ' The Icon(Type, String) constructor reads an embedded resource scoped to this form's
        ' type, so the .ico names must match the embedded resource names.
        m_Icon_STATUS_OFFLINE = New System.Drawing.Icon(Me.GetType, "STATUS_OFFLINE.ico")
        m_Icon_Printer = New System.Drawing.Icon(Me.GetType, "printer.ico")
        m_Icon_Clipboard = New System.Drawing.Icon(Me.GetType, "Clipboard.ico")

        Panel_AutoPrint.Icon = m_Icon_Printer
        Panel_ONLINE.Icon = m_Icon_STATUS_ONLINE

        ' tickets page; setups list boxes (ir, al, etc) 
        '
        Dim theTicketColumn As CTM_Ticket_Columns
        Dim szIR_Cols As String
        Dim szIR_Order As String
        Dim szAL_Cols As String
        Dim szAL_Order As String
        Dim szColumns() As String
        Dim szColumn As String

        ' welcome summary list
        If (m_AppData.m_UserType = AppData.UserType.Locator) Then
            ListViewSummary.Visible = False
            ListViewSummary.Enabled = False
            btnLocatorSettings.Visible = False
            btnLocatorSettings.Enabled = False
            ComboBox_Welcome_LocalAreaFilter.Visible = False
            ComboBox_Welcome_LocalAreaFilter.Enabled = False
            Label_Welcome_LocalArea.Visible = False
        Else
            ListViewSummary.Columns.Add("Account", 80, HorizontalAlignment.Left)
            ListViewSummary.Columns.Add("Locator Name", 80, HorizontalAlignment.Left)
            ListViewSummary.Columns.Add("Local Area", 80, HorizontalAlignment.Left)
            ListViewSummary.Columns.Add("Hold", 80, HorizontalAlignment.Left)
            ListViewSummary.Columns.Add("Tickets", 80, HorizontalAlignment.Left)
            ListViewSummary.Columns.Add("Limit", 80, HorizontalAlignment.Left)
            ListViewSummary.Columns.Add("Alternate", 80, HorizontalAlignment.Left)
            ListViewSummary.Columns.Add("Vacation", 80, HorizontalAlignment.Left)
            ListViewSummary.Columns.Add("Last Refresh", 80, HorizontalAlignment.Left)
            ResizeListViewColumnsToFit(ListViewSummary)

            If (m_AppData.m_UserType = AppData.UserType.Operator) Then
                ' Operators can open locator settings only when the customer option is exactly the
                ' string "1". The local area filter is hidden for operators in every case.
                If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.OP_CAN_EDIT_LOC) <> "1") Then
                    btnLocatorSettings.Enabled = False
                    btnLocatorSettings.Visible = False
                End If
                Label_Welcome_LocalArea.Visible = False
                ComboBox_Welcome_LocalAreaFilter.Enabled = False
                ComboBox_Welcome_LocalAreaFilter.Visible = False
            End If
        End If

        ' add dropdown items for center lists (ir, al, etc)
        ComboBoxCenter_IR.Items.Add("<All>")
        ' Index 0 is the "<All>" entry, and each customer center follows as its object. A selected
        ' index of k > 0 therefore means the center at position k-1 in m_DATA_CUSTOMER_CENTERS.
        For Each theCenter As CCustomer_Centers In m_AppData.m_DATA_CUSTOMER_CENTERS
            ComboBoxCenter_IR.Items.Add(theCenter)
        Next
        ComboBoxCenter_IR.SelectedIndex = 0

        ' workaround; collapse center combo if there is only one center.  avoids
        ' timezone complexity
        If (m_AppData.m_DATA_CUSTOMER_CENTERS.Count = 1) Then
            ' nDiff is the gap between the member code label and the center label. For example, if
            ' the center label is at X 10 and the member code label at X 150, nDiff is 140. The
            ' member code label and combo then move 140 pixels left into the space left by the
            ' hidden center controls.
            Dim nDiff As Integer = LabelMemberCode_IR.Location.X - LabelCenter_IR.Location.X

            ComboBoxCenter_IR.Enabled = False
            ComboBoxCenter_IR.Visible = False
            LabelCenter_IR.Visible = False
            LabelCenter_IR.Enabled = False
            LabelMemberCode_IR.Left = LabelMemberCode_IR.Left - nDiff
            ComboBoxMemberCode_IR.Left = ComboBoxMemberCode_IR.Left - nDiff
        End If

        ' dynamic columns on list boxes
        szIR_Cols = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_IR)
        szIR_Order = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_IR_ORDER)
        m_szColumns_IR_Current = szIR_Cols

        ' Each non-empty entry must be an integer column id. Ids for which GET_TICKET_COLUMN
        ' returns Nothing add no column. A column of type "M1" is headed "IR" rather than its own
        ' label.
        szColumns = szIR_Cols.Split(",".ToCharArray())
        For Each szColumn In szColumns
            If (szColumn.Length > 0) Then
                theTicketColumn = m_AppData.GET_TICKET_COLUMN(Integer.Parse(szColumn))
                If (theTicketColumn IsNot Nothing) Then
                    If (theTicketColumn.m_col_type = "M1") Then
                        ListView_IR.Columns.Add("IR", 80, HorizontalAlignment.Left)
                    Else
                        ListView_IR.Columns.Add(theTicketColumn.m_col_label, 80, HorizontalAlignment.Left)
                    End If
                End If
            End If
        Next

        Dim vSubItems As String()
        Dim nCounter As Integer
        Dim vSubItemOrder() As Integer

        ' The saved order is a comma list with one display position per column. It is applied only
        ' when its entry count equals the number of columns just built. For example, "2,0,1" for
        ' three columns shows the third column first. If the count differs, because columns were
        ' added or removed, the stored order is cleared without telling the user.
        If (szIR_Order.Length > 0) Then
            vSubItems = szIR_Order.Split(",".ToCharArray())
            If (vSubItems.Length = ListView_IR.Columns.Count) Then
                ReDim vSubItemOrder(ListView_IR.Columns.Count)
                For nCounter = 0 To vSubItems.Length - 1
                    vSubItemOrder(nCounter) = Integer.Parse(vSubItems(nCounter))
                Next
                Win32API.ListView_SetColumnOrderArray(ListView_IR, vSubItemOrder)
            Else
                m_AppData.USER_OPTION_SET(UserOptionEnum.COLUMNS_IR_ORDER, "")
            End If
        End If

        ' The details list has fixed columns and stays disabled until something else enables it.
        ListView_IR_DETAILS.Columns.Add("Ticket", 80, HorizontalAlignment.Left)
        ListView_IR_DETAILS.Columns.Add("Local Area", 80, HorizontalAlignment.Left)
        ListView_IR_DETAILS.Columns.Add("Stage", 80, HorizontalAlignment.Left)
        ListView_IR_DETAILS.Columns.Add("Member Code", 80, HorizontalAlignment.Left)
        ListView_IR_DETAILS.Columns.Add("Locator", 80, HorizontalAlignment.Left)
        ListView_IR_DETAILS.Columns.Add("Response Date", 80, HorizontalAlignment.Left)
        ListView_IR_DETAILS.Columns.Add("Response", 80, HorizontalAlignment.Left)
        ResizeListViewColumnsToFit(ListView_IR_DETAILS)
        ListView_IR_DETAILS.Enabled = False


        ' AL
        ComboBoxCenter_AL.Items.Add("<All>")
        For Each theCenter As CCustomer_Centers In m_AppData.m_DATA_CUSTOMER_CENTERS
            ComboBoxCenter_AL.Items.Add(theCenter)
        Next
        ComboBoxCenter_AL.SelectedIndex = 0

        ' The AL filter row has a locator label and combo to the right of member code. With a
        ' single center, all four controls shift left by the same nDiff so their spacing stays the
        ' same.
        If (m_AppData.m_DATA_CUSTOMER_CENTERS.Count = 1) Then
            Dim nDiff As Integer = LabelMemberCode_AL.Location.X - LabelCenter_AL.Location.X

            ComboBoxCenter_AL.Enabled = False
            ComboBoxCenter_AL.Visible = False
            LabelCenter_AL.Visible = False
            LabelCenter_AL.Enabled = False
            LabelMemberCode_AL.Left = LabelMemberCode_AL.Left - nDiff
            ComboBoxMemberCode_AL.Left = ComboBoxMemberCode_AL.Left - nDiff
            LabelLocator_AL.Left = LabelLocator_AL.Left - nDiff
            ComboBoxLocator_AL.Left = ComboBoxLocator_AL.Left - nDiff
        End If

        szAL_Cols = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_AL)
        szAL_Order = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_AL_ORDER)
        m_szColumns_AL_Current = szAL_Cols

        ' Uses the same column-building rules as the IR list. Here an "M1" column is headed "AL".
        szColumns = szAL_Cols.Split(",".ToCharArray())
        For Each szColumn In szColumns
            If (szColumn.Length > 0) Then
                theTicketColumn = m_AppData.GET_TICKET_COLUMN(Integer.Parse(szColumn))
                If (theTicketColumn IsNot Nothing) Then
                    If (theTicketColumn.m_col_type = "M1") Then
                        ListView_AL.Columns.Add("AL", 80, HorizontalAlignment.Left)
                    Else
                        ListView_AL.Columns.Add(theTicketColumn.m_col_label, 80, HorizontalAlignment.Left)
                    End If
                End If
            End If
        Next

        ' Unlike the IR list, a saved AL order with the wrong entry count is cleared and the user
        ' is told by a message box.
        If (szAL_Order.Length > 0) Then
            vSubItems = szAL_Order.Split(",".ToCharArray())
            If (vSubItems.Length = ListView_AL.Columns.Count) Then
                ReDim vSubItemOrder(ListView_AL.Columns.Count)
                For nCounter = 0 To vSubItems.Length - 1
                    vSubItemOrder(nCounter) = Integer.Parse(vSubItems(nCounter))
                Next
                Win32API.ListView_SetColumnOrderArray(ListView_AL, vSubItemOrder)
            Else
                m_AppData.USER_OPTION_SET(UserOptionEnum.COLUMNS_AL_ORDER, "")
                MsgBox("AL Column Order setting invalid; resetting to default", MsgBoxStyle.Information)
            End If
        End If

        ListView_AL_DETAILS.Columns.Add("Ticket", 80, HorizontalAlignment.Left)
        ListView_AL_DETAILS.Columns.Add("Local Area", 80, HorizontalAlignment.Left)
        ListView_AL_DETAILS.Columns.Add("Stage", 80, HorizontalAlignment.Left)
        ListView_AL_DETAILS.Columns.Add("Member Code", 80, HorizontalAlignment.Left)
        ListView_AL_DETAILS.Columns.Add("Locator", 80, HorizontalAlignment.Left)
        ListView_AL_DETAILS.Columns.Add("Response Date", 80, HorizontalAlignment.Left)
        ListView_AL_DETAILS.Columns.Add("Response", 80, HorizontalAlignment.Left)
        ResizeListViewColumnsToFit(ListView_AL_DETAILS)
        ListView_AL_DETAILS.Enabled = False

        If (m_AppData.IsEnabled_Clipboard) Then
        End If

        ' messages page; setups list boxes (msgp, ir, al, etc) 
        '
        ListView_MSG.Columns.Add("Date Received", 80, HorizontalAlignment.Left)
        ListView_MSG.Columns.Add("Center", 80, HorizontalAlignment.Left)
        ListView_MSG.Columns.Add("Subject", 80, HorizontalAlignment.Left)

        ' Lists 18 months, newest first, starting with the current month. The month steps down by
        ' one each time and wraps from 0 to 12 while the year drops by one. For example, starting
        ' at month 2 of year Y gives months 2 and 1 of Y, then month 12 of Y-1. Day 1 is always
        ' used, so every DateTime is valid.
        Dim nYear As Integer
        Dim nMonth As Integer
        Dim tsDate As DateTime
        nYear = Now.Year
        nMonth = Now.Month
        For nCounter = 0 To 17
            tsDate = New DateTime(nYear, nMonth, 1)

            ComboBoxMessages.Items.Add(tsDate.ToString("MMMM, yyyy"))
            nMonth = nMonth - 1
            If (nMonth = 0) Then
                nMonth = 12
                nYear = nYear - 1
            End If
        Next
        ComboBoxMessages.SelectedIndex = 0

        ' activity log
        Me.ListViewEventLog.Columns.Add("Date/Time", 80, HorizontalAlignment.Left)
        Me.ListViewEventLog.Columns.Add("Module", 80, HorizontalAlignment.Left)
        Me.ListViewEventLog.Columns.Add("Type", 80, HorizontalAlignment.Left)
        Me.ListViewEventLog.Columns.Add("Event Description", 80, HorizontalAlignment.Left)
        ResizeListViewColumnsToFit(Me.ListViewEventLog)

        Dim dtNow As DateTime
        Dim tsDiff As TimeSpan

        ' build events day drop down
        dtNow = DateTime.Now
        ComboBoxEvents.Items.Add(dtNow.ToString("ddd, MMM d, yyyy"))
        For nCounter = 1 To 31
            dtNow = DateTime.Now
            tsDiff = New TimeSpan(nCounter, 0, 0, 0)
            dtNow = dtNow.Subtract(tsDiff)
            ComboBoxEvents.Items.Add(dtNow.ToString("ddd, MMM d, yyyy"))
        Next
        ComboBoxEvents.SelectedIndex = 0

        ' mail queue
        Me.ListView_MailQueue.Columns.Add("Queued", 80, HorizontalAlignment.Left)
        Me.ListView_MailQueue.Columns.Add("Center", 80, HorizontalAlignment.Left)
        Me.ListView_MailQueue.Columns.Add("Ticket", 80, HorizontalAlignment.Left)
        Me.ListView_MailQueue.Columns.Add("Account", 80, HorizontalAlignment.Left)
        Me.ListView_MailQueue.Columns.Add("Subject", 80, HorizontalAlignment.Left)
        Me.ListView_MailQueue.Columns.Add("Attempts", 80, HorizontalAlignment.Left)
        Me.ListView_MailQueue.Columns.Add("Last Attempt", 80, HorizontalAlignment.Left)
        Me.ListView_MailQueue.Columns.Add("Last Error", 80, HorizontalAlignment.Left)

        ' positive response queue
        Me.ListView_PosRespQueue.Columns.Add("Queued", 80, HorizontalAlignment.Left)
        Me.ListView_PosRespQueue.Columns.Add("Center", 80, HorizontalAlignment.Left)
        Me.ListView_PosRespQueue.Columns.Add("Ticket Number", 80, HorizontalAlignment.Left)
        Me.ListView_PosRespQueue.Columns.Add("Member Code", 80, HorizontalAlignment.Left)
        Me.ListView_PosRespQueue.Columns.Add("Response", 80, HorizontalAlignment.Left)
        Me.ListView_PosRespQueue.Columns.Add("By", 80, HorizontalAlignment.Left)
        Me.ListView_PosRespQueue.Columns.Add("Attempts", 80, HorizontalAlignment.Left)
        Me.ListView_PosRespQueue.Columns.Add("Last Attempt", 80, HorizontalAlignment.Left)
        Me.ListView_PosRespQueue.Columns.Add("Last Error", 80, HorizontalAlignment.Left)

        ' eod audits
        Me.ListView_EOD_Audits.Columns.Add("Center", 80, HorizontalAlignment.Left)
        Me.ListView_EOD_Audits.Columns.Add("Date", 80, HorizontalAlignment.Left)
        Me.ListView_EOD_Audits.Columns.Add("Title", 80, HorizontalAlignment.Left)
        Me.ListView_EOD_Audits.Columns.Add("Summary", 80, HorizontalAlignment.Left)

        Dim theParts As String()

        Dim szValueKey As String
        ' Each stats entry is split at the first space into a key and a value, and the value may
        ' itself contain spaces. Characters 0–3 of the key are parsed as the year and characters
        ' 5–6 as the month, so month 7 of year Y shows as "July, Y (value)". An entry with no
        ' space is skipped. Any parse or range error is caught and ignored, so only that entry is
        ' dropped.
        For Each szValueKey In m_AppData.m_DATA_CUSTOMER_EOD_STATS
            Try
                theParts = szValueKey.Split(" ".ToCharArray(), 2)
                If (theParts.Length = 2) Then ' key (yyyy-mm), value (date; special delimiter)
                    nYear = Integer.Parse(theParts(0).Substring(0, 4))
                    nMonth = Integer.Parse(theParts(0).Substring(5, 2))

                    tsDate = New DateTime(nYear, nMonth, 1)

                    ComboBoxEODAuditMonth.Items.Add(tsDate.ToString("MMMM, yyyy") _
                                                    & " (" & theParts(1) & ")")
                End If
            Catch ex As Exception

            End Try

        Next
        ' The selection is set only when at least one entry was added. Setting SelectedIndex 0 on
        ' an empty combo would throw.
        If (ComboBoxEODAuditMonth.Items.Count > 0) Then
            ComboBoxEODAuditMonth.SelectedIndex = 0
        End If

        ' map page ; setup graph and combos
        '
        Me.Panel_LatLong.Text = String.Empty
        Me.Panel_County.Text = String.Empty
        Dim bmp As Image
        ' The map starts as a blank 24-bit bitmap the size of the map control at the moment this
        ' runs.
        bmp = New Bitmap(m_Map.Width, m_Map.Height, PixelFormat.Format24bppRgb)
        m_Map.Image = bmp

        ComboBoxMAP_Source.Items.Add("<None>")
        ' Locators get no "IR" source. Item positions therefore depend on user type: "AL" is at
        ' index 1 for locators and index 2 for everyone else. Index 0, "<None>", is selected at
        ' first.
        If (m_AppData.m_UserType <> AppData.UserType.Locator) Then
            ComboBoxMAP_Source.Items.Add("IR")
        End If
        ComboBoxMAP_Source.Items.Add("AL")

        ComboBoxMAP_Source.Items.Add("Search")
        ComboBoxMAP_Source.SelectedIndex = 0

        ComboBoxMAP_SourceScope.Items.Add("All Data")
        ComboBoxMAP_SourceScope.Items.Add("Current View")
        ComboBoxMAP_SourceScope.Items.Add("Selected")
        ComboBoxMAP_SourceScope.SelectedIndex = 0

        ' The combo holds center abbreviations, not center objects, so m_szCenter is matched
        ' against these abbreviation strings. With exactly one center it is selected and the combo
        ' is locked, since there is nothing to choose.
        For Each objCenter As CCustomer_Centers In m_AppData.m_DATA_CUSTOMER_CENTERS
            ComboBoxMAP_Center.Items.Add(m_AppData.GET_CENTER_ABBREV(objCenter.m_center_id))
        Next
        If (ComboBoxMAP_Center.Items.Count = 1) Then
            ' one item; force it as we cannot change otherwise
            ComboBoxMAP_Center.SelectedIndex = 0
            ComboBoxMAP_Center.Enabled = False
        Else
            ' multiple items; match to user's current default center
            ComboBoxMAP_Center.SelectedItem = m_AppData.m_szCenter
        End If

        '
        ' overview (welcome screen)
        '

        UPDATE_OverviewGraph()

        ' setup local areas control filter
        Dim theLocalArea As CCustomer_LocalAreas = Nothing
        Dim theLocalAreaAssigned As CCustomer_LocalAreas = Nothing

        ' Only administrators get a filled local area filter. Index 0, "<All Local Areas>", is
        ' selected first, and each local area object follows. Operators and locators leave it
        ' empty, and for them the combo was already hidden above.
        Select Case (m_AppData.m_UserType)
            Case AppData.UserType.Administrator
                ' Local Areas (Filter)
                ComboBox_Welcome_LocalAreaFilter.Items.Add("<All Local Areas>")
                For Each theLocalArea In m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS
                    ComboBox_Welcome_LocalAreaFilter.Items.Add(theLocalArea)
                Next
                ComboBox_Welcome_LocalAreaFilter.SelectedIndex = 0

            Case AppData.UserType.Operator

            Case AppData.UserType.Locator

        End Select

        ' populate local area + locator data
        UPDATE_OverviewLocators()

        ' reports
        Me.ListViewReports.Columns.Add("Account", 80, HorizontalAlignment.Left)
        Me.ListViewReports.Columns.Add("Queued", 80, HorizontalAlignment.Left)
        Me.ListViewReports.Columns.Add("Status", 80, HorizontalAlignment.Left)
        Me.ListViewReports.Columns.Add("Done", 80, HorizontalAlignment.Left)
        Me.ListViewReports.Columns.Add("Processed", 80, HorizontalAlignment.Left)
        Me.ListViewReports.Columns.Add("Report Name", 80, HorizontalAlignment.Left)
        Me.ListViewReports.Columns.Add("Report Title", 80, HorizontalAlignment.Left)

        ' hide ui items not enabled (typically for locators)
        If (Not m_AppData.GET_USES_POSITIVE_RESPONSE) Then
            Task_ADMIN_PosRespCodes.Visible = False
            Task_ADMIN_PosRespCodes.Enabled = False
        End If

        Select Case (m_AppData.m_UserType)
            Case AppData.UserType.Administrator
                ' Each customer feature flag that is off hides and disables the matching admin
                ' tools. Because these set Visible to False, the menu layout at the end closes up
                ' the gaps they leave.
                If (Not m_AppData.m_CUSTOMER.m_enable_autocomplete) Then
                    Me.LabelTool_AutoComplete.Visible = False : Me.LabelTool_AutoComplete.Enabled = False
                    Me.Task_ADMIN_AutoComplete.Visible = False : Me.Task_ADMIN_AutoComplete.Enabled = False
                End If
                If (Not m_AppData.m_CUSTOMER.m_enable_edit_members) Then
                    Me.Task_ADMIN_MemberCodes.Visible = False : Me.Task_ADMIN_MemberCodes.Enabled = False
                End If
                If (Not m_AppData.m_CUSTOMER.m_enable_edit_resp_codes) Then
                    Me.Task_ADMIN_RespCodes.Visible = False : Me.Task_ADMIN_RespCodes.Enabled = False
                    Me.Task_ADMIN_PosRespCodes.Visible = False : Me.Task_ADMIN_PosRespCodes.Enabled = False
                End If
                If (Not m_AppData.m_CUSTOMER.m_enable_local_areas) Then
                    Me.LabelTool_LocalArea.Visible = False : Me.LabelTool_LocalArea.Enabled = False
                    Me.Task_ADMIN_LocalAreas.Visible = False : Me.Task_ADMIN_LocalAreas.Enabled = False
                    Me.Task_ADMIN_AreaAssign.Visible = False : Me.Task_ADMIN_AreaAssign.Enabled = False
                    Me.Task_ADMIN_AreaAssignGrids.Visible = False : Me.Task_ADMIN_AreaAssignGrids.Enabled = False
                End If

            Case AppData.UserType.Operator
                ' (hide admins)
                Group_Admin.Enabled = False
                Group_Admin.Visible = False

            ' Locators lose the admin and status event groups and the IR task. The assign toolbar
            ' button is relabelled to "Reassign Locator".
            Case AppData.UserType.Locator
                ' (hide admins &  status events)
                Group_Admin.Enabled = False
                Group_Admin.Visible = False
                Group_StatusEvents.Enabled = False
                Group_StatusEvents.Visible = False
                ' (hide locator items )
                Task_TM_IR.Enabled = False
                Task_TM_IR.Visible = False
                Toolbar_Tool_AssignLocator.Text = "Reassign Locator"

        End Select

        ' The clipboard task and its counter stay only when the clipboard feature is enabled. In
        ' that case its own setup runs here.
        If (m_AppData.IsEnabled_Clipboard) Then
            INIT_Locator_Clipboard()
        Else
            Task_TM_Clipboard.Visible = False
            Task_TM_Clipboard.Enabled = False
            Me.Label_CounterClipboard.Visible = False
        End If

        ' menu layout +- freeze
        ' helper button columns; admin menu
        Dim ctrlItems As Control() = {Label_PrimarySetup, _
                                      Task_ADMIN_Users, _
                                      Task_ADMIN_MemberCodes, Task_ADMIN_RespCodes, Task_ADMIN_PosRespCodes, _
                                      Task_ADMIN_Options, _
                                      LabelTool_AutoComplete, Task_ADMIN_AutoComplete, _
                                      LabelTool_LocalArea, Task_ADMIN_LocalAreas, _
                                      Task_ADMIN_AreaAssign, Task_ADMIN_AreaAssignGrids, _
                                      LabelTool_AutoAssign, Task_ADMIN_AutoAssign, Task_ADMIN_AutoAssignGrids _
                                     }
        HELER_LayoutMenuControls(Group_Admin, ctrlItems)
    End Sub

    ''' <summary>
    ''' Stacks controls vertically inside a collapsible panel and sizes the panel to fit.
    ''' theItems(0) keeps its position, and each later item is placed 1 pixel below the bottom of
    ''' the last visible item before it. A hidden item gets the current Top but does not move it
    ''' down, so the next visible item takes its place. For example, anchor Top 0 and Height 20
    ''' gives 21. A visible item of height 20 goes to Top 21 and moves the mark to 42. A hidden item
    ''' then also gets 42, and the next visible item lands at 42. The panel height becomes the final
    ''' mark plus 8. With fewer than two items nothing changes.
    ''' </summary>
    Private Sub HELER_LayoutMenuControls(ByVal PNL As CollapsiblePanel, ByVal theItems() As Control)

        If (theItems.Length <= 1) Then Exit Sub
        Dim new_bottom As Integer = (theItems(0).Top + theItems(0).Height) + 1

        Dim loop_menu As Integer

        For loop_menu = 1 To theItems.Length - 1
            theItems(loop_menu).Top = new_bottom
            If (theItems(loop_menu).Visible) Then new_bottom += (theItems(loop_menu).Height + 1)
        Next

        PNL.SetPanelHeight(new_bottom + 8)
        ' The parent is invalidated so the area around the resized panel is repainted with the new
        ' height.
        PNL.Parent.Invalidate()
    End Sub

End Class
