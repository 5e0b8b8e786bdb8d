' Keeps the main form's controls in step with the state held in m_AppData and with the task panel
' that m_TASK currently refers to. UpdateUI is the central refresh. It returns at once while
' m_bIgnoreUpdateUI is set. Otherwise it rewrites the title and user labels, enables or disables
' toolbar tools and buttons from the active list view's selection counts and the online flag, and
' finally resizes the top of the left menu panel. RefreshUI_Clipboard_Ticket finds a clipboard row
' by ticket id and rebuilds it through RefreshUI_Clipboard_Item, which can also drop completed
' tickets. RefreshUI_UserButtons lays out the four user response buttons and labels, and UpdateUI
' later relies on the Visible state it sets.
Imports System.Math
Imports System.Reflection

Imports System.Runtime.InteropServices


Imports System.Drawing.Color

Imports System.Data.SqlClient

Imports WebTMS.Forms
Imports WebTMS.Data
Imports WebTMS.Forms.Layout
Imports WebTMS.Forms.Layout.ColorScheme
Imports WebTMS.Forms.Controls

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

    Private Sub UpdateUI()
        Dim bOnline As Boolean
        Dim nY As Integer
        Dim s_TITLE_VERSION As String

        ' The online flag is captured once, so every tool below that needs a connection is judged
        ' against the same value throughout this pass.
        bOnline = m_AppData.ONLINE

        ' Callers set m_bIgnoreUpdateUI to stop this refresh entirely, for example while they fill
        ' lists in bulk, so no label or tool changes until it is cleared.
        If m_bIgnoreUpdateUI Then
            Exit Sub
        End If

        ' The version comes from the running assembly's metadata rather than a constant, so the
        ' title follows whatever build is executing.
        s_TITLE_VERSION = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()

        Me.Text = String.Format("WebTMS {0} v{1} [{2}]", m_AppData.m_UserType.ToString, s_TITLE_VERSION, m_AppData.m_szServerHostname)
        Me.LabelOSVersion.Text = "OS v" & System.Environment.OSVersion.Version.ToString()

        ' ***** DESKTOP *****
        Label_OVERVIEW_CustomerName.Text = m_AppData.m_CUSTOMER.m_company_name
        ' With zero or one local area configured for the customer, the area name adds nothing and
        ' is left out of the user line.
        If m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS.Count <= 1 Then
            Label_OVERVIEW_User.Text = String.Format("{0} [{1}] - Last Login: {2}", m_AppData.m_USER.m_account, m_AppData.m_UserType.ToString, m_AppData.m_USER.m_last_on.ToString("g"))
        Else
            Dim s_Area As String
            ' The area name is looked up from the user's area id only when several areas exist.
            s_Area = m_AppData.GET_CUSTOMER_LOCAL_AREA_NAME(m_AppData.m_USER.m_area_id)

            Label_OVERVIEW_User.Text = String.Format("{0} [{1}]  Local Area: {2}  - Last Login: {3}", m_AppData.m_USER.m_account, m_AppData.m_UserType.ToString, s_Area, m_AppData.m_USER.m_last_on.ToString("g"))

        End If
        ' The server host is appended to whichever of the two formats was chosen above, so both
        ' variants end with it.
        Label_OVERVIEW_User.Text = String.Format("{0} - Server: {1}", Label_OVERVIEW_User.Text, m_AppData.ServerHostname)

        ' DESKTOP INFORMATIONAL
        Tool_SEND_ATTACHMENTS.Visible = m_AppData.QueueFileAttachment_HaveAnyInQ()

        ' Tasks are compared by object identity with Is, so m_TASK must hold one of these exact
        ' task instances for any branch to run.
        If m_TASK Is Task_TM_IR Then
            ' ****************************************************
            ' * IR Task
            ' ****************************************************
            Dim bHave1 As Boolean
            Dim bHaveAny As Boolean
            Dim btn As Button

            bHave1 = (ListView_IR.SelectedItems.Count = 1)
            bHaveAny = (ListView_IR.SelectedItems.Count > 0)

            ' Only buttons made visible by RefreshUI_UserButtons are touched, so unconfigured
            ' slots stay hidden and disabled. Silver marks a disabled button and White an enabled
            ' one.
            For Each btn In New Button() {btnIR_F1, btnIR_F2, btnIR_F3, btnIR_F4}
                If btn.Visible Then
                    If bHaveAny Then
                        btn.Enabled = True
                        btn.BackColor = System.Drawing.Color.White
                    Else
                        btn.Enabled = False
                        btn.BackColor = System.Drawing.Color.Silver
                    End If
                End If
            Next

            ' ***************************
            ' * Tools
            ' ***************************

            Toolbar_Tool_AssignLocator.Enabled = bHaveAny And bOnline
            ' Posting a response requires a selection but not a connection, unlike assigning,
            ' printing and exporting, which also need bOnline.
            Toolbar_Tool_PostResponse.Enabled = bHaveAny
            ' Viewing needs exactly one selected ticket, because bHave1 is false for zero or for
            ' two or more selections.
            Toolbar_Tool_View.Enabled = bHave1 And bOnline

            Toolbar_Tool_Print.Enabled = bHaveAny And bOnline
            Toolbar_Tool_ExportPoly.Enabled = bHaveAny And bOnline

            ' The count label distinguishes none, singular and plural. For example, 5 items shows
            ' "5 Tickets".
            Select Case ListView_IR.Items.Count
                Case 0
                    Label_Tickets_IR.Text = "No Tickets"
                Case 1
                    Label_Tickets_IR.Text = "1 Ticket"
                Case Else
                    Label_Tickets_IR.Text = String.Format("{0} Tickets", ListView_IR.Items.Count)
            End Select

        ElseIf m_TASK Is Task_TM_AL Then
            ' ****************************************************
            ' * AL Task
            ' ****************************************************
            Dim bHave1 As Boolean
            Dim bHaveAny As Boolean
            Dim btn As Button

            bHave1 = (ListView_AL.SelectedItems.Count = 1)
            bHaveAny = ListView_AL.SelectedItems.Count > 0

            ' Unlike the IR loop, this one writes Enabled and BackColor only when the state
            ' actually changes, which avoids needless repaints on each refresh.
            For Each btn In New Button() {btnAL_F1, btnAL_F2, btnAL_F3, btnAL_F4}
                If btn.Visible Then
                    If bHaveAny Then
                        If Not btn.Enabled Then
                            btn.Enabled = True
                            btn.BackColor = System.Drawing.Color.White
                        End If
                    Else
                        If btn.Enabled Then
                            btn.Enabled = False
                            btn.BackColor = System.Drawing.Color.Silver
                        End If
                    End If
                End If
            Next

            ' disable user buttons if none selected..

            ' ***************************
            ' * Tools
            ' ***************************

            Toolbar_Tool_View.Enabled = bHave1

            ' Users who are not locators may reassign whenever tickets are selected and the form
            ' is online. Locators may do so only when the customer option LOC_CAN_REASSIGN reads
            ' exactly "1"; any other value keeps the tool disabled.
            If m_AppData.m_UserType <> AppData.UserType.Locator Then
                Toolbar_Tool_AssignLocator.Enabled = bHaveAny And bOnline
            Else
                If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_REASSIGN) = "1" Then
                    Toolbar_Tool_AssignLocator.Enabled = bHaveAny And bOnline
                Else
                    Toolbar_Tool_AssignLocator.Enabled = False
                End If
            End If

            Toolbar_Tool_PostResponse.Enabled = bHaveAny

            Toolbar_Tool_Print.Enabled = bHaveAny And bOnline
            Toolbar_Tool_ExportPoly.Enabled = bHaveAny And bOnline
            Toolbar_Tool_Clipboard.Enabled = bHaveAny

            Select Case ListView_AL.Items.Count
                Case 0
                    Label_Tickets_AL.Text = "No Tickets"
                Case 1
                    Label_Tickets_AL.Text = "1 Ticket"
                Case Else
                    Label_Tickets_AL.Text = String.Format("{0} Tickets", ListView_AL.Items.Count)
            End Select

        ElseIf m_TASK Is Task_TM_Clipboard Then
            ' ****************************************************
            ' * Clipboard Task
            ' ****************************************************
            Dim bHave1 As Boolean
            Dim bHave2 As Boolean
            Dim bHaveAny As Boolean
            Dim btn As Button

            bHave1 = (ListView_Clipboard.SelectedItems.Count = 1)
            bHave2 = (ListView_Clipboard.SelectedItems.Count = 2)
            bHaveAny = (ListView_Clipboard.SelectedItems.Count > 0)

            For Each btn In New Button() {btnAL_F1, btnAL_F2, btnAL_F3, btnAL_F4}
                If btn.Visible Then
                    If bHaveAny Then
                        If Not btn.Enabled Then
                            btn.Enabled = True
                            btn.BackColor = System.Drawing.Color.White
                        End If
                    Else
                        If btn.Enabled Then
                            btn.Enabled = False
                            btn.BackColor = System.Drawing.Color.Silver
                        End If
                    End If
                End If
            Next

            ' The map button accepts one or two selected tickets; three or more selections disable
            ' it.
            btnClipboard_GoogleMap.Enabled = bHave1 Or bHave2

            ' disable user buttons if none selected..

            ' ***************************
            ' * Tools
            ' ***************************

            Toolbar_Tool_View.Enabled = bHave1

            If m_AppData.m_UserType <> AppData.UserType.Locator Then
                Toolbar_Tool_AssignLocator.Enabled = bHaveAny And bOnline
            Else
                If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_REASSIGN) = "1" Then
                    Toolbar_Tool_AssignLocator.Enabled = bHaveAny And bOnline
                Else
                    Toolbar_Tool_AssignLocator.Enabled = False
                End If
            End If

            Toolbar_Tool_PostResponse.Enabled = bHaveAny

            Toolbar_Tool_Print.Enabled = bHaveAny And bOnline
            Toolbar_Tool_Clipboard.Enabled = bHaveAny

            Select Case ListView_Clipboard.Items.Count
                Case 0
                    Label_Tickets_Clipboard.Text = "No Tickets"
                Case 1
                    Label_Tickets_Clipboard.Text = "1 Ticket"
                Case Else
                    Label_Tickets_Clipboard.Text = String.Format("{0} Tickets", ListView_Clipboard.Items.Count)
            End Select

            ' Refresh is tied only to the connection here and does not depend on the selection.
            Toolbar_Tool_Refresh.Enabled = bOnline

            ' ****
            Dim nSelectedCount As Integer
            nSelectedCount = ListView_Clipboard.SelectedItems.Count

            ' The text pane and the sticky checkbox are filled only for a single selection. With
            ' none or several selected, a placeholder is shown and the checkbox is cleared and
            ' locked, so it never shows a value that belongs to no single ticket.
            If Not bHave1 Then
                If Not bHaveAny Then
                    txtClipboardTicketText.Text = "  (No Ticket Selected)"
                Else
                    txtClipboardTicketText.Text = "  (Multiple Tickets Selected)"
                End If
                CheckBoxClipboardSticky.Enabled = False
                CheckBoxClipboardSticky.Checked = False
            Else
                Dim LVI As System.Windows.Forms.ListViewItem
                Dim CT As CClipboardTicket

                ' ticket tab
                LVI = ListView_Clipboard.SelectedItems.Item(0)
                ' The item's Tag is expected to hold the CClipboardTicket that the row was built
                ' from.
                CT = LVI.Tag

                txtClipboardTicketText.Text = CT.GetTicketText()
                CheckBoxClipboardSticky.Enabled = True
                ' The checkbox mirrors the ticket's keep-on-clipboard flag, which
                ' RefreshUI_Clipboard_Item checks before removing completed tickets.
                CheckBoxClipboardSticky.Checked = CT.m_bKeepOnClipboard
            End If

            ' ***
            btnClipboard_MoveUp.Enabled = bHave1
            ' Reordering acts on exactly one row, so all four move buttons share the bHave1
            ' condition.
            btnClipboard_MoveDown.Enabled = bHave1
            btnClipboard_MoveTop.Enabled = bHave1
            btnClipboard_MoveBottom.Enabled = bHave1

        Else
            If m_TASK Is Task_TM_Messages Then
                ' ****************************************************
                ' * MESSAGES
                ' ****************************************************
                ComboBoxMessages.Enabled = bOnline

                Toolbar_Tool_View.Enabled = (ListView_MSG.SelectedItems.Count = 1) And bOnline
            ElseIf m_TASK Is Task_TM_TicketSearch Then
                ' ****************************************************
                ' * TICKET SEARCH
                ' ****************************************************
                Toolbar_Tool_View.Enabled = (ListView_TicketSearch.SelectedItems.Count = 1) And bOnline
                ' Print and export accept any non-empty selection, while view requires exactly
                ' one, and all three need the connection.
                Toolbar_Tool_Print.Enabled = (ListView_TicketSearch.SelectedItems.Count >= 1) And bOnline
                Toolbar_Tool_ExportPoly.Enabled = (ListView_TicketSearch.SelectedItems.Count >= 1) And bOnline
                ' Copy depends on the result list having items at all, not on any selection.
                Toolbar_Tool_TicketSearchCopy.Enabled = (ListView_TicketSearch.Items.Count > 0)

            ElseIf m_TASK Is Task_TM_Map Then
                ' ****************************************************
                ' * MAP
                ' ****************************************************
                Dim bHaveTickets As Boolean

                ' m_nMapSelectedTickets is maintained by the map code; only its being above zero
                ' matters for assigning.
                bHaveTickets = (m_nMapSelectedTickets > 0)

                Toolbar_Tool_AssignLocator.Enabled = (bHaveTickets) And bOnline

                Map_Tool_Zoom_State.Enabled = m_MAP_ENABLED
                Map_CheckTool_Zoom_County.Enabled = m_MAP_ENABLED
                ' The level menu needs the map to be enabled and the zoom stage to be MapView. The
                ' other map tools need only m_MAP_ENABLED.
                Map_MenuTool_Level.Enabled = (m_MAP_ENABLED) AndAlso (m_ZoomStage = ZoomStage.MapView)
                Map_CheckTool_Move.Enabled = m_MAP_ENABLED
                Map_CheckTool_Select.Enabled = m_MAP_ENABLED
                Map_CheckTool_Ticket.Enabled = m_MAP_ENABLED

                ' The selected-tickets button doubles as a counter. It reads "None" and is
                ' disabled at zero, and otherwise shows the count, for example "3".
                If m_nMapSelectedTickets = 0 Then
                    btnMapSelectedTickets.Enabled = False
                    btnMapSelectedTickets.Text = "None"
                Else
                    btnMapSelectedTickets.Enabled = True
                    btnMapSelectedTickets.Text = m_nMapSelectedTickets.ToString()
                End If

                Dim bLayerMenu As Boolean
                ' The layers menu is offered only at the MapView stage and only when the user has
                ' at least one layer.
                bLayerMenu = (m_ZoomStage = ZoomStage.MapView) AndAlso (m_MAP_USER_LAYERS.Count > 0)
                Map_Tool_Layers.Enabled = bLayerMenu

            ElseIf m_TASK Is Task_STATUS_EOD_Audit Then
                ' ****************************************************
                ' * EOD_Audit
                ' ****************************************************
                Dim nSelCount As Integer

                ' Printing audits works for any selection, while viewing needs exactly one.
                nSelCount = ListView_EOD_Audits.SelectedItems.Count()
                Toolbar_Tool_View.Enabled = (nSelCount = 1)
                ComboBoxEODAuditMonth.Enabled = bOnline

                btnPrintEODAudits.Enabled = (nSelCount > 0)

            ElseIf m_TASK Is Task_STATUS_EventLog Then
                ' ****************************************************
                ' * EVENT LOG
                ' ****************************************************
                ComboBoxEvents.Enabled = bOnline
            ElseIf m_TASK Is Task_TM_Welcome Then
                ' The settings button's visibility is decided elsewhere; here it is only enabled
                ' while online, and only if it is shown.
                If Me.btnLocatorSettings.Visible Then
                    btnLocatorSettings.Enabled = bOnline
                End If
            ElseIf m_TASK Is Task_STATUS_EMailQueue Then
                ' ****************************************************
                ' * E-MAIL QUEUE
                ' ****************************************************
                Toolbar_Tool_Delete.Enabled = ListView_MailQueue.SelectedItems.Count > 0
            End If

        End If

        With Tool_ONLINE
            ' The panel height is taken from the bottom of the lowest visible tool plus a 5 pixel
            ' gap. Each later visible tool overwrites nY, so the checks must stay in top-to-bottom
            ' order. For example, an emergency tool at Y=100 with height 30 gives 135.
            nY = .Location.Y + .Height + 5
        End With

        If Me.Tool_SEND_ATTACHMENTS.Visible Then
            With Tool_SEND_ATTACHMENTS
                nY = .Location.Y + .Height + 5
            End With
        End If

        If Tool_EMERGENCY.Visible Then
            With Tool_EMERGENCY
                nY = .Location.Y + .Height + 5
            End With
        End If

        ' The height is assigned only when it differs, so an unchanged layout does not trigger a
        ' resize on every refresh.
        If Me.Panel_LEFT_MENU_TOP.Height <> nY Then
            Me.Panel_LEFT_MENU_TOP.Height = nY
        End If

    End Sub

    ''' <summary>
    ''' Scans the clipboard list for the row whose ticket has the given id and rebuilds that row.
    ''' Nothing is returned when no row matches. Because LVI_X is passed ByRef, a row that removes
    ''' itself as completed also comes back as Nothing.
    ''' </summary>
    Private Function RefreshUI_Clipboard_Ticket(ByVal nTID As Integer) As ListViewItem
        Dim LVI_X As System.Windows.Forms.ListViewItem
        Dim CT As CClipboardTicket

        For Each LVI_X In ListView_Clipboard.Items
            ' Every row's Tag must be a CClipboardTicket, or the id comparison cannot be made.
            CT = LVI_X.Tag
            If CT.m_nTID = nTID Then
                ' Only the first matching row is refreshed, and the search stops there.
                RefreshUI_Clipboard_Item(LVI_X)
                Return LVI_X
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds one clipboard row's icon and subitems from its ticket's data row, in the column
    ''' order from the user's AL column option. LVI is ByRef so the caller sees either the item
    ''' returned by the column helper or Nothing after removal.
    ''' </summary>
    Private Sub RefreshUI_Clipboard_Item(ByRef LVI As System.Windows.Forms.ListViewItem)
        Dim CT As CClipboardTicket

        CT = LVI.Tag
        Dim szColumnsList As String
        ' The clipboard list reuses the AL column layout option rather than a setting of its own.
        szColumnsList = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_AL)

        Dim aszColumns As String()
        ' Empty entries survive the split, for example "3,,7" gives "3", "" and "7". The loop
        ' below skips the blank ones.
        aszColumns = szColumnsList.Split(",".ToCharArray) ' ^^^ By using the New Char() {0} instead of ",", the results are similar, but blank items are returned for each blank..

        Dim ic_STATUS_rows() As DataRow
        Dim ic_RESPONSES_rows() As DataRow
        Dim ic_TICKET_STATUS_row As DataRow

        ic_TICKET_STATUS_row = CT.GetTicketDataRow

        Dim bFirst As Boolean
        bFirst = True

        ' The child relations "STATUS" and "RESPONSES" must exist on the ticket row's table for
        ' these calls to succeed.
        ic_STATUS_rows = ic_TICKET_STATUS_row.GetChildRows("STATUS")
        ic_RESPONSES_rows = ic_TICKET_STATUS_row.GetChildRows("RESPONSES")

        ' Returning here leaves the row's existing subitems untouched, because the clear below has
        ' not run yet.
        If ic_STATUS_rows.Length <> 1 Then
            ' new STATUS record does not exist for this ticket.. Can happen when NEW tickets are received.
            Exit Sub
        End If

        ' Subitems are cleared before the rebuild so that columns are appended fresh, not added
        ' after the stale ones.
        LVI.SubItems.Clear()

        ' The icon is recomputed from the clipboard state only when the clipboard feature is
        ' enabled; otherwise the current image index is kept.
        If m_AppData.IsEnabled_Clipboard Then
            LVI.ImageIndex = m_AppData.m_CLIPBOARD.GetClipboardImageIndex(CT.m_nTID, _
                                                        m_AppData.ServerUsername, _
                                                        m_AppData.m_OFFLINE_RESPONSE_QUEUE)
        End If

        If LVI.ImageIndex = 4 Then
            ' COMPLETE DONE;
            If (Not CT.m_bKeepOnClipboard) AndAlso (m_AppData.USER_OPTION_GET(UserOptionEnum.CLIPBOARD_REMOVE_COMPLETED) = "1") Then
                ' remove the ticket..
                LVI.Remove()
                ' The ticket is removed from both the list view and the clipboard store. Nulling
                ' the ByRef item tells the caller that the row is gone.
                m_AppData.m_CLIPBOARD.RemoveTicket(CT.m_nTID, True)
                CT = Nothing
                LVI = Nothing
                Exit Sub
            End If
        End If

        Dim szItemText As String
        Dim tcol As CTM_Ticket_Columns
        Dim ti As System.DateTime

        For Each idx_s As String In aszColumns
            If idx_s.Length > 0 Then
                ' Each entry must parse as an integer, because Integer.Parse throws otherwise. An
                ' id with no known column definition is silently skipped.
                tcol = m_AppData.GET_TICKET_COLUMN(Integer.Parse(idx_s))

                If Not tcol Is Nothing Then
                    ' The column type decides how the field is formatted. "T1" joins ticket and
                    ' revision, for example "123-2". "B" maps the flag to "Y" or "N". "DL" and
                    ' "DS" format dates, with and without the time. "PR" and "VW" show "-" when
                    ' the STATUS value is null.
                    Select Case tcol.m_col_type
                        Case "T1" ' original ticket_id
                            ' The column helper's returned item replaces LVI, and bFirst tells it
                            ' whether this is the first column written.
                            LVI = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, LVI, String.Format("{0}-{1}", ic_TICKET_STATUS_row.Item("ticket"), ic_TICKET_STATUS_row.Item("revision")), bFirst)
                        Case "M1" ' member codes
                            LVI = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, LVI, GET_RESPONSE_MEMBERS_LIST(ic_RESPONSES_rows, "AL"), bFirst)
                        Case "B" ' follow-up flag
                            LVI = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, LVI, CStr(IIf(CBool(ic_TICKET_STATUS_row.Item(tcol.m_col_field)), "Y", "N")), bFirst)
                        Case "S" ' other string
                            LVI = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, LVI, CStr(ic_TICKET_STATUS_row.Item(tcol.m_col_field)), bFirst)
                        Case "DL" ' Date & Time
                            ti = ic_TICKET_STATUS_row.Item(tcol.m_col_field)
                            LVI = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, LVI, ti.ToString("yyyy/MM/dd HH:mm"), bFirst)
                        Case "DS" ' date only
                            ti = ic_TICKET_STATUS_row.Item(tcol.m_col_field)
                            LVI = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, LVI, ti.ToString("yyyy/MM/dd"), bFirst)
                        Case "I" ' Integer column
                            LVI = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, LVI, CInt(ic_TICKET_STATUS_row.Item(tcol.m_col_field)).ToString, bFirst)
                        Case "PR"
                            If ic_STATUS_rows(0).Item("printed_last") Is DBNull.Value Then
                                LVI = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, LVI, "-", bFirst)
                            Else
                                ti = ic_STATUS_rows(0).Item("printed_last")
                                szItemText = String.Format("{0} by {1}", ti.ToString("yyyy-MM-dd HH:mm"), ic_STATUS_rows(0).Item("printed_last_by"))
                                LVI = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, LVI, szItemText, bFirst)
                            End If
                        Case "VW"
                            If ic_STATUS_rows(0).Item("viewed_last") Is DBNull.Value Then
                                LVI = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, LVI, "-", bFirst)
                            Else
                                ti = ic_STATUS_rows(0).Item("viewed_last")
                                szItemText = String.Format("{0} by {1}", ti.ToString("yyyy-MM-dd HH:mm"), ic_STATUS_rows(0).Item("viewed_last_by"))
                                LVI = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, LVI, szItemText, bFirst)
                            End If
                        Case Else
                            ' Unrecognised column types still produce a visible "<Error>" cell, so
                            ' later columns keep their positions.
                            LVI = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, LVI, "<Error>", bFirst)
                    End Select
                    ' bFirst clears only after a column is actually written. Blank or unknown ids
                    ' therefore do not consume the first position.
                    bFirst = False
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reloads the member-code, locator and local-area filter combos for the map, IR and AL panels.
    ''' Each combo gets a leading "&lt;No Filter&gt;" entry.
    ''' </summary>
    Private Sub RefreshUI_ComboControls()
        ' ComboBox_CustomerProperty
        HELPER_Refresh_MemberCode_Combo(ComboBoxMAP_Member, True, "<No Filter>")
        HELPER_Refresh_MemberCode_Combo(ComboBoxMemberCode_IR, True, "<No Filter>")
        HELPER_Refresh_MemberCode_Combo(ComboBoxMemberCode_AL, True, "<No Filter>")

        HELPER_Refresh_Locator_Combo(ComboBoxLocator_AL, True, "<No Filter>")
        HELPER_Refresh_Locator_Combo(ComboBoxMAP_Locator, True, "<No Filter>")

        HELPER_Refresh_LocalArea_Combo(ComboBoxMAP_LocalArea, True, "<No Filter>")

    End Sub

    ''' <summary>
    ''' Lays out the four user response buttons and their labels, left to right, from the user
    ''' options. IR and AL panels get identical positions, text and widths. Slots without a code are
    ''' hidden and disabled, which UpdateUI respects.
    ''' </summary>
    Private Sub RefreshUI_UserButtons()
        ' **** I N C O M I N G . . . . 
        ' **** I N C O M I N G . . . . 
        ' **** I N C O M I N G . . . . 

        Dim nX As Integer
        Dim aIR_BTN As Button()
        Dim aAL_BTN As Button()

        Dim nMS As Integer
        Dim fMS As SizeF
        Dim fForBTN As SizeF
        Dim szItem As String
        Dim aIR_LAB As Label()
        Dim aAL_LAB As Label()
        Dim hGraphics As Graphics

        nX = 8

        aIR_BTN = New Button() {btnIR_F1, btnIR_F2, btnIR_F3, btnIR_F4}
        aIR_LAB = New Label() {Label_IR_F1, Label_IR_F2, Label_IR_F3, Label_IR_F4}

        aAL_BTN = New Button() {btnAL_F1, btnAL_F2, btnAL_F3, btnAL_F4}
        aAL_LAB = New Label() {Label_AL_F1, Label_AL_F2, Label_AL_F3, Label_AL_F4}

        ' For each Control button.....
        ' Get the USER button code text....
        ' Determine the button pixel-width FOR THE BUTTON
        ' Make room in teh coordinate-autoflow for the LABEL
        ' Make room in teh coordinate-autoflow for the BUTTON
        ' flow next item

        hGraphics = aIR_BTN(0).CreateGraphics()
        ' The width of "WW" serves as horizontal padding added to each caption's measured width.
        fForBTN = hGraphics.MeasureString("WW", aIR_BTN(0).Font)

        For n As Integer = 1 To 4
            ' A slot is shown only when its option USER_RESP_BUTTON_F{n}_CODE is non-empty. The
            ' caption comes from the matching _TEXT option.
            If m_AppData.USER_OPTION_GET(USER_OPTION.GetOptionEnum(String.Format("USER_RESP_BUTTON_F{0}_CODE", n))) <> "" Then

                szItem = m_AppData.USER_OPTION_GET(USER_OPTION.GetOptionEnum(String.Format("USER_RESP_BUTTON_F{0}_TEXT", n)))

                fMS = hGraphics.MeasureString(szItem, aIR_BTN(n - 1).Font)
                ' For example, a caption measuring 50 with 20 of padding gives a button 70 wide.
                nMS = CInt(fMS.Width + fForBTN.Width)

                ' In order to keep the HOT-LINKED label
                ' and it's associated button aligned anytime
                ' that are collapsing, we set the left to the same
                ' dock point.. And let them grow from there..  We used
                ' to try and autoflow them and bounce an icon .. But they
                ' would never line up again..

                ' in the change for the 4.0 UI - when buttons get disabled
                ' the LABEL is left as it is.. Were having problems with 
                ' text being erased and not coming back.. now, we hide the
                ' label too she we can use all the space to display the new labels
                ' properly..

                aIR_LAB(n - 1).Left = nX
                aIR_LAB(n - 1).Visible = True

                aAL_LAB(n - 1).Left = nX
                aAL_LAB(n - 1).Visible = True

                ' The label width comes from the IR label and is assumed to be the same for the AL
                ' label.
                nX += aIR_LAB(n - 1).Width + 4


                aIR_BTN(n - 1).Left = nX
                aIR_BTN(n - 1).Width = nMS
                aIR_BTN(n - 1).Text = szItem
                aIR_BTN(n - 1).Enabled = True
                aIR_BTN(n - 1).Visible = True

                aAL_BTN(n - 1).Left = nX
                aAL_BTN(n - 1).Width = nMS
                aAL_BTN(n - 1).Text = szItem
                aAL_BTN(n - 1).Enabled = True
                aAL_BTN(n - 1).Visible = True

                nX += nMS + 4

            Else
                ' Hiding the labels too frees the space entirely, and later slots flow left into
                ' it because nX does not advance here.
                aIR_LAB(n - 1).Visible = False
                aIR_LAB(n - 1).Enabled = False
                aIR_BTN(n - 1).Visible = False
                aIR_BTN(n - 1).Enabled = False

                aAL_LAB(n - 1).Visible = False
                aAL_LAB(n - 1).Enabled = False
                aAL_BTN(n - 1).Visible = False
                aAL_BTN(n - 1).Enabled = False

            End If
        Next

        ' The measuring context is released only after all four slots are laid out.
        hGraphics.Dispose()
    End Sub

End Class
