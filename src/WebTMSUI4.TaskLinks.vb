' Partial form code that turns ticket datasets and user options into list rows, fills the welcome
' tab's locator workload summary, draws count badges onto images, and handles the navigation task
' links. Ticket rows for the clipboard list are built one column at a time from a comma-separated
' list of column IDs, then tagged and coloured. Most task links either switch the visible task,
' loading its list on first visit, or open a modal dialog. While such a dialog is open,
' m_bHoldAutoRefresh is held true, and the affected views are refreshed afterwards. The admin
' links that need server data run SQL through FormGetData with a FormGetDataThreadParam, read the
' resulting DataSet from that param, and dispose both when finished.
#Region "Imports"

Imports System.Text
Imports System.Data.SqlClient
Imports System.Management

#End Region

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

#Region "Locator Clipboard"

    ''' <summary>
    ''' Builds one clipboard list row for a ticket. Highlight switches, colours and the due window
    ''' are read from user options on every call, so a changed option takes effect on the next row
    ''' added. Each colour option is parsed as an Int32 ARGB value, so a non-numeric option throws
    ''' here.
    ''' </summary>
    Private Sub HELPER_Clipboard_ListView_ADD(ByRef CCT As CClipboardTicket)
        Dim bHiglightEMER As Boolean = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER) = "1")
        Dim bHiglightRUSH As Boolean = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH) = "1")
        Dim bHiglightSHRT As Boolean = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT) = "1")
        Dim bHiglightDUE As Boolean = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE) = "1")
        Dim clrEMER As Color = Color.FromArgb(System.Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER_COLOR)))
        Dim clrRUSH As Color = Color.FromArgb(System.Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH_COLOR)))
        Dim clrSHRT As Color = Color.FromArgb(System.Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT_COLOR)))
        Dim clrDUE As Color = Color.FromArgb(System.Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_COLOR)))
        ' The due window is a number of hours counted from now. For example, with 4 hours at 10:00
        ' the threshold is 14:00, so a ticket due at 13:30 is highlighted. So is any ticket whose
        ' due date has already passed, because it also falls on or before the threshold.
        Dim nHighlightDue_Hours As Integer = System.Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_HOURS))
        Dim dtTicketDueDate_HIGHLIGHT As DateTime
        If (bHiglightDUE = True) Then dtTicketDueDate_HIGHLIGHT = Now.AddHours(nHighlightDue_Hours)
        Dim dtTable_Ticket As DataTable = CCT.GetTable(ViewTicketDataSetTable.Ticket)
        ' Only the first row of the Ticket and Ticket_Status tables is used, so both tables must
        ' hold at least one row or this line throws.
        Dim dtRow_Ticket As DataRow = dtTable_Ticket.Rows(0)
        Dim dtTable_Ticket_Status As DataTable = CCT.GetTable(ViewTicketDataSetTable.Ticket_Status)
        Dim dtRow_Ticket_Status As DataRow = dtTable_Ticket_Status.Rows(0)
        Dim dtTable_Responses As DataTable = CCT.GetTable(ViewTicketDataSetTable.Ticket_Responses)
        Dim szColumnID As String
        Dim lvITemNew As ListViewItem = Nothing
        ' Column IDs come from the user's COLUMNS_AL option, e.g. "3,7,12". Empty entries, such as
        ' one left by a trailing comma, are skipped by the length check below. An ID with no
        ' column definition returns Nothing and adds no cell.
        Dim szColumns As String = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_AL)
        Dim columnIDs() As String = szColumns.Split(",".ToCharArray)
        For Each szColumnID In columnIDs
            If (szColumnID.Length > 0) Then
                Dim ttC As CTM_Ticket_Columns = m_AppData.GET_TICKET_COLUMN(Integer.Parse(szColumnID))
                If Not (ttC Is Nothing) Then
                    Dim szINSERT_Temp As String
                    Dim nINSERT_Temp As Integer
                    Dim dTime As DateTime
                    Select Case ttC.m_col_type
                        Case "T1"
                            ' Every insert receives the item built so far and replaces it with the
                            ' return value, so one ListViewItem is carried through all the
                            ' columns; the first call is given Nothing. For example, ticket 1234
                            ' revision 2 shows as "1234-2".
                            lvITemNew = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, lvITemNew, String.Format("{0}-{1}", dtRow_Ticket.Item("ticket"), dtRow_Ticket.Item("revision")), False)
                            Exit Select
                        Case "M1"
                            lvITemNew = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, lvITemNew, GET_RESPONSE_MEMBERS_LIST(dtTable_Responses, "AL"), False)
                            Exit Select
                        Case "B"
                            ' The field is used as a Boolean by IIf, so a True value shows "Y" and
                            ' anything that converts to False shows "N".
                            lvITemNew = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, lvITemNew, IIf(dtRow_Ticket.Item(ttC.m_col_field), "Y", "N"), False)
                            Exit Select
                        Case "S"
                            lvITemNew = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, lvITemNew, dtRow_Ticket.Item(ttC.m_col_field), False)
                            Exit Select
                        Case "DL"
                            ' Long date columns show date and time to the minute, e.g. 2024/03/05
                            ' 14:07, while short date columns (DS) drop the time.
                            dTime = dtRow_Ticket.Item(ttC.m_col_field)
                            lvITemNew = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, lvITemNew, dTime.ToString("yyyy/MM/dd HH:mm"), False)
                            Exit Select
                        Case "DS"
                            dTime = dtRow_Ticket.Item(ttC.m_col_field)
                            lvITemNew = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, lvITemNew, dTime.ToString("yyyy/MM/dd"), False)
                            Exit Select
                        Case "I"
                            nINSERT_Temp = dtRow_Ticket.Item(ttC.m_col_field)
                            lvITemNew = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, lvITemNew, nINSERT_Temp.ToString, False)
                            Exit Select
                        Case "PR" ' When un-printed show a pending print indicator. When printed show the date and user that printed the ticket.
                            If (IsDBNull(dtRow_Ticket_Status.Item("printed_last")) = False) Then
                                Dim dtDate As DateTime = dtRow_Ticket_Status.Item("printed_last")
                                szINSERT_Temp = String.Format("{0} by {1}", dtDate.ToString("yyyy-MM-dd HH:mm"), dtRow_Ticket_Status.Item("printed_last_by"))
                                lvITemNew = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, lvITemNew, szINSERT_Temp, False)
                            Else
                                lvITemNew = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, lvITemNew, "-", False)
                            End If
                            Exit Select
                        Case "VW" ' When un-viewed show a pending view indicator. When viewed show the date and user that viewed the ticket.
                            If (IsDBNull(dtRow_Ticket_Status.Item("viewed_last")) = False) Then
                                Dim dtDate As DateTime = dtRow_Ticket_Status.Item("viewed_last")
                                szINSERT_Temp = String.Format("{0} by {1}", dtDate.ToString("yyyy-MM-dd HH:mm"), dtRow_Ticket_Status.Item("viewed_last_by"))
                                lvITemNew = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, lvITemNew, szINSERT_Temp, False)
                            Else
                                lvITemNew = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, lvITemNew, "-", False)
                            End If
                            Exit Select
                        Case Else
                            ' A column type not handled above still gets a cell, so the cells stay
                            ' aligned with the configured columns.
                            lvITemNew = HELPER_ListView_IRAL_InsertColumn(ListView_Clipboard, lvITemNew, "<Error>", False)
                            Exit Select
                    End Select
                End If
            End If
        Next

        ' If no configured column produced a cell, no item exists, and the tag, image and colours
        ' are all skipped.
        If Not (lvITemNew Is Nothing) Then
            ' The item keeps a reference to the whole clipboard ticket, so later code can reach
            ' all of its tables from the row.
            lvITemNew.Tag = CCT
            If (m_AppData.IsEnabled_Clipboard = True) Then
                lvITemNew.ImageIndex = m_AppData.m_CLIPBOARD.GetClipboardImageIndex(CCT.m_nTID, m_AppData.ServerUsername, m_AppData.m_OFFLINE_RESPONSE_QUEUE)
            End If

            ' Colours are applied in order, so a later match overwrites an earlier one. Emergency
            ' beats rush, and rush beats short. The due colour is considered only for
            ' non-emergency tickets, and when it matches it also overwrites rush and short.
            If (bHiglightSHRT = True AndAlso dtRow_Ticket.Item("prop_short")) Then lvITemNew.BackColor = clrSHRT
            If (bHiglightRUSH = True AndAlso dtRow_Ticket.Item("prop_rush")) Then lvITemNew.BackColor = clrRUSH
            ' An emergency ticket never gets the due colour, even when emergency highlighting is
            ' off.
            If (dtRow_Ticket.Item("prop_emer")) Then
                If (bHiglightEMER = True) Then lvITemNew.BackColor = clrEMER
            ElseIf (bHiglightDUE = True) Then
                Dim dtTicketDueDate As DateTime = dtRow_Ticket.Item("duedate")
                If (dtTicketDueDate <= dtTicketDueDate_HIGHLIGHT) Then lvITemNew.BackColor = clrDUE
            End If
        End If

        ' Columns are resized only when the first row arrives, so widths fit that row and are left
        ' alone as more rows are added.
        If (ListView_Clipboard.Items.Count = 1) Then CMUtility.ResizeListViewColumnsToFit(ListView_Clipboard)
    End Sub

    ''' <summary>
    ''' Loads the clipboard icons and shares a single image list across the IR, AL and clipboard
    ''' views. Because the list is shared, an image index means the same picture in all three views.
    ''' </summary>
    Private Sub INIT_Locator_Clipboard()
        ' Add the custom icons to the image list.
        m_ImageListSmall.Images.Add(New Icon(Me.GetType, "Clipboard_Blank.ico"))
        ' The order of these adds fixes where each clipboard image sits in the list, and the
        ' ImageIndex values given to list items refer to those positions.
        m_ImageListSmall.Images.Add(m_Icon_Clipboard)
        m_ImageListSmall.Images.Add(New Icon(Me.GetType, "Clipboard_Pending.ico"))
        m_ImageListSmall.Images.Add(New Icon(Me.GetType, "Clipboard_Done.ico"))
        m_ImageListSmall.Images.Add(New Icon(Me.GetType, "Clipboard_Completed.ico"))

        ListView_IR.SmallImageList = m_ImageListSmall
        ListView_AL.SmallImageList = m_ImageListSmall
        ListView_Clipboard.SmallImageList = m_ImageListSmall
    End Sub

#End Region

#Region "Welcome Tab"

    ''' <summary>
    ''' Rebuilds the welcome-tab locator summary from the sixth table of the ticket dataset, one row
    ''' per locator that passes the filters. Locator users see nothing here, and the method returns
    ''' early when the dataset or its sixth table is missing.
    ''' </summary>
    Private Sub UPDATE_OverviewLocators()
        If (m_AppData.m_UserType = AppData.UserType.Locator) Then Return
        If (m_AppData.m_DS_TicketData Is Nothing) Then Return
        If (m_AppData.m_DS_TicketData.Tables.Count < 6) Then Return

        Dim dtLocators As DataTable = m_AppData.m_DS_TicketData.Tables(5)
        Dim Locator As CLocatorWorkload = Nothing
        Dim dtRow As DataRow
        Dim nLocalAreaID As Integer, LocalArea As CCustomer_LocalAreas
        ' Only administrators use the local-area combo box. Entry 0 means all areas, which is
        ' recorded as -1; any other entry filters to that area's ID. Every other user type gets -1
        ' here, and operators are filtered by their own area rules in the loop instead.
        If (m_AppData.m_UserType = AppData.UserType.Administrator) Then
            If (ComboBox_Welcome_LocalAreaFilter.SelectedItem Is Nothing) Then
                ' With nothing selected, the first entry is selected and the method returns
                ' without touching the list.
                ComboBox_Welcome_LocalAreaFilter.SelectedIndex = 0
                Return
            ElseIf (ComboBox_Welcome_LocalAreaFilter.SelectedIndex = 0) Then
                nLocalAreaID = -1
            Else
                LocalArea = ComboBox_Welcome_LocalAreaFilter.SelectedItem
                nLocalAreaID = LocalArea.m_area_id
            End If
        Else
            nLocalAreaID = -1
        End If

        Dim dtNow As DateTime = Now(), bVacationNow As Boolean, szVacationDetials As String, clrBackColor As Color
        ListViewSummary.BeginUpdate()
        ListViewSummary.Items.Clear()
        For Each dtRow In dtLocators.Rows
            Locator = New CLocatorWorkload()
            Locator.Load(dtRow)

            ' Make sure that this locator is allowed to be seen by the current operator.
            If (m_AppData.m_UserType = AppData.UserType.Operator) Then
                ' Operators only see locators whose area passes AREA_ID_FILTER_PASS; the rest are
                ' skipped before any row is added.
                If (m_AppData.AREA_ID_FILTER_PASS(Locator.m_area_id) = False) Then
                    Locator = Nothing
                    Continue For
                End If
            End If

            If (nLocalAreaID >= 0) Then
                If (Locator.m_area_id <> nLocalAreaID) Then
                    Locator = Nothing
                    Continue For
                End If
            End If

            ' Both values are reset for each locator so that one locator's vacation state never
            ' carries over to the next row.
            bVacationNow = False : szVacationDetials = ""
            If (Locator.m_loc_vacation = True) Then
                ' A vacation counts as current when now lies between its from and to times,
                ' inclusive, and the row is shown in pink. A vacation starting later is shown as
                ' upcoming in light yellow. A vacation that has already ended leaves the details
                ' empty, and then the stale clrBackColor is never applied.
                If (Locator.m_loc_vacation_from <= dtNow) And (dtNow <= Locator.m_loc_vacation_to) Then
                    bVacationNow = True
                    clrBackColor = Color.Pink
                    szVacationDetials = String.Format("ON VACATION - {0} to {1}", Locator.m_loc_vacation_from.ToString("ddd MM/dd/yyyy"), Locator.m_loc_vacation_to.ToString("ddd MM/dd/yyyy"))
                ElseIf System.DateTime.Compare(Locator.m_loc_vacation_from, dtNow) > 0 Then
                    clrBackColor = Color.LightGoldenrodYellow
                    szVacationDetials = String.Format("Upcoming - {0} to {1}", Locator.m_loc_vacation_from.ToString("ddd MM/dd/yyyy"), Locator.m_loc_vacation_to.ToString("ddd MM/dd/yyyy"))
                End If
            End If

            Dim lvItem1 As ListViewItem, lvSI As ListViewItem.ListViewSubItem
            lvItem1 = ListViewSummary.Items.Add(Locator.m_account) : lvItem1.Tag = Locator
            ' This is switched off so each sub-item can keep its own back colour instead of taking
            ' the item's style.
            lvItem1.UseItemStyleForSubItems = False
            lvItem1.SubItems.Add(Locator.m_name)

            'Local Area
            lvItem1.SubItems.Add(m_AppData.GET_CUSTOMER_LOCAL_AREA_NAME(Locator.m_area_id))

            ' On-Hold
            If (Locator.m_loc_on_hold) Then
                lvSI = lvItem1.SubItems.Add("YES")
                lvSI.BackColor = Color.Yellow
            Else
                lvItem1.SubItems.Add("-")
            End If

            lvItem1.SubItems.Add(Locator.m_open_ticket_count.ToString)

            ' Limit
            If (Locator.m_loc_limit > 0) Then
                lvSI = lvItem1.SubItems.Add(Locator.m_loc_limit.ToString)
                ' Reaching the limit also sets bVacationNow. For example, with a limit of 5 and 5
                ' open tickets, the limit cell turns pink, and so does the alternate cell below,
                ' as if the locator were away. A limit of 0 or less means no limit and shows "-".
                If (Locator.m_open_ticket_count >= Locator.m_loc_limit) Then bVacationNow = True : lvSI.BackColor = Color.Pink
            Else
                lvItem1.SubItems.Add("-")
            End If

            ' Alternate
            If (Locator.m_loc_alternate.Length > 0) Then
                Dim UserAlt As CUsers = m_AppData.GET_USER(Locator.m_loc_alternate), szAlt As String
                If (UserAlt Is Nothing) Then
                    szAlt = String.Format("{0} (Unknown Account)", Locator.m_loc_alternate)
                Else
                    szAlt = String.Format("{0} ({1})", Locator.m_loc_alternate, UserAlt.m_name)
                End If

                ' The alternate is shown as active (pink, no outer brackets) when forced, when the
                ' locator is away or at the limit, or when the locator is on hold. Otherwise it is
                ' wrapped in brackets as a standby.
                If (Locator.m_loc_force_alternate = True Or bVacationNow = True Or Locator.m_loc_on_hold = True) Then
                    lvSI = lvItem1.SubItems.Add(szAlt) : lvSI.BackColor = Color.Pink
                Else
                    lvItem1.SubItems.Add(String.Format("({0})", szAlt))
                End If
            Else
                lvItem1.SubItems.Add("-")
            End If

            ' Vacation Details.
            lvSI = lvItem1.SubItems.Add(szVacationDetials) : If (szVacationDetials.Length > 0) Then lvSI.BackColor = clrBackColor

            ' A refresh time in year 2000 or earlier is treated as never refreshed. Otherwise a
            ' refresh more than 2 hours away from now, in either direction because of Math.Abs, is
            ' greyed in silver.
            If (Locator.m_last_refresh.Year <= 2000) Then
                lvItem1.SubItems.Add("<Never>")
            Else
                lvSI = lvItem1.SubItems.Add(Locator.m_last_refresh.ToString("ddd, MMM d hh:mm tt"))
                Dim dtDiff As TimeSpan = DateTime.Now.Subtract(Locator.m_last_refresh)
                If (Math.Abs(dtDiff.TotalHours) > 2) Then lvSI.BackColor = Color.Silver
            End If
        Next

        ' Columns are fitted before EndUpdate, so the rebuilt list is painted once.
        CMUtility.ResizeListViewColumnsToFit(ListViewSummary)
        ListViewSummary.EndUpdate()
    End Sub

#End Region

    ''' <summary>
    ''' Draws a counter badge into the given image in place: a black fill, then the number in white,
    ''' right-aligned and vertically centred. For example, 42 appears at the right edge of the
    ''' image.
    ''' </summary>
    Private Sub UPDATE_CounterImage(ByRef theImage As Image, ByVal nCounter As Integer)
        Dim theGraphic As Graphics = Graphics.FromImage(theImage)
        If (theGraphic Is Nothing) Then Return

        Dim sfSettings As StringFormat
        sfSettings = New StringFormat
        sfSettings.Alignment = StringAlignment.Far
        sfSettings.LineAlignment = StringAlignment.Center

        ' Erase the counter area with a black background.
        theGraphic.FillRectangle(Brushes.Black, 0, 0, theImage.Width, theImage.Height)

        ' Update the count.
        theGraphic.DrawString(String.Format("{0}", nCounter), m_CounterFont, Brushes.White, New RectangleF(0, 0, theImage.Width, theImage.Height), sfSettings)

        ' Get rid of the graphics object.
        theGraphic.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the clipboard badge in place: the clipboard icon at the top-left corner, a black band
    ''' from x = 18 to the right edge, and the count right-aligned over the whole image, so short
    ''' numbers land in the black band.
    ''' </summary>
    Private Sub UPDATE_ClipboardImage(ByRef theImage As Image, ByVal nCounter As Integer)
        Dim theGraphic As Graphics = Graphics.FromImage(theImage)
        If (theGraphic Is Nothing) Then Return

        Dim sfSettings As StringFormat
        sfSettings = New StringFormat
        sfSettings.Alignment = StringAlignment.Far
        sfSettings.LineAlignment = StringAlignment.Center

        ' Erase the clipboard area with a transparent background.
        theGraphic.FillRectangle(Brushes.Transparent, 0, 0, theImage.Width, theImage.Height)

        ' Display the Blank Clipboard.
        theGraphic.DrawIcon(m_Icon_Clipboard, 0, 0)

        ' Update the background.
        theGraphic.FillRectangle(Brushes.Black, 18, 0, theImage.Width - 18, theImage.Height)

        ' Update the count.
        theGraphic.DrawString(String.Format("{0}", nCounter), m_CounterFont, Brushes.White, New RectangleF(0, 0, theImage.Width, theImage.Height), sfSettings)

        ' Get rid of the graphics object.
        theGraphic.Dispose()
    End Sub

#Region "Main Navigation TASK List Events"

    Private Sub Task_TM_Welcome_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_TM_Welcome.LinkClicked
        SET_TASK(Task_TM_Welcome)
    End Sub

    ''' <summary>
    ''' Shows the offline responses dialog modally. Afterwards, every ticket ID it reports as sent
    ''' is refreshed in the IR, AL and clipboard views. The dialog's list is read before Dispose,
    ''' and the counters are refreshed whether or not anything was sent.
    ''' </summary>
    Private Sub Task_TM_OfflineResponses_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_TM_OfflineResponses.LinkClicked
        Dim FormOFF As FormOfflineResponses = New FormOfflineResponses
        FormOFF.m_AppData = m_AppData
        FormOFF.m_FormWEBTMSUI = Me
        FormOFF.ShowDialog(Me)

        ' If any responses were sent then 'Dim ARR_RefreshTickets As New ArrayList()' will hold a list of them.
        If (FormOFF.m_ARR_RefreshTickets.Count > 0) Then
            Dim nTID As Integer
            For Each nTID In FormOFF.m_ARR_RefreshTickets
                RefreshUI_IR_Ticket(nTID)
                RefreshUI_AL_Ticket(nTID)
                RefreshUI_Clipboard_Ticket(nTID)
            Next
        End If

        FormOFF.Dispose()
        RefreshUI_Counters()
    End Sub

    Private Sub Task_TM_IR_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_TM_IR.LinkClicked
        SET_TASK(Task_TM_IR)
    End Sub

    Private Sub Task_TM_AL_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_TM_AL.LinkClicked
        SET_TASK(Task_TM_AL)
    End Sub

    Private Sub Task_TM_Messages_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_TM_Messages.LinkClicked
        SET_TASK(Task_TM_Messages)
    End Sub

    Private Sub Task_TM_Clipboard_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_TM_Clipboard.LinkClicked
        SET_TASK(Task_TM_Clipboard)
    End Sub

    Private Sub Task_TM_TicketSearch_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_TM_TicketSearch.LinkClicked
        SET_TASK(Task_TM_TicketSearch)
        ' On the first visit, an empty result list triggers the search toolbar action so the page
        ' is not blank.
        If (ListView_TicketSearch.Items.Count = 0) Then Toolbar_Tool_TicketSearch_Click(Nothing, Nothing)
    End Sub

    Private Sub Task_TM_Map_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_TM_Map.LinkClicked
        SET_TASK(Task_TM_Map)
    End Sub

    ''' <summary>
    ''' Opening user options needs the server. The current IR and AL column orders are saved to the
    ''' user options first, so the dialog and any later save start from what is on screen.
    ''' </summary>
    Private Sub Task_TM_Options_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_TM_Options.LinkClicked
        If (m_AppData.ONLINE = False) Then
            m_AppData.WarnOffline()
            Return
        End If
        m_AppData.USER_OPTION_SET(UserOptionEnum.COLUMNS_IR_ORDER, CMUtility.GetListViewColumnOrderString(ListView_IR, True))
        m_AppData.USER_OPTION_SET(UserOptionEnum.COLUMNS_AL_ORDER, CMUtility.GetListViewColumnOrderString(ListView_AL, True))

        Dim FormSO As SetupOptions = New SetupOptions
        FormSO.m_AppData = m_AppData
        ' Auto refresh is held only while the dialog is open and is released before the views are
        ' rebuilt.
        m_bHoldAutoRefresh = True
        Dim result As DialogResult = FormSO.ShowDialog(Me)
        m_bHoldAutoRefresh = False
        If (result = DialogResult.OK) Then
            ' Update the UI.
            m_lvcsIR.Reset() : m_lvcsAL.Reset() ' Update the highlight colors.
            RefreshUI_IR_AL_MSG(False) ' Alert Sounds.
            RefreshUI_Clipboard(True) ' AutoPrint Clipboard.
            RefreshUI_UserButtons() ' Reveal/Conceal DE/AS/RE buttons.

            ' Trigger Clipboard Autoprinting.
            m_Thread_AutoPrintTickets_Param.m_bCheckQueue = True

            ' Update the UI.
            UpdateUI()
        End If
        FormSO.Dispose()
    End Sub

    Private Sub Task_STATUS_PosResponseQueue_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_STATUS_PosResponseQueue.LinkClicked
        SET_TASK(Task_STATUS_PosResponseQueue)
        ' The positive response queue, mail queue, end-of-day audit and event log lists are each
        ' loaded lazily: only when their page is opened with an empty list.
        If (ListView_PosRespQueue.Items.Count = 0) Then REFRESH_PositiveResponseQueue()
    End Sub

    Private Sub Task_STATUS_EMailQueue_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_STATUS_EMailQueue.LinkClicked
        SET_TASK(Task_STATUS_EMailQueue)
        If (ListView_MailQueue.Items.Count = 0) Then REFRESH_MailQueue()
    End Sub

    Private Sub Task_STATUS_EOD_Audit_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_STATUS_EOD_Audit.LinkClicked
        SET_TASK(Task_STATUS_EOD_Audit)
        If (ListView_EOD_Audits.Items.Count = 0) Then REFRESH_EOD_Audits()
    End Sub

    Private Sub Task_STATUS_EventLog_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_STATUS_EventLog.LinkClicked
        SET_TASK(Task_STATUS_EventLog)
        If (ListViewEventLog.Items.Count = 0) Then REFRESH_EventLog()
    End Sub

    ''' <summary>
    ''' Loads the customer's supplemental e-mail data through FormGetData, then opens the customer
    ''' options dialog with it. The loaded data is accepted only when the call succeeds and returns
    ''' exactly one table; otherwise an error is shown and no dialog opens.
    ''' </summary>
    Private Sub Task_ADMIN_Options_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_ADMIN_Options.LinkClicked
        If (m_AppData.ONLINE = False) Then
            m_AppData.WarnOffline()
            Return
        End If

        Dim bShowOptions As Boolean = False

        Dim FormGD As FormGetData
        Dim PARAM As New FormGetDataThreadParam
        Dim DS_CUSTOMER_OPTIONS As DataSet = Nothing
        PARAM.m_AppData = m_AppData
        PARAM.m_bAsBulk = False
        PARAM.m_SQLDS_COMMANDS.Add(String.Format("EXEC WTM_GET_CUSTOMER_EMAIL_SUPPLEMENTAL {0}", m_AppData.CID))
        FormGD = New FormGetData
        FormGD.m_PARAM = PARAM
        FormGD.m_szOperationText = "Loading Options"
        FormGD.ShowDialog(Me)
        If (FormGD.m_bSuccess = True) Then
            DS_CUSTOMER_OPTIONS = PARAM.m_SQLDS_COMMANDS_RESULTS(0)
            ' A result with any other table count is disposed and treated as a load failure below.
            If (DS_CUSTOMER_OPTIONS.Tables.Count <> 1) Then
                DS_CUSTOMER_OPTIONS.Dispose()
                DS_CUSTOMER_OPTIONS = Nothing
            End If
        End If
        FormGD.Dispose() : FormGD = Nothing

        If (DS_CUSTOMER_OPTIONS Is Nothing) Then
            MsgBox("Error Loading WebTMS Options", MsgBoxStyle.Exclamation)
            PARAM.Dispose()
            Return
        End If

        Dim FormCO As FormCustomerOptions = New FormCustomerOptions()
        FormCO.m_AppData = m_AppData
        FormCO.m_DS_Customer_EMail_Supplemental = DS_CUSTOMER_OPTIONS

        Dim result As DialogResult

        m_bHoldAutoRefresh = True
        ' The wait cursor and auto-refresh hold last only for the dialog. The UI is refreshed only
        ' when the dialog returns OK.
        Me.Cursor = Cursors.WaitCursor
        result = FormCO.ShowDialog(Me)
        Me.Cursor = Cursors.Default
        m_bHoldAutoRefresh = False
        If (result = DialogResult.OK) Then
            UpdateUI()
        End If

        FormCO.Dispose()
        ' PARAM is disposed last, after the form that used its result has been closed.
        PARAM.Dispose()
    End Sub

    Private Sub Task_ADMIN_Users_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_ADMIN_Users.LinkClicked
        HELPER_Display_ADMIN_Users("")
    End Sub

    ''' <summary>
    ''' Opens the member code admin dialog. The working set is reloaded only when the dialog reports
    ''' modified data, and auto refresh stays held until that reload is finished.
    ''' </summary>
    Private Sub Task_ADMIN_MemberCodes_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_ADMIN_MemberCodes.LinkClicked
        If (m_AppData.ONLINE = False) Then
            m_AppData.WarnOffline()
            Return
        End If

        Dim FormMC As FormAdmin_MemberCodes = New FormAdmin_MemberCodes()
        Dim bDo_UpdateUI As Boolean = False
        FormMC.m_AppData = m_AppData
        m_bHoldAutoRefresh = True
        FormMC.ShowDialog(Me) : bDo_UpdateUI = FormMC.m_bDataModified
        FormMC.Dispose() : FormMC = Nothing

        If (bDo_UpdateUI = True) Then REFRESH_WORKING_SET()
        m_bHoldAutoRefresh = False
    End Sub

    ''' <summary>
    ''' Works like the member code handler, for response codes: the dialog's modified flag decides
    ''' whether the working set is reloaded before auto refresh is released.
    ''' </summary>
    Private Sub Task_ADMIN_RespCodes_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_ADMIN_RespCodes.LinkClicked
        If (m_AppData.ONLINE = False) Then
            m_AppData.WarnOffline()
            Return
        End If

        Dim FormRC As FormAdmin_ResponseCodes = New FormAdmin_ResponseCodes()
        Dim bDo_UpdateUI As Boolean = False
        FormRC.m_AppData = m_AppData
        m_bHoldAutoRefresh = True
        FormRC.ShowDialog(Me) : bDo_UpdateUI = FormRC.m_bDataModified
        FormRC.Dispose() : FormRC = Nothing
        If (bDo_UpdateUI = True) Then REFRESH_WORKING_SET()
        m_bHoldAutoRefresh = False
    End Sub

    Private Sub Task_ADMIN_PosRespCodes_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_ADMIN_PosRespCodes.LinkClicked
        ' Six SELECT statements, each ending in a semicolon and each scoped to the customer's CID,
        ' are sent as one command. The single DataSet result is expected to hold their tables in
        ' this order: centers, center codes, mapping, accounts, member codes and response codes.
        Dim sbSQL As System.Text.StringBuilder = New System.Text.StringBuilder(1024)
        sbSQL.AppendFormat("SELECT * FROM [TM_Centers] WHERE [center_id] IN (SELECT DISTINCT [center_id] FROM [Customer_Centers] WHERE [cid] = {0}) ORDER BY [center_abbrev];", m_AppData.CID)
        sbSQL.AppendFormat("SELECT * FROM [TM_CentersPosRespCodes] WHERE [center_id] IN (SELECT DISTINCT [center_id] FROM [Customer_Centers] WHERE [cid] = {0}) ORDER BY [center_id], [code];", m_AppData.CID)
        sbSQL.AppendFormat("SELECT * FROM [Customer_PosRespMapping] WHERE [cid] = {0} ORDER BY [center_id];", m_AppData.CID)
        sbSQL.AppendFormat("SELECT * FROM [Customer_PosRespAccounts] WHERE [cid] = {0} ORDER BY [center_id], [member_code];", m_AppData.CID)
        sbSQL.AppendFormat("SELECT * FROM [Customer_MemberCodes] WHERE [cid] = {0} ORDER BY [member_code];", m_AppData.CID)
        sbSQL.AppendFormat("SELECT * FROM [Customer_ResponseCodes] WHERE [cid] = {0} ORDER BY [response_code];", m_AppData.CID)

        Dim PARAM As New FormGetDataThreadParam
        PARAM.m_AppData = m_AppData
        PARAM.m_bAsBulk = False
        PARAM.m_SQLDS_COMMANDS.Add(sbSQL.ToString)
        Dim FormGD As FormGetData = New FormGetData()
        FormGD.m_PARAM = PARAM
        FormGD.m_szOperationText = "Loading +Response Setup"
        FormGD.ShowDialog(Me)
        ' Success is read from PARAM here. On failure the last error text is shown, everything
        ' created so far is disposed, and the UI is refreshed before returning.
        If (PARAM.m_bSuccess = False) Then
            MsgBox(String.Format("Error Loading +Response Setup:{0}{0}{1}", vbNewLine, m_AppData.m_szLastError), MsgBoxStyle.Exclamation)
            PARAM.Dispose()
            FormGD.Dispose()
            UpdateUI()
            Return
        End If

        Dim FormPR As FormAdmin_PosResponseSetup = New FormAdmin_PosResponseSetup
        FormPR.m_AppData = m_AppData
        ' The setup form gets the whole multi-table DataSet from the batched query, and PARAM and
        ' FormGD are disposed only after that form closes.
        FormPR.m_DS_POS_RESP_DATA = PARAM.m_SQLDS_COMMANDS_RESULTS(0)
        m_bHoldAutoRefresh = True
        FormPR.ShowDialog(Me)
        m_bHoldAutoRefresh = False
        FormPR.Dispose() : PARAM.Dispose() : FormGD.Dispose()
    End Sub

#End Region

End Class
