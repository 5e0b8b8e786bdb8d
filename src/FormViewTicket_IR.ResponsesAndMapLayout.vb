' Fills and manages the attachment, response and map parts of the ticket view form. Attachment
' rows and queued attachments go into ListViewAttachments with a CTicket_Attachments object in
' each Tag. Response rows go into ListViewResponses as DataRow tags. Selection handlers call the
' REFRESH_* methods and UpdateUI to fill the detail panels and set button states, and editing a
' response copies the dialog's results back into the child rows of m_DR_Ticket before the form's
' dataset is reloaded. Map zooming, for the county, the ticket grids or a resize, runs through
' HELPER_MAP_QuickMapZoom, which sets m_nAltitude on success and rebuilds the transparent
' local-layer overlay. MAP_UpdateUI reads m_nAltitude to highlight a zoom button, and
' m_MAP_CountyGrids must be filled before HELPER_MAP_ZoomGrids runs.
Imports System
Imports System.Text
Imports System.IO
Imports System.Math
Imports System.Drawing
Imports System.Data
Imports System.Windows.Forms
Imports System.Collections

Imports WebTMS.PolyMap

Partial Public Class FormViewTicket_IR
    Inherits System.Windows.Forms.Form


    '  P A R T   A T T A C H M E N T S
#Region "Attachments"
   
#Region "List View"
    ''' <summary>
    ''' Rebuilds the attachment list from scratch: first one row per posted attachment in the
    ''' dataset, then one per attachment queued in m_AppData for this ticket. Rows(0) of the Ticket
    ''' table is read, so the ticket table must hold at least one row.
    ''' </summary>
    Private Sub REFRESH_LIST_VIEW_ATTACHMENTS()
        Dim DR_Attach As DataRow
        Dim dt_attachments As DataTable
        Dim DR_TICK As DataRow
        Dim LI As ListViewItem = Nothing

        HELPER_ClearListViewAttachments()
        dt_attachments = m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket_Attachments)
        DR_TICK = m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket).Rows(0)

        For Each DR_Attach In dt_attachments.Rows
            ' The first column reads "ticket-revision", e.g. ticket 1234 revision 2 gives
            ' "1234-2". DirectCast needs each column to hold exactly the cast type, so a DBNull
            ' value throws InvalidCastException.
            LI = ListViewAttachments.Items.Add(String.Format("{0}-{1}", DR_Attach("ticket"), DR_Attach("revision")))
            LI.SubItems.Add(DirectCast(DR_Attach("account"), String))
            LI.SubItems.Add(DirectCast(DR_Attach("posted"), DateTime).ToString("MM/dd/yyyy hh:mm tt"))
            LI.SubItems.Add(DirectCast(DR_Attach("mimetype"), String))
            LI.SubItems.Add(HelperFunc.GetSizeDescription(DirectCast(DR_Attach("length"), Integer)))
            LI.SubItems.Add(DirectCast(DR_Attach("filename"), String))
            LI.SubItems.Add(DirectCast(DR_Attach("comment"), String))
            ' UpdateUI reads this Tag back to fill the detail panel, so every row, posted or
            ' queued, must carry a CTicket_Attachments.
            LI.Tag = New CTicket_Attachments(DR_Attach) ' TAG OBJECT AS TAG
        Next

        ' S H O W   Q U E U E D   F I L E   A T T A C H M E N T S
        Dim ar_QA As ArrayList = m_AppData.QueueFileAttachment_GetQ(DirectCast(DR_TICK("ticket"), String), True)
        ' Queued entries have no posted time, so the date column shows "<Queued>" and the row is
        ' painted yellow to set it apart.
        Dim TA As CTicket_Attachments
        For Each TA In ar_QA
            LI = ListViewAttachments.Items.Add(TA.m_ticket & "-" & TA.m_revision)
            LI.SubItems.Add(TA.m_account.ToUpper)
            LI.SubItems.Add("<Queued>")
            LI.SubItems.Add(TA.m_mimetype)
            LI.SubItems.Add(HelperFunc.GetSizeDescription(TA.m_length))
            LI.SubItems.Add(TA.m_filename)
            LI.SubItems.Add(TA.m_comment)
            LI.Tag = TA ' TAG OBJECT AS TAG
            LI.BackColor = Color.Yellow
        Next


        ' Runs after both loops so the column widths fit posted and queued rows alike.
        CMUtility.ResizeListViewColumnsToFit(ListViewAttachments)
    End Sub
#End Region

#Region "UPDATE UI"
    ''' <summary>
    ''' Recomputes button states from the current selections and m_bReadOnly. Edit, delete and
    ''' download-style actions need exactly one selected item, while new and add actions only need
    ''' the form not to be read-only.
    ''' </summary>
    Private Sub UpdateUI()

        btnEditResponse.Enabled = ((ListViewResponses.SelectedItems.Count = 1) And (Not m_bReadOnly))
        btnNoteNew.Enabled = (Not m_bReadOnly)
        btnNoteDelete.Enabled = ((ListViewNotes.SelectedItems.Count = 1) And (Not m_bReadOnly))
        btnNoteEdit.Enabled = ((ListViewNotes.SelectedItems.Count = 1) And (Not m_bReadOnly))

        btnAttachmentAdd.Enabled = (Not m_bReadOnly)
        btnSketchAdd.Enabled = (Not m_bReadOnly)


        btnAttachmentDelete.Enabled = ((ListViewAttachments.SelectedItems.Count = 1) And (Not m_bReadOnly))
        ' The attachment detail panel is refreshed on every call, and it is cleared whenever zero
        ' or several items are selected.
        If (ListViewAttachments.SelectedItems.Count <> 1) Then
            REFRESH_Selected_Attachment(Nothing)
        Else
            ' SELECTED ITEM
            Dim LI As ListViewItem = ListViewAttachments.SelectedItems(0)
            ' Same Tag object set in REFRESH_LIST_VIEW_ATTACHMENTS for both posted and queued
            ' rows.
            Dim TA As CTicket_Attachments = LI.Tag
            ' SHOW ATTACHMENT
            REFRESH_Selected_Attachment(TA)
        End If
    End Sub
#End Region
    ' 
    Private Sub REFRESH_Selected_Attachment(ByVal TA As CTicket_Attachments)
        ' Nothing clears every field and the thumbnail. Otherwise the panel shows the attachment's
        ' values, and the date uses the same format as the list column.
        If (Not (TA Is Nothing)) Then
            txtAttachmentInfo_account.Text = TA.m_account
            txtAttachmentInfo_client_filename.Text = TA.m_client_filename
            txtAttachmentInfo_Comment.Text = TA.m_comment
            txtAttachmentInfo_created.Text = TA.m_posted.ToString("MM/dd/yyyy hh:mm tt")
            txtAttachmentInfo_filename.Text = TA.m_filename
            txtAttachmentInfo_length.Text = HelperFunc.GetSizeDescription(TA.m_length)
            txtAttachmentInfo_mimetype.Text = TA.m_mimetype


            PictureBoxAttachmentThumbnail.Image = TA.m_thumbnail
            PictureBoxAttachmentThumbnail.Invalidate()
            ' Download is enabled only for attachments whose m_id is greater than zero.
            btnAttachmentDownload.Enabled = (TA.m_id > 0)
        Else
            txtAttachmentInfo_account.Text = String.Empty
            txtAttachmentInfo_client_filename.Text = String.Empty
            txtAttachmentInfo_Comment.Text = String.Empty
            txtAttachmentInfo_created.Text = String.Empty
            txtAttachmentInfo_filename.Text = String.Empty
            txtAttachmentInfo_length.Text = String.Empty
            txtAttachmentInfo_mimetype.Text = String.Empty

            PictureBoxAttachmentThumbnail.Image = Nothing
            PictureBoxAttachmentThumbnail.Invalidate()
            btnAttachmentDownload.Enabled = False
        End If
    End Sub

#End Region

#Region "Response Tab"
    ''' <summary>
    ''' Nothing blanks every label, including the work-done ones. A row is wrapped in
    ''' CTicket_Responses and shown. DR is never reassigned here despite ByRef.
    ''' </summary>
    Private Sub REFRESH_SELECTED_RESPONSE(ByRef DR As DataRow)
        If (DR Is Nothing) Then
            Label_SR_Located.Text = ""
            Label_SR_Locator.Text = ""
            Label_SR_AssignedDate.Text = ""
            Label_SR_MemberCode.Text = ""
            Label_SR_Remarks.Text = ""
            Label_SR_Response.Text = ""
            Label_SR_ResponseDate.Text = ""
            Label_SR_Stage.Text = ""
            Label_SR_Updated.Text = ""
            Label_SR_WorkDone.Text = ""

            Label_SR_Contacted.Text = ""

            Label_SR_WorkDoneType.Text = ""
            Label_SR_WorkDoneFeet.Text = ""
            Label_SR_WorkDoneCount.Text = ""
            Exit Sub
        End If

        Dim R As New CTicket_Responses(DR)

        Label_SR_MemberCode.Text = R.m_member_code
        Label_SR_Stage.Text = R.m_stage
        Label_SR_Locator.Text = R.m_locator
        ' Dates in year 2000 or earlier count as unset and show blank. For example, 1/1/1900 gives
        ' "", while 3/5/2001 2:30 PM shows in the general "g" format.
        If (R.m_assigned_date.Year > 2000) Then
            Label_SR_AssignedDate.Text = R.m_assigned_date.ToString("g")
        Else
            Label_SR_AssignedDate.Text = ""
        End If

        ' Shows the customer's description for the stored response code rather than the raw code.
        Label_SR_Response.Text = m_AppData.GET_CUSTOMER_RESPONSE_CODE_DESC(R.m_response_code)


        If (R.m_date_located.Year > 2000) Then
            Label_SR_Located.Text = R.m_date_located.ToString("g")
        Else
            Label_SR_Located.Text = ""
        End If

        If (R.m_response_date.Year > 2000) Then
            Label_SR_ResponseDate.Text = R.m_response_date.ToString("g")
        Else
            Label_SR_ResponseDate.Text = ""
        End If

        Label_SR_WorkDone.Text = R.m_work_done

        Label_SR_Contacted.Text = R.m_contacted

        Label_SR_Remarks.Text = R.m_remarks
        Label_SR_Updated.Text = String.Format("{0} by {1}", _
         R.m_updated.ToString("g"), _
         R.m_updated_by)

        ' The work-done labels are written only when the matching customer option is "1".
        ' Otherwise they keep their earlier text, which only the Nothing branch clears.
        If ((m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE) = "1")) Then
            Label_SR_WorkDoneType.Text = R.m_work_done_type
        End If
        If ((m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET) = "1")) Then
            ' A negative value shows blank, e.g. -1 gives "" and 0 gives "0".
            If (R.m_work_done_feet >= 0) Then
                Label_SR_WorkDoneFeet.Text = R.m_work_done_feet.ToString()
            Else
                Label_SR_WorkDoneFeet.Text = ""
            End If
        End If
        If ((m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT) = "1")) Then
            If (R.m_work_done_count >= 0) Then
                Label_SR_WorkDoneCount.Text = R.m_work_done_count.ToString()
            Else
                Label_SR_WorkDoneCount.Text = ""
            End If
        End If


    End Sub
#End Region

#Region "KEYS"
    ''' <summary>
    ''' Escape closes the form. Asc of the key char is compared with Keys.Escape, whose value is 27.
    ''' </summary>
    Private Sub FormViewTicket_IR_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If (Asc(e.KeyChar) = Keys.Escape) Then
            Me.Close()
            Exit Sub
        End If
    End Sub
#End Region


#Region "Select RESPONSE"
    ''' <summary>
    ''' Acts only while TabPage_Responses2 is the selected tab, so selection changes on other tabs
    ''' neither refresh the detail labels nor call UpdateUI. Each response item's Tag holds its
    ''' DataRow.
    ''' </summary>
    Private Sub ListViewResponses_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewResponses.SelectedIndexChanged
        If (TabControlResponses.SelectedTab Is TabPage_Responses2) Then
            If (ListViewResponses.SelectedItems.Count = 1) Then
                Dim LI As ListViewItem = ListViewResponses.SelectedItems(0)
                REFRESH_SELECTED_RESPONSE(CType(LI.Tag, DataRow))
            Else
                REFRESH_SELECTED_RESPONSE(Nothing)
            End If
            UpdateUI()
        End If
    End Sub
#End Region

#Region "Edit RESPONSE"

    Private Sub ListViewResponses_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewResponses.DoubleClick
        ' UpdateUI runs first so btnEditResponse.Enabled matches the current selection and
        ' read-only state before the handler is invoked.
        UpdateUI()
        If (btnEditResponse.Enabled) Then btnEditResponse_Click(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Order of checks: online, exactly one selection, locator permission, local area, then the
    ''' edit dialog. Any failed check exits without changing data.
    ''' </summary>
    Private Sub btnEditResponse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditResponse.Click
        If (Not m_AppData.ONLINE) Then
            m_AppData.WarnOffline()
            Exit Sub
        End If
        ' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
        If (ListViewResponses.SelectedItems.Count <> 1) Then Exit Sub
        Dim lvi As ListViewItem = ListViewResponses.SelectedItems(0)
        Dim DR_Resp As DataRow = lvi.Tag

        If (m_AppData.m_UserType = AppData.UserType.Locator) Then
            If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_RESPOND_ANY) <> "1") Then
                ' WE SHOULD NOT GET HERE
                Dim bPass As Boolean
                Dim szResponseStage As String = DR_Resp("stage")
                Dim szLocator As String = DR_Resp("locator")


                bPass = True

                ' When locators may not respond to any member, a locator is blocked if the
                ' response stage is "IR" or the response is assigned to another account.
                If ((szResponseStage = "IR") Or (szLocator <> m_AppData.m_USER.m_account)) Then
                    MsgBox("Disabled: You may only edit responses for members assigned to you.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If
        End If

        ' A response outside the user's area filter can still be edited when its locator is the
        ' current user.
        If (Not m_AppData.AREA_ID_FILTER_PASS(CType(DR_Resp("area_id"), Integer))) Then
            ' R E S P O N S E S    A R E A    I D
            If (DR_Resp("locator") <> m_AppData.m_USER.m_account) Then
                MsgBox("Disabled: This member is outside your Local Area", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If


        ' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
        ' - - - - - - - - - - - - - - - - - - - - - - - - - - - - - -
        Dim FORM As New FormViewTicket_EditResponse()
        FORM.m_AppData = Me.m_AppData
        FORM.m_DR_Response = DR_Resp
        FORM.m_nTicketCenterID = CType(Me.m_DR_Ticket("center_id"), Integer)
        ' On OK, the flag is set, the dialog's results are copied into m_DR_Ticket's child rows,
        ' and the dataset is reloaded. If the reload fails, the form closes.
        If (FORM.ShowDialog() = DialogResult.OK) Then
            ' U P D A T E    M E M O R Y - D A T A S E T S
            m_bResponsesUpdated = True
            UPDATE_DR_TICKET(FORM.m_szTicketStatus_stage, FORM.m_DR_Response)
            If (REFRESH_FORM_DATASET() = False) Then
                ' Disposed here because Exit Sub skips the dispose at the end of the method.
                FORM.Dispose()
                FORM = Nothing
                Me.Close()
                Exit Sub
            End If
            REFRESH_FORM_DATA_VIEW()
        End If
        FORM.Dispose()
        FORM = Nothing
    End Sub

    ''' <summary>
    ''' Writes the edited stage into the ticket's single STATUS child row, stamping it with the time
    ''' and the current user. It then copies the edited fields into the RESPONSES child row with the
    ''' same id. If the STATUS row count is not one, or no id matches, those rows are left
    ''' unchanged.
    ''' </summary>
    Private Sub UPDATE_DR_TICKET(ByVal szTicketStatus_stage As String, _
    ByRef DR_Response As DataRow)
        Dim bFound As Boolean
        Dim DR As DataRow
        Dim DR_Status() As DataRow = Nothing
        Dim DR_Responses() As DataRow = Nothing
        DR = Nothing

        DR_Status = m_DR_Ticket.GetChildRows("STATUS")
        DR_Responses = m_DR_Ticket.GetChildRows("RESPONSES")

        If (DR_Status.Length = 1) Then
            DR = DR_Status(0)
            DR("stage") = szTicketStatus_stage
            DR("updated") = System.DateTime.Now
            DR("updated_by") = m_AppData.m_USER.m_account
        End If

        bFound = False
        ' DR is reused as the loop variable, so its earlier STATUS value is no longer needed.
        For Each DR In DR_Responses
            If (CInt(DR("id")) = CInt(DR_Response("id"))) Then
                bFound = True
                DR("stage") = DR_Response("stage")
                DR("updated") = DR_Response("updated")
                DR("updated_by") = DR_Response("updated_by")

                DR("locator") = DR_Response("locator")
                DR("assigned_date") = DR_Response("assigned_date")
                DR("date_located") = DR_Response("date_located")
                DR("remarks") = DR_Response("remarks")
                DR("work_done") = DR_Response("work_done")
                DR("response_code") = DR_Response("response_code")

                DR("work_done_type") = DR_Response("work_done_type")
                DR("work_done_feet") = DR_Response("work_done_feet")
                DR("work_done_count") = DR_Response("work_done_count")
                DR("response_date") = DR_Response("response_date")
                ' Stops at the first id match, so only one row is updated even if ids repeat.
                Exit For
            End If
        Next
        If (bFound = False) Then
            ' W T F ?!
        End If
    End Sub
#End Region


    '  P A R T     M A P
#Region "Map"

#Region "UI"
    ''' <summary>
    ''' Derives a zoom level from m_nAltitude in steps of 1000. Altitudes 1 to 1000 give 1, 1001 to
    ''' 2000 give 2, and 4001 to 5000 give 5. Above 5000 no zoom button is highlighted. -1
    ''' highlights the county button, and 0 or other negatives highlight nothing.
    ''' </summary>
    Private Sub MAP_UpdateUI()
        ' H I G H L I G H T    Z O O M
        Dim nZoom As Integer = -1
        If (m_nAltitude > 0) Then
            ' Integer division example: altitude 2897 gives (2896 \ 1000) + 1 = 3.
            nZoom = ((m_nAltitude - 1) \ 1000) + 1
        End If

        If (m_nAltitude = -1) Then
            btnMAP_ZoomCounty.BackColor = Color.Honeydew
        Else
            btnMAP_ZoomCounty.BackColor = Color.White
        End If

        If (nZoom = 1) Then
            btnMAP_Zoom1.BackColor = Color.Honeydew
        Else
            btnMAP_Zoom1.BackColor = Color.White
        End If

        If (nZoom = 2) Then
            btnMAP_Zoom2.BackColor = Color.Honeydew
        Else
            btnMAP_Zoom2.BackColor = Color.White
        End If

        If (nZoom = 3) Then
            btnMAP_Zoom3.BackColor = Color.Honeydew
        Else
            btnMAP_Zoom3.BackColor = Color.White
        End If

        If (nZoom = 4) Then
            btnMAP_Zoom4.BackColor = Color.Honeydew
        Else
            btnMAP_Zoom4.BackColor = Color.White
        End If

        If (nZoom = 5) Then
            btnMAP_Zoom5.BackColor = Color.Honeydew
        Else
            btnMAP_Zoom5.BackColor = Color.White
        End If
    End Sub
#End Region

#Region "Resize"
    ''' <summary>
    ''' Re-lays out the map box and, if a map has already been drawn, replaces its bitmap with one
    ''' of the new size. It then re-renders at the same center and altitude through the background
    ''' zoom dialog.
    ''' </summary>
    Private Sub MAP_RESIZE()
        Dim imgOld As Image

        HELPER_MAP_ResizeAndPositionMap()

        ' With no image yet, nothing has been rendered, so only the box geometry changes.
        If (m_Map.Image Is Nothing) Then Exit Sub

        imgOld = m_Map.Image
        ' The image is detached from the picture box before Dispose so the box never holds a
        ' disposed bitmap.
        m_Map.Image = Nothing
        imgOld.Dispose()

        ' - - - - - - - - - - - - - - - - - - - - - - - - - - -
        m_Map.Image = New Bitmap(m_Map.Width, m_Map.Height, Imaging.PixelFormat.Format24bppRgb)
        HELPER_MAP_QuickMapZoom(True, _
            m_szState, m_szCounty, _
         m_MapCoords.CenterY, m_MapCoords.CenterX, _
         m_nAltitude.ToString(), _
         m_Map, m_MapCoords)
        ' - - - - - - - - - - - - - - - - - - - - - - - - - - -
    End Sub
#End Region

#Region "Position/Resize m_Map in Panel_Map"
    ''' <summary>
    ''' Limits the map to at most 1280x1024 and centers it in the panel when the panel is larger.
    ''' For example, a panel 1500 wide gives Left = (1500 - 1280) \ 2 = 110 and Width = 1280.
    ''' </summary>
    Private Sub HELPER_MAP_ResizeAndPositionMap()
        Dim nWidth As Integer = Panel_MAP.Width
        Dim nHeight As Integer = Panel_MAP.Height

        If (nWidth <= 1280) Then
            ' U S E    F U L L   W I D T H
            m_Map.Left = 0
            m_Map.Width = nWidth
        Else
            ' U S E    Q U O T E      F R A M E    W I D T H
            m_Map.Left = (nWidth - 1280) \ 2
            m_Map.Width = 1280
        End If

        If (nHeight <= 1024) Then
            ' U S E    F U L L   H E I G H T
            m_Map.Top = 0
            m_Map.Height = nHeight
        Else
            ' U S E    Q U O T E      F R A M E    H E I G H T
            m_Map.Top = (nHeight - 1024) \ 2
            m_Map.Height = 1024
        End If
    End Sub

    Private Sub Panel_MAP_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel_MAP.SizeChanged
        ' Skips resizing until m_Map has been assigned.
        If (m_Map Is Nothing) Then Exit Sub

        MAP_RESIZE()
    End Sub
#End Region

#Region "Render Local Shapefile Layers"
    ''' <summary>
    ''' Keeps m_LOCAL_Shapefiles_Image as a transparent overlay of every layer in ListViewLayers at
    ''' the given size and coordinates. When the local-layer checkbox is off, the overlay is
    ''' disposed and set to Nothing.
    ''' </summary>
    Public Sub HELPER_MAP_RenderLocalLayersImage( _
        ByRef theSize As Size, _
    ByRef theMapCoords As WebTMS.PolyMap.MapCoordinates)

        Dim bRenderLocal As Boolean = CheckBoxShowLocalLayers.Checked
        ' A L L O W    R E N D E R I N G    L A B E L S   O N    Z O O M E D - I N    M A P s   ?
        Dim bAllowRenderLabels As Boolean = Not (CheckBoxShowLabelsGlobal.Checked)

        If (bRenderLocal = False) Then ' NO LOCAL LAYERS
            If (Not m_LOCAL_Shapefiles_Image Is Nothing) Then
                m_LOCAL_Shapefiles_Image.Dispose()
                m_LOCAL_Shapefiles_Image = Nothing
            End If
        Else
            ' S H O W    L O C A L    L A Y E R S
            Dim gx As Graphics

            If (Not m_LOCAL_Shapefiles_Image Is Nothing) Then
                ' The cached overlay is reused only when its size matches. Otherwise it is
                ' disposed and a new one is created below.
                If (m_LOCAL_Shapefiles_Image.Width <> theSize.Width) Or _
                    (m_LOCAL_Shapefiles_Image.Height <> theSize.Height) Then
                    m_LOCAL_Shapefiles_Image.Dispose()
                    m_LOCAL_Shapefiles_Image = Nothing
                End If
            End If

            If (m_LOCAL_Shapefiles_Image Is Nothing) Then
                ' 32bpp ARGB keeps an alpha channel, so the transparent clear below leaves
                ' unpainted areas see-through.
                m_LOCAL_Shapefiles_Image = New Bitmap(theSize.Width, theSize.Height, Imaging.PixelFormat.Format32bppArgb)
            End If

            gx = Graphics.FromImage(m_LOCAL_Shapefiles_Image)
            ' Clearing to transparent removes the previous render, since the bitmap may be reused.
            gx.Clear(Color.Transparent)

            HelperFunc.DebugWriteMapCoords("HELPER_MAP_RenderLocalLayersImage", theMapCoords)
            Dim bShouldRenderLabels As Boolean

            ' - - - - - - - - - - - - - - - - - - - - - - - - - - - -
            ' C R E A T E   A   C O L L I S I O N   O B J E C T   A N D
            ' S H A R E   I T   W I T H    E V E R Y    L A Y E R
            Dim oCollisionAlready As New Hashtable
            ' - - - - - - - - - - - - - - - - - - - - - - - - - - - -
            Dim LI As ListViewItem
            Dim TagLayer As CShapefileLayer
            ' The same hashtable goes to every layer's Render, so entries added by one layer are
            ' seen by the layers after it, in list order.
            For Each LI In ListViewLayers.Items
                TagLayer = CType(LI.Tag, CShapefileLayer)

                ' Labels are drawn only when the altitude is between 1 and 3000 and
                ' CheckBoxShowLabelsGlobal is checked, because bAllowRenderLabels holds its
                ' negation. For example, altitude 2500 with the box checked gives True, and
                ' altitude -1 gives False.
                bShouldRenderLabels = (m_nAltitude > 0 And m_nAltitude <= 3000 And (Not bAllowRenderLabels))

                TagLayer.Render( _
                    gx, _
                    theMapCoords, _
                    m_nAltitude, _
                    m_LOCAL_Shapefiles_Image.Width, _
                    m_LOCAL_Shapefiles_Image.Height, _
                    bShouldRenderLabels, _
                    oCollisionAlready)
            Next
            ' - - - - - - - - - - - - - - - - - - - - - - - - - - - -
            gx.Dispose()
            gx = Nothing
        End If
    End Sub

#End Region

#Region "Count Grids -old-"
    ''' <summary>
    ''' Loads every grid polygon for the state and county into m_MAP_CountyGrids. It reads a cache
    ''' file in the app data folder when one exists and can be read, and otherwise fetches the data
    ''' with a server command. The reply is split on ';'. The first field must be "OK", and each
    ''' later field becomes a MapPoly keyed by its Name.
    ''' </summary>
    Private Function HELPER_MAP_LOAD_COUNTY_GRIDS_OLD() As Boolean
        Dim szTempFile As String
        Dim szCountyGridCacheFile As String
        Dim szResult As String = ""
        Dim bLoadFromInternet As Boolean
        Dim ASZ() As String
        Dim nLen As Integer
        Dim i As Integer

        Dim oPoly As MapPoly
        Try
            ' KEEP COUNTY GRIDS IN TEMP FILE
            szCountyGridCacheFile = String.Format("{0}\CGCACHE_{1}_{2}.tmp", m_AppData.m_szAppDataFolder, m_szState, m_szCounty)

            bLoadFromInternet = True
            If (File.Exists(szCountyGridCacheFile)) Then
                szResult = CMUtility.ReadFile(szCountyGridCacheFile)
                ' An unreadable cache file is deleted and the data fetched again. A failed delete
                ' is ignored.
                If (szResult Is Nothing) Then
                    bLoadFromInternet = True
                    Try
                        File.Delete(szCountyGridCacheFile)
                    Catch ex As Exception
                    End Try
                Else
                    bLoadFromInternet = False
                End If
            End If
            If (bLoadFromInternet) Then
                szResult = m_AppData.LANLETRA_GetCommand("QMbulk;searchshapes;" & m_szState & ";" & m_szCounty & ";Grids;name;;False")
                ' Only successful replies are cached, so an error reply is fetched again on the
                ' next load.
                If (szResult.StartsWith("OK")) Then CMUtility.WriteFile(szCountyGridCacheFile, False, False, szResult)
            End If
            ASZ = szResult.Split(";"c)
            ' Cached text is checked the same way as a fresh reply, so a cache lacking the "OK"
            ' prefix also fails the load.
            If (ASZ(0) <> "OK") Then
                MsgBox(String.Format("Error Loading County Grids:{0}{0}{1}", _
                vbCrLf, szResult), MsgBoxStyle.Exclamation)
                Return False
            End If

            If (Not m_MAP_CountyGrids Is Nothing) Then
                m_MAP_CountyGrids.Clear()
                m_MAP_CountyGrids = Nothing
            End If
            m_MAP_CountyGrids = New Hashtable(ASZ.Length + 1)

            nLen = ASZ.Length - 1

            ' Starts at 1 to skip the "OK" status field.
            For i = 1 To nLen
                oPoly = New MapPoly(ASZ(i))
                oPoly.Pen = New Pen(Color.Red, 3.0!)
                Try
                    ' Hashtable.Add throws on a repeated name, so the first polygon with a given
                    ' name is kept.
                    m_MAP_CountyGrids.Add(oPoly.Name, oPoly)
                Catch ex As Exception
                    ' D U P L I C A T E    K E Y
                    Debug.Assert(False, "FORMVIEWTICKET zoom grids")
                End Try
            Next
        Catch ex As Exception
            ' Any exception, including one from parsing a polygon, is reported and the method
            ' returns False.
            MsgBox(String.Format("Error Loading County Grids:{0}{0}{1}", _
                vbCrLf, ex.Message), MsgBoxStyle.Exclamation)
            Return False
        End Try

        Return True
    End Function

#End Region

#Region "Count Grids -v2-"
    ''' <summary>
    ''' Zooms to the union of the extents of the ticket's grids that exist in m_MAP_CountyGrids.
    ''' Missing grids are listed in a warning. It returns False when the ticket has no grids or none
    ''' were found.
    ''' </summary>
    Private Function HELPER_MAP_ZoomGrids(ByVal bBackground As Boolean) As Boolean
        Dim RECT As MapRect = Nothing
        Dim dblWidth, dblHeight, dblAltitude As Double
        Dim GRID_POLY As MapPoly

        Dim szTicket_grid As String
        Dim SB_WARNING As New System.Text.StringBuilder(1024)
        Dim bHaveWarning As Boolean = False

        If (m_TICKET_GRIDS.Count = 0) Then
            MsgBox("Ticket does not have any grids.", MsgBoxStyle.Information)
            Return False
        End If
        For Each szTicket_grid In m_TICKET_GRIDS
            If (m_MAP_CountyGrids.ContainsKey(szTicket_grid)) Then
                GRID_POLY = m_MAP_CountyGrids(szTicket_grid)
                If (RECT Is Nothing) Then
                    RECT = New MapRect(GRID_POLY.Extent(Nothing))
                Else
                    RECT = RECT.Add(GRID_POLY.Extent(Nothing))
                End If
            Else
                If (Not bHaveWarning) Then
                    bHaveWarning = True
                    SB_WARNING.Append("WARNING: The following grid(s) were not found" & vbCrLf & vbCrLf)
                End If
                SB_WARNING.Append("    " & szTicket_grid & vbCrLf)
            End If
        Next


        ' The missing-grid warning appears at most once per form, because
        ' m_bWarnedAboutDuplicateGrids stays True afterwards.
        If (bHaveWarning And (Not m_bWarnedAboutDuplicateGrids)) Then
            If (RECT Is Nothing) Then
                SB_WARNING.Append(vbCrLf)
                SB_WARNING.Append("No ticket grids were found.")
            End If

            m_bWarnedAboutDuplicateGrids = True
            MsgBox(SB_WARNING.ToString(), MsgBoxStyle.Information)
            If (RECT Is Nothing) Then
                Return False
            End If

        End If
        ' Once the warning has been shown, later calls that find no grids return False without a
        ' message.
        If (RECT Is Nothing) Then Return False

        ' dblHeight and dblWidth actually hold the center's Y and X, which are passed as latitude
        ' and longitude below.
        dblHeight = RECT.Center().Y
        dblWidth = RECT.Center().X

        Dim nHeight, nWidth As Integer
        nHeight = m_Map.Height
        nWidth = m_Map.Width
        ' The altitude is the larger of the extent's height in miles and its width scaled by the
        ' map's aspect ratio, converted to meters at 1609.344 per mile, plus a 20% margin. For a 1
        ' mile tall, 2 mile wide extent on an 800x600 map: Max(1, 2*600/800 = 1.5) * 1609.344 *
        ' 1.2 ≈ 2896.8.
        dblAltitude = Math.Max(RECT.HeightInMiles(), RECT.WidthInMiles() * nHeight / nWidth) * 1609.344 * 1.2
        ' Altitude never goes below 500, even for a very small grid extent.
        dblAltitude = Math.Max(500, dblAltitude)

        ' H E R E   W E   W E R E    U S I N G    ( m_nAltitude ) to set the QUICK-MAP-ZOOM altitude
        ' I T    N O   L O N G E R    I N F L U E N C E S    T H E    H E I G H T   I T   I S .

        ' ALSO   (m_nAltitude ) DID   N O T     G E T    U P D A T E D    H E R E .

        ' - - - - - - - - - - - - - - - -
        Dim newMapCoords As MapCoordinates
        newMapCoords = HelperFunc.GetMapCoordsFromMinData( _
            CType(dblAltitude, Integer), dblHeight, dblWidth, nWidth, nHeight)

        ' - - - - - - - - - - - - - - - -

        HELPER_MAP_QuickMapZoom(bBackground, _
         m_szState, m_szCounty, _
         RECT.Center.Y, RECT.Center.X, dblAltitude.ToString(), _
         m_Map, m_MapCoords)
        ' S E T     T H E    D E F A U L T    M A P    M O D E
        Me.SET_MAP_MODE(MapMode.Mode_Move)

        Return True
    End Function


#End Region

#Region "QuickMapZoom"

    ''' <summary>
    ''' Fetches a map image into theMap and coordinates into theMapCoords, either through the modal
    ''' FormQuickMapZoom or by calling m_AppData directly. On an "OK" reply, m_nAltitude takes the
    ''' requested altitude. The local-layer overlay is rebuilt and the map invalidated whether or
    ''' not the fetch succeeded.
    ''' </summary>
    Private Function HELPER_MAP_QuickMapZoom( _
        ByVal bBackground As Boolean, _
        ByVal szState As String, _
        ByVal szCounty As String, _
    ByVal dblLatitude As Double, ByVal dblLongitude As Double, _
    ByVal szAltitude As String, _
        ByRef theMap As PictureBox, _
    ByRef theMapCoords As WebTMS.PolyMap.MapCoordinates) As String
        ' theMap's Size is read below, so it must not be Nothing.
        Debug.Assert(Not theMap Is Nothing)

        Dim result As String

        If (bBackground) Then
            Dim qmzData As New QuickMapZoomData()

            qmzData.m_AppData = m_AppData
            qmzData.m_szState = szState
            qmzData.m_szCounty = szCounty
            qmzData.m_dblLatitude = dblLatitude
            qmzData.m_dblLongitude = dblLongitude
            qmzData.m_szAltitude = szAltitude

            qmzData.m_PictureBox = theMap
            qmzData.m_MapCoord = theMapCoords

            Dim formQuick As New FormQuickMapZoom
            formQuick.m_PARAM = qmzData
            ' ShowDialog blocks until the dialog closes, so the result field is read only after
            ' the dialog has finished its work.
            formQuick.ShowDialog(Me)
            formQuick.Dispose()
            ' _result is string built in background thread to display on form.

            result = qmzData.m_szQuickMapZoomResult
        Else
            result = m_AppData.LANLETRA_QuickMapZoom( _
            szState, _
            szCounty, _
            dblLatitude, _
            dblLongitude, _
            szAltitude, _
                theMap, theMapCoords)
        End If

        If (result.StartsWith("OK")) Then
            ' The string is parsed as Single, then converted to Integer with rounding. For
            ' example, "2896.8192" gives 2897, which MAP_UpdateUI shows as zoom 3, and "-1" gives
            ' -1, the county view.
            m_nAltitude = CType(Single.Parse(szAltitude), Integer)
        End If

        ' - - - - - - - - - - - - - - - - -
        ' C R E A T E   A   L O C A L    S H A P E F I L E  I M A G E
        HELPER_MAP_RenderLocalLayersImage( _
            theMap.Size, theMapCoords)
        theMap.Invalidate()

        ' - - - - - - - - - - - - - - - - -


        Return result
    End Function
#End Region


#Region "Zoom County"

    ''' <summary>
    ''' Resets the coordinates and requests altitude "-1", which MAP_UpdateUI treats as the county
    ''' view. A non-"OK" reply is thrown so that it takes the same error path as any other failure:
    ''' a message box and a False return.
    ''' </summary>
    Private Function HELPER_MAP_ZoomCounty(ByVal bBackground As Boolean) As Boolean
        Try
            m_MapCoords = New MapCoordinates ' RESET CENTER TO ZERO,ZERO
            Dim result As String

            result = HELPER_MAP_QuickMapZoom(bBackground, m_szState, m_szCounty, 0, 0, "-1", m_Map, m_MapCoords)
            If (Not result.StartsWith("OK")) Then
                Throw New Exception(result)
            End If

        Catch ex As Exception
            MsgBox("Error Loading Map", MsgBoxStyle.Exclamation)
            Return False
        End Try

        ' S E T     T H E    D E F A U L T    M A P    M O D E
        Me.SET_MAP_MODE(MapMode.Mode_Move)
        Return True
    End Function

#End Region

#End Region

End Class
