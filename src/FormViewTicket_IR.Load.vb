' Shows one ticket in a tabbed viewer and keeps it current. On Load it restores the clipboard keep
' flag, then InitFormControls builds the list columns and map settings from the first Ticket row
' of m_DS_TicketData. REFRESH_FORM_DATA_VIEW then fills the lists from that dataset and lays out
' the user response buttons for the ticket's stage. The F1–F4 buttons post a response through
' FormPostResponse. When online, REFRESH_FORM_DATASET then refetches the dataset through a modal
' FormGetData dialog and replaces m_DS_TicketData, and the view is rebuilt. InitFormControls adds
' columns and appends to m_TICKET_GRIDS, so it is meant to run once per form, while the two
' refresh methods can repeat.
Partial Public Class FormViewTicket_IR
    Inherits System.Windows.Forms.Form


    Private Sub FormViewTicket_IR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TID As Integer

        For Each P As TabPage In TabControlMain.TabPages : P.ResumeLayout() : Next
        'set checkbox for keeping on clipboard
        TID = CInt(m_DR_Ticket("tid"))
        If m_AppData.m_CLIPBOARD.HaveTicket(TID) Then
            m_ClipboardTicket = m_AppData.m_CLIPBOARD.GetClipboardTicket(TID)
            Me.CheckBoxKeepOnClipboard.Visible = True
            Me.CheckBoxKeepOnClipboard.Enabled = True
            ' Setting Checked raises CheckedChanged. Because the value equals m_bKeepOnClipboard
            ' at this point, the handler exits without saving.
            Me.CheckBoxKeepOnClipboard.Checked = m_ClipboardTicket.m_bKeepOnClipboard
        Else
            Me.CheckBoxKeepOnClipboard.Visible = False
            Me.CheckBoxKeepOnClipboard.Enabled = False
        End If

        ' Order matters: InitFormControls creates the list columns and the details that
        ' REFRESH_FORM_DATA_VIEW fills rows into.
        InitFormControls()
        REFRESH_FORM_DATA_VIEW()
        ' Calls the map panel's size handler directly with Nothing arguments, so it runs once at
        ' load and must not depend on sender or e.
        Panel_MAP_SizeChanged(Nothing, Nothing)

        ' With both features off, the whole tab is dropped. With only attachments off, the sketch
        ' button takes the attachment button's place and the tab is renamed. With only sketches
        ' off, only the sketch button is hidden.
        If (m_AppData.IsEnabled_Attachments = False And m_AppData.IsEnabled_Sketches = False) Then
            Me.TabControlMain.TabPages.Remove(Me.TabPage_Attachments)
        Else
            If (m_AppData.IsEnabled_Attachments = False) Then
                Me.btnAttachmentAdd.Enabled = False
                Me.btnAttachmentAdd.Visible = False
                Me.btnSketchAdd.Location = Me.btnAttachmentAdd.Location
                Me.TabPage_Attachments.Text = "Sketches"
            End If
            If (m_AppData.IsEnabled_Sketches = False) Then
                Me.btnSketchAdd.Enabled = False
                Me.btnSketchAdd.Visible = False
            End If
        End If
        ' Reselects the Ticket tab after any tab removal above, then lets UpdateUI apply its
        ' state.
        TabControlMain.SelectedTab = TabPage_Ticket
        UpdateUI()
    End Sub

    Private Sub CheckBoxKeepOnClipboard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxKeepOnClipboard.CheckedChanged
        ' Load sets the box from the clipboard ticket; only a change is written and saved.
        If (m_ClipboardTicket Is Nothing) OrElse (m_ClipboardTicket.m_bKeepOnClipboard = CheckBoxKeepOnClipboard.Checked) Then Exit Sub
        ' Only a real change reaches here. The flag is written to the clipboard ticket and the
        ' clipboard is saved at once.
        m_ClipboardTicket.m_bKeepOnClipboard = CheckBoxKeepOnClipboard.Checked
        m_AppData.CLIPBOARD_SAVE()
    End Sub

    ''' <summary>
    ''' Posts a response for this ticket with the user button's code as the default, as the main
    ''' window's F1-F4 do for a list row, then reloads the view.
    ''' </summary>
    Private Sub btnIR_F1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIR_F1.Click, btnIR_F2.Click, btnIR_F3.Click, btnIR_F4.Click
        ' Works out the key name from the sender's position in the four-button array. For example,
        ' btnIR_F3 is at index 2, so szFN is "F3".
        Dim szFN As String = "F" & CStr(Array.IndexOf(New Button() {btnIR_F1, btnIR_F2, btnIR_F3, btnIR_F4}, sender) + 1)
        ' Reads the user option named, for example, USER_RESP_BUTTON_F3_CODE. Init_UserButtons
        ' shows a button whenever this code is non-empty, so validity is only checked here, on
        ' click.
        Dim szCode As String = m_AppData.USER_OPTION_GET(USER_OPTION.GetOptionEnum(String.Format("USER_RESP_BUTTON_{0}_CODE", szFN)))
        ' An invalid stored code triggers a warning, and the dialog then opens with an empty
        ' default instead of that code.
        If (m_AppData.IS_VALID_RESPONSE_CODE(szCode) = False) Then
            MsgBox(String.Format("Warning:  User Button {1} has response code {2},{0}which is no longer a valid code.{0}{0}Please update in settings.", vbCrLf, szFN, szCode), MsgBoxStyle.Information)
            szCode = ""
        End If

        Dim dlgPostResp As New FormPostResponse
        dlgPostResp.m_AppData = m_AppData
        ' The dialog gets a one-item list holding this ticket's row, the same list form used for
        ' rows from the main window.
        dlgPostResp.m_TICKETS = New ArrayList(New DataRow() {m_DR_Ticket})
        dlgPostResp.m_szRespCodeDefault = szCode
        ' Clipboard tickets post in the AL context, as the main window's clipboard does.
        If (m_szArea = "IR") Then
            dlgPostResp.m_Context = FormPostResponse.FormPostResponseContext.Context_IR
        Else
            dlgPostResp.m_Context = FormPostResponse.FormPostResponseContext.Context_AL
        End If
        Dim dlgResult As DialogResult = dlgPostResp.ShowDialog(Me)
        ' The dialog is disposed as soon as its result is read. On Cancel nothing is marked or
        ' refreshed.
        dlgPostResp.Dispose()
        If (dlgResult = DialogResult.Cancel) Then Exit Sub

        ' The flag is set before the online check, so a response that was only queued offline
        ' still counts as posted.
        m_bResponsesUpdated = True
        ' Offline the response is only queued, so there is nothing new to load.
        If (m_AppData.ONLINE = False) Then Exit Sub
        ' A failed refetch closes the viewer. REFRESH_FORM_DATASET has already shown the error,
        ' and the old dataset is kept until the close.
        If (REFRESH_FORM_DATASET() = False) Then
            Me.Close()
            Exit Sub
        End If
        REFRESH_FORM_DATA_VIEW()
    End Sub

    ''' <summary>
    ''' Lays out up to four label/button pairs from left to right, starting at x = 8. The pair of a
    ''' hidden slot takes no space, so the shown pairs pack to the left.
    ''' </summary>
    Private Sub Init_UserButtons(ByVal szTicketStage As String)
        Dim m_graphics As Graphics
        Dim szButtonText As String
        Dim BUTTONS() As Button
        Dim TEXT_LABELS() As Label
        Dim i, ButtonWidth, pos As Integer
        Dim TextSize1, TextSize2 As SizeF
        pos = 8
        BUTTONS = {btnIR_F1, btnIR_F2, btnIR_F3, btnIR_F4}
        TEXT_LABELS = {Label_IR_F1, Label_IR_F2, Label_IR_F3, Label_IR_F4}
        m_graphics = BUTTONS(0).CreateGraphics()
        ' The width of "WW" in the button font is added as padding to each caption width.
        TextSize2 = m_graphics.MeasureString("WW", BUTTONS(0).Font)
        For i = 1 To 4
            ' A slot is shown only when all three hold: its code option is non-empty, the stage is
            ' IR, AL or PA, and the form area is IR, AL or CLIP.
            If (m_AppData.USER_OPTION_GET(USER_OPTION.GetOptionEnum(String.Format("USER_RESP_BUTTON_F{0}_CODE", CStr(i)))) <> "") And (szTicketStage = "IR" Or szTicketStage = "AL" Or szTicketStage = "PA") And (m_szArea = "IR" Or m_szArea = "AL" Or m_szArea = "CLIP") Then
                szButtonText = m_AppData.USER_OPTION_GET(USER_OPTION.GetOptionEnum(String.Format("USER_RESP_BUTTON_F{0}_TEXT", CStr(i))))
                TextSize1 = m_graphics.MeasureString(szButtonText, BUTTONS(i - 1).Font)
                ' Worked layout: with pos = 8 and a label 20 wide, the label sits at 8 and pos
                ' becomes 32. A caption 60 wide plus 20 of padding gives a button at 32 that is 80
                ' wide, and the next pair starts at 116.
                ButtonWidth = CInt(TextSize1.Width + TextSize2.Width)
                TEXT_LABELS(i - 1).Left = pos
                TEXT_LABELS(i - 1).Visible = True
                pos = pos + TEXT_LABELS(i - 1).Width + 4
                BUTTONS(i - 1).Left = pos
                BUTTONS(i - 1).Width = ButtonWidth
                BUTTONS(i - 1).Text = szButtonText
                ' Height is fitted after the text and width are set, so it matches the final
                ' caption.
                CMUtility.FitButtonHeightToCaption(BUTTONS(i - 1))
                BUTTONS(i - 1).Enabled = True
                BUTTONS(i - 1).Visible = True

                pos = pos + ButtonWidth + 4
            Else
                TEXT_LABELS(i - 1).Visible = False
                TEXT_LABELS(i - 1).Enabled = False
                BUTTONS(i - 1).Visible = False
                BUTTONS(i - 1).Enabled = False
            End If
        Next i
        ' The Graphics made from the first button is used only for measuring and is released here.
        m_graphics.Dispose()
    End Sub

    ''' <summary>
    ''' Every column is added with width 80. The lists are later resized to fit their content during
    ''' the view refresh.
    ''' </summary>
    Private Sub InitFormControls()
        Me.Label_READONLY.Visible = m_bReadOnly
        Me.Label_ARCHIVE.Visible = m_bArchive
        Me.ListViewNotes.Columns.Add("Date", 80, HorizontalAlignment.Left)
        Me.ListViewNotes.Columns.Add("Note", 80, HorizontalAlignment.Left)
        Me.ListViewAttachments.Columns.Add("Ticket-Revision", 80, HorizontalAlignment.Left)
        Me.ListViewAttachments.Columns.Add("Account", 80, HorizontalAlignment.Left)
        Me.ListViewAttachments.Columns.Add("Posted", 80, HorizontalAlignment.Left)
        Me.ListViewAttachments.Columns.Add("Type", 80, HorizontalAlignment.Left)
        Me.ListViewAttachments.Columns.Add("Size", 80, HorizontalAlignment.Right)
        Me.ListViewAttachments.Columns.Add("Name", 80, HorizontalAlignment.Left)
        Me.ListViewAttachments.Columns.Add("Comment", 80, HorizontalAlignment.Left)
        Me.ListViewResponses.Columns.Add("Member Code", 80, HorizontalAlignment.Left)
        Me.ListViewResponses.Columns.Add("Stage", 80, HorizontalAlignment.Left)
        Me.ListViewResponses.Columns.Add("Locator", 80, HorizontalAlignment.Left)
        Me.ListViewResponses.Columns.Add("Response", 80, HorizontalAlignment.Left)
        Me.ListViewResponses.Columns.Add("Updated", 80, HorizontalAlignment.Left)

        Me.ListViewRevisions.Columns.Add("Rev", 80, HorizontalAlignment.Left)
        Me.ListViewRevisions.Columns.Add("Seq Date", 80, HorizontalAlignment.Left)
        Me.ListViewRevisions.Columns.Add("Seq #", 80, HorizontalAlignment.Left)
        Me.ListViewRevisions.Columns.Add("Type", 80, HorizontalAlignment.Left)
        Me.ListViewRevisions.Columns.Add("Pri", 80, HorizontalAlignment.Left)
        Me.ListViewRevisions.Columns.Add("Cat", 80, HorizontalAlignment.Left)

        Me.ListViewRevisionResponses.Columns.Add("Member Code", 80, HorizontalAlignment.Left)
        Me.ListViewRevisionResponses.Columns.Add("Stage", 80, HorizontalAlignment.Left)
        Me.ListViewRevisionResponses.Columns.Add("Locator", 80, HorizontalAlignment.Left)
        Me.ListViewRevisionResponses.Columns.Add("Response", 80, HorizontalAlignment.Left)

        Me.ListViewRevisionResponses.Columns.Add("Updated", 80, HorizontalAlignment.Left)

        Me.ListViewHistory.Columns.Add("Date/Time", 80, HorizontalAlignment.Left)
        Me.ListViewHistory.Columns.Add("Account", 80, HorizontalAlignment.Left)
        Me.ListViewHistory.Columns.Add("Description", 80, HorizontalAlignment.Left)


        '----------------------
        '--initialize DETAILS
        Dim row_grids As DataRow
        Dim MY_ROW As DataRow
        Dim szGeoGrid As String
        Dim GeoLong, GeoLat As Double
        Dim GeoLatMin, GeoLatMax, GeoLongMin, GeoLongMax As Double

        ' Assumes the Ticket table has at least one row. Both detail and map settings come from
        ' that first row.
        MY_ROW = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket).Rows(0)
        With Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Grids)
            ' Each grid row is appended to m_TICKET_GRIDS, so a second call would duplicate the
            ' entries.
            For Each row_grids In .Rows
                m_TICKET_GRIDS.Add(CStr(row_grids("grid")))
            Next row_grids
        End With
        'set GEO_LAT_LONG
        szGeoGrid = CStr(MY_ROW("geo_grid"))
        ' A non-empty geo_grid is taken to mean the ticket is geocoded. The point is built with
        ' longitude first, then latitude.
        If (szGeoGrid.Length > 0) Then
            GeoLong = CDec(MY_ROW("geo_long"))
            GeoLat = CDec(MY_ROW("geo_lat"))
            m_Ticket_GeoLatLong = New PolyMap.MapPoint(GeoLong, GeoLat, "")
        Else
            Me.Label_TicketNotGeocoded.Visible = True
        End If
        'set MAP_MIN_MAX 
        If (CStr(MY_ROW("center")) = "UNCC") Then
            GeoLatMin = CDec(MY_ROW("lat_min"))
            GeoLatMax = CDec(MY_ROW("lat_max"))

            GeoLongMin = CDec(MY_ROW("long_min"))
            GeoLongMax = CDec(MY_ROW("long_max"))
            If (GeoLatMin > 1) And (GeoLatMax > GeoLatMin) And (GeoLongMin < 0) And (GeoLongMax > GeoLongMin) Then
                ' MapRect takes max lat, min lat, min long, max long, in that order. When the box
                ' is rejected, m_Ticket_MinMaxLatLong is left as it was.
                m_Ticket_MinMaxLatLong = New PolyMap.MapRect(GeoLatMax, GeoLatMin, GeoLongMin, GeoLongMax, "").ToPolygon
            End If
        End If

        '--initialize MAP
        m_Map = PictureBoxMap
        ' State and county are kept in fields for the map and are also copied into the search
        ' boxes with the other address parts.
        m_szState = CStr(MY_ROW("state"))
        m_szCounty = CStr(MY_ROW("county"))
        '--set DATA-INPUT values
        Me.txtSearch_State.Text = m_szState
        Me.txtSearch_County.Text = m_szCounty
        Me.txtSearch_Place.Text = CStr(MY_ROW("place"))
        Me.txtSearch_Address.Text = CStr(MY_ROW("address"))
        Me.txtSearch_Street.Text = CStr(MY_ROW("street"))
        Me.txtSearch_Cross.Text = CStr(MY_ROW("cross1"))
        '--set CUSTOM cursors
        m_MapCursor_Bullseye = New Cursor(Me.GetType, "curBullsEye.cur")
        m_MapCursor_Measure = New Cursor(Me.GetType, "curDistance.cur")
        m_MapCursor_Near = New Cursor(Me.GetType, "curNear.cur")
        m_MapCursor_Place = New Cursor(Me.GetType, "curPlace.cur")
        m_MapCursor_InterGet = New Cursor(Me.GetType, "curInterGet.cur")
        m_MapCursor_ZoomIn = New Cursor(Me.GetType, "curZoomIn.cur")
        m_MapCursor_ZoomOut = New Cursor(Me.GetType, "curZoomOut.cur")
        m_MapCursor_Hand = New Cursor(Me.GetType, "curHand.cur")

        PrintDialog1.Document = PrintDocument1
        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        PrintDocument1.PrintController = New Printing.StandardPrintController()

        ' Locator users do not get the auto-assign report or the raw ticket headers.
        If (m_AppData.m_UserType = AppData.UserType.Locator) Then
            Me.txtAutoAssign.Visible = False
            Me.txtTicketHeaders.Visible = False
        End If

        ' Offline, the map tab is disabled.
        If (m_AppData.ONLINE = False) Then
            Me.TabPage_MAP.Enabled = False
        End If
        Me.CheckBoxLabelThisLayer.Visible = False
        Me.CheckBoxLabelThisLayer.Enabled = False

        '--set AUDIT labels 
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE) = "1") Then
            Me.Label_WORK_DONE_TYPE.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE_LABEL)
        Else
            Me.Label_WORK_DONE_TYPE.Visible = False
            Me.Label_SR_WorkDoneType.Visible = False
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET) = "1") Then
            Me.Label_WORK_DONE_FEET.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET_LABEL)
        Else
            Me.Label_WORK_DONE_FEET.Visible = False
            Me.Label_SR_WorkDoneFeet.Visible = False
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT) = "1") Then
            Me.Label_WORK_DONE_COUNT.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT_LABEL)
        Else
            Me.Label_WORK_DONE_COUNT.Visible = False
            Me.Label_SR_WorkDoneCount.Visible = False
        End If
        Me.TabControlMain.SelectedTab = Me.TabPage_Ticket
    End Sub

    ''' <summary>
    ''' Refetches the ticket by tid through a modal FormGetData dialog running one SQL command. It
    ''' returns True after replacing m_DS_TicketData, or False after showing m_szLastError, in which
    ''' case the current dataset is left in place.
    ''' </summary>
    Private Function REFRESH_FORM_DATASET() As Boolean
        Dim TICKET_DETAILS As DataRow
        Dim TID As Integer
        Dim sql_string As String
        Dim PARAM As FormGetDataThreadParam
        Dim FormGetData As FormGetData
        Dim BSuccess As Boolean

        ' The tid comes from the current dataset, so that dataset must still hold its Ticket row
        ' when this runs.
        TICKET_DETAILS = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket).Rows(0)
        TID = CInt(TICKET_DETAILS("tid"))
        sql_string = m_AppData.GET_VIEW_TICKET_SQL(TID, True, "")
        PARAM = New FormGetDataThreadParam
        PARAM.m_AppData = Me.m_AppData
        PARAM.m_bAsBulk = False
        PARAM.m_SQLDS_COMMANDS.Add(sql_string)
        FormGetData = New FormGetData
        FormGetData.m_PARAM = PARAM
        FormGetData.m_szOperationText = "Refreshing"
        FormGetData.ShowDialog(Me)
        BSuccess = FormGetData.m_bSuccess
        FormGetData.Dispose()
        If (BSuccess = False) Then
            MsgBox(String.Format("Error Refreshing Ticket Data:{0}{0}{1}", ControlChars.NewLine, Me.m_AppData.m_szLastError), MsgBoxStyle.Exclamation)
            PARAM.Dispose()
            Return False
        Else
            Me.m_DS_TicketData.Dispose()
            Me.m_DS_TicketData = Nothing
            ' The old dataset is disposed, and the first command result becomes the form's dataset
            ' before the results list is cleared and PARAM disposed.
            Me.m_DS_TicketData = CType(PARAM.m_SQLDS_COMMANDS_RESULTS(0), DataSet)
            PARAM.m_SQLDS_COMMANDS_RESULTS.Clear()
            PARAM.Dispose()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Rebuilds every list and caption from m_DS_TicketData. It runs at load and again after each
    ''' refetch, so each list is cleared first. The Ticket_Text, Ticket_Status and Ticket tables
    ''' must each have a first row.
    ''' </summary>
    Private Sub REFRESH_FORM_DATA_VIEW()
        Dim DR, TICKET_DETAILS As DataRow
        Dim DT, DT_Ticket, DT_Status, DT_Grids, DT_TicketPolygon, DT_AssignPrintText, DT_TicketNotes, DT_LatestResponse, DT_TICKET_HISTORY, DT_TICKET_REVISIONS As DataTable
        Dim LI As ListViewItem
        Dim TID As Integer
        DT_Ticket = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Text)
        DT_TICKET_HISTORY = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_History)
        DT_Grids = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Grids)
        DT_TicketPolygon = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Polygons)
        DT_AssignPrintText = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_AutoAssign_Reports)
        DT_Status = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Status)
        DT_LatestResponse = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Responses)
        DT_TicketNotes = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Notes)
        DT_TICKET_REVISIONS = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Attachments)
        TICKET_DETAILS = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket).Rows(0)


        Me.Text = CStr(DT_Ticket.Rows(0)("subject"))

        Me.Label_TicketStage.Text = CStr(DT_Status.Rows(0)("stage"))

        Me.Label_Priority.Text = CStr(TICKET_DETAILS("priority"))

        'insert row data

        TID = CInt(TICKET_DETAILS("tid"))

        ' Related_Tickets includes this ticket itself. Its own tid is skipped, so the Revisions
        ' list shows only the other revisions.
        DT = Me.m_DS_TicketData.Tables(ViewTicketDataSetTable.Related_Tickets)
        Dim LISTVIEW_ITEM As ListViewItem

        Me.ListViewRevisions.Items.Clear()
        For Each DR In DT.Rows
            If (TID <> CInt(DR("tid"))) Then
                LISTVIEW_ITEM = Me.ListViewRevisions.Items.Add(DR("revision"))
                LISTVIEW_ITEM.SubItems.Add(CDate(DR("seq_date")).ToString("MM/dd/yyyy"))
                LISTVIEW_ITEM.SubItems.Add(DR("seq_num"))
                LISTVIEW_ITEM.SubItems.Add(DR("type"))
                LISTVIEW_ITEM.SubItems.Add(DR("priority"))
                LISTVIEW_ITEM.SubItems.Add(DR("category"))
                LISTVIEW_ITEM.Tag = DR
            End If
        Next
        ' The Revisions tab is removed when there are none and re-added when there are, so it can
        ' appear or disappear between refreshes.
        If (Me.ListViewRevisions.Items.Count = 0) Then
            If (Me.TabControlResponses.TabPages.Contains(TabPage_Responses_Revisions)) Then
                Me.TabControlResponses.TabPages.Remove(Me.TabPage_Responses_Revisions)
            End If
        Else
            If (Not (Me.TabControlResponses.TabPages.Contains(TabPage_Responses_Revisions))) Then
                Me.TabControlResponses.TabPages.Add(TabPage_Responses_Revisions)
            End If
            For Each CH As ColumnHeader In Me.ListViewRevisions.Columns
                ' A width of -2 auto-sizes each column to fit both its header and its content.
                CH.Width = -2
            Next CH
            Me.ListViewRevisions.Items(0).Selected = True
        End If
        Me.TabPage_Responses_Revisions.Text = "Revisions <" & CStr(Me.ListViewRevisions.Items.Count) & ">"


        '--update TICKET INFO
        DR = DT_Ticket.Rows(0)
        ' The ticket body is shown with its polygon point list replaced by a placeholder.
        ' Select(0, 0) puts the caret at the start so the text shows from the top.
        Me.txtTicketText.Text = CMUtility.RemovePolygonFromTicket(CStr(DR("ticket_body")), "<(lat,long) points not displayed>")
        Me.txtTicketText.Select(0, 0)
        Me.txtTicketHeaders.Text = CStr(DR("ticket_head"))
        Me.txtTicketHeaders.Select(0, 0)
        '--update ASSIGNMENT PRINTTEXT 
        If (DT_AssignPrintText.Rows.Count > 0) Then
            DR = DT_AssignPrintText.Rows(0)
            If (Information.IsDBNull(DR("report_text")) = False) Then
                Me.txtAutoAssign.Text = CStr(DR("report_text"))
            End If

        End If

        '--update NOTES LIST
        Dim LISTVIEW_TicketNotes As ListView
        Me.ListViewNotes.Items.Clear()
        For Each DR In DT_TicketNotes.Rows
            ' Each note item reads as "<created in general date/time format> by <created_by>".
            ' Line breaks in the note are turned into spaces so it fits one row.
            LI = Me.ListViewNotes.Items.Add(String.Format("{0} by {1}", CDate(DR("created")).ToString("g"), CStr(DR("created_by"))))
            LI.SubItems.Add(CStr(DR("ticket_note")).Replace(ControlChars.NewLine, " "))
            LI.Tag = New CTicket_Notes(DR)
        Next DR
        LISTVIEW_TicketNotes = Me.ListViewNotes
        CMUtility.ResizeListViewColumnsToFit(LISTVIEW_TicketNotes)
        Me.ListViewNotes = LISTVIEW_TicketNotes
        If (ListViewNotes.Items.Count > 0) Then
            LI = Me.ListViewNotes.Items(0)
            LI.Selected = True
        End If

        Me.TabPage_Notes.Text = String.Format("Notes <{0}>", Me.ListViewNotes.Items.Count)

        '--update LATEST RESPONSE LIST
        Dim LI_RESP_LastSelected As ListViewItem = Nothing
        Dim szLI_RESP_LastSelected As String = Nothing
        ' The selected response is remembered by member code so that the same member stays
        ' selected across a refresh. If the code appears more than once, the last matching row
        ' wins. If it is gone, the first row is selected instead.
        If (Me.ListViewResponses.SelectedItems.Count = 1) Then
            LI = Me.ListViewResponses.SelectedItems(0)
            szLI_RESP_LastSelected = LI.Text
        End If
        Me.ListViewResponses.Items.Clear()

        For Each DR In DT_LatestResponse.Rows
            LI = Me.ListViewResponses.Items.Add(CStr(DR("member_code")))
            LI.SubItems.Add(CStr(DR("stage")))
            LI.SubItems.Add(CStr(DR("locator")))
            LI.SubItems.Add(CStr(DR("response_code")))
            LI.SubItems.Add(String.Format("{0} by {1}", CDate(DR("updated")).ToString("g"), CStr(DR("updated_by"))))
            LI.Tag = DR
            If (szLI_RESP_LastSelected) IsNot Nothing Then
                If (szLI_RESP_LastSelected = CStr(DR("member_code"))) Then
                    LI_RESP_LastSelected = LI
                End If
            End If
        Next DR
        LISTVIEW_TicketNotes = Me.ListViewResponses
        CMUtility.ResizeListViewColumnsToFit(LISTVIEW_TicketNotes)
        Me.ListViewResponses = LISTVIEW_TicketNotes
        If (LI_RESP_LastSelected IsNot Nothing) Then
            LI_RESP_LastSelected.Selected = True
        ElseIf (ListViewResponses.Items.Count > 0) Then
            Me.ListViewResponses.Items(0).Selected = True
        End If
        '--update HISTORY
        Me.ListViewHistory.Items.Clear()
        For Each DR In DT_TICKET_HISTORY.Rows
            LI = Me.ListViewHistory.Items.Add(CDate(DR("posted")).ToString("g"))
            LI.SubItems.Add(CStr(DR("posted_by")))
            LI.SubItems.Add(CStr(DR("description")))
        Next
        LISTVIEW_TicketNotes = Me.ListViewHistory
        CMUtility.ResizeListViewColumnsToFit(LISTVIEW_TicketNotes)
        Me.ListViewHistory = LISTVIEW_TicketNotes
        Me.TabPage_History.Text = String.Format("History <{0}>", Me.ListViewHistory.Items.Count)

        '--update POLYGONS
        Me.m_TICKET_Polygon = Nothing
        If (DT_TicketPolygon.Rows.Count > 0) Then
            DR = DT_TicketPolygon.Rows(0)

            Try
                Me.m_TICKET_Polygon = New PolyMap.MapPoly(CStr(DR("shapestring")), "")
            Catch ex As Exception
                Me.m_TICKET_Polygon = Nothing
            End Try
        End If

        '--update ATTACHMENTS
        If (m_AppData.IsEnabled_Attachments = True) Then
            Me.REFRESH_LIST_VIEW_ATTACHMENTS()
            Me.TabPage_Attachments.Text = "Attachments <" & ListViewAttachments.Items.Count.ToString & ">"
        End If

        ' The user buttons are laid out again on every refresh, so a stage change after a post can
        ' show or hide them.
        Init_UserButtons(CStr(DT_Status.Rows(0)("stage")))

    End Sub

End Class
