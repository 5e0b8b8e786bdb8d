Partial Public Class FormViewTicket_IR
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel_TOP = New System.Windows.Forms.Panel
        Me.CheckBoxKeepOnClipboard = New System.Windows.Forms.CheckBox
        Me.Label_IR_F4 = New System.Windows.Forms.Label
        Me.btnIR_F4 = New System.Windows.Forms.Button
        Me.Label_IR_F3 = New System.Windows.Forms.Label
        Me.btnIR_F3 = New System.Windows.Forms.Button
        Me.Label_IR_F2 = New System.Windows.Forms.Label
        Me.btnIR_F2 = New System.Windows.Forms.Button
        Me.Label_IR_F1 = New System.Windows.Forms.Label
        Me.btnIR_F1 = New System.Windows.Forms.Button
        Me.Label_Priority = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnPrint = New System.Windows.Forms.Button
        Me.Label_TicketStage = New System.Windows.Forms.Label
        Me.Panel_BOTTOM = New System.Windows.Forms.Panel
        Me.TabControlMain = New System.Windows.Forms.TabControl
        Me.TabPage_Ticket = New System.Windows.Forms.TabPage
        Me.Label35 = New System.Windows.Forms.Label
        Me.txtTicketText = New System.Windows.Forms.TextBox
        Me.TabPage_Responses = New System.Windows.Forms.TabPage
        Me.Panel_Responses_BottomFill = New System.Windows.Forms.Panel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label_SR_Contacted = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label_SR_WorkDoneCount = New System.Windows.Forms.Label
        Me.Label_WORK_DONE_COUNT = New System.Windows.Forms.Label
        Me.Label_SR_WorkDoneFeet = New System.Windows.Forms.Label
        Me.Label_WORK_DONE_FEET = New System.Windows.Forms.Label
        Me.Label_SR_WorkDoneType = New System.Windows.Forms.Label
        Me.Label_WORK_DONE_TYPE = New System.Windows.Forms.Label
        Me.Label_SR_AssignedDate = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label_SR_ResponseDate = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label_SR_Remarks = New System.Windows.Forms.Label
        Me.Label_SR_WorkDone = New System.Windows.Forms.Label
        Me.Label_SR_Response = New System.Windows.Forms.Label
        Me.Label_SR_Located = New System.Windows.Forms.Label
        Me.Label_SR_Updated = New System.Windows.Forms.Label
        Me.Label_SR_Locator = New System.Windows.Forms.Label
        Me.Label_SR_Stage = New System.Windows.Forms.Label
        Me.Label_SR_MemberCode = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabControlResponses = New System.Windows.Forms.TabControl
        Me.TabPage_Responses2 = New System.Windows.Forms.TabPage
        Me.ListViewResponses = New System.Windows.Forms.ListView
        Me.btnEditResponse = New System.Windows.Forms.Button
        Me.TabPage_Responses_Revisions = New System.Windows.Forms.TabPage
        Me.PanelRevisionsRightFill = New System.Windows.Forms.Panel
        Me.ListViewRevisionResponses = New System.Windows.Forms.ListView
        Me.SplitterRevisions = New System.Windows.Forms.Splitter
        Me.PanelRevisionsLeft = New System.Windows.Forms.Panel
        Me.ListViewRevisions = New System.Windows.Forms.ListView
        Me.Panel_Responses_TopSeparator = New System.Windows.Forms.Panel
        Me.TabPage_MAP = New System.Windows.Forms.TabPage
        Me.Panel_MAP = New System.Windows.Forms.Panel
        Me.PictureBoxMap = New System.Windows.Forms.PictureBox
        Me.Panel_MAP_LEFT = New System.Windows.Forms.Panel
        Me.TabControlMapSearch = New System.Windows.Forms.TabControl
        Me.TabPageMap_Search = New System.Windows.Forms.TabPage
        Me.btnMapSearch_Cross = New System.Windows.Forms.Button
        Me.btnMapSearch_Street = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.btnMapSearch_IntersectionSearch = New System.Windows.Forms.Button
        Me.btnMapSearch_IntersectionFind = New System.Windows.Forms.Button
        Me.Label17 = New System.Windows.Forms.Label
        Me.btnMapFind_Cross = New System.Windows.Forms.Button
        Me.btnMapFind_Street = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtSearch_Cross = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtSearch_Street = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtSearch_Address = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtSearch_Place = New System.Windows.Forms.TextBox
        Me.txtSearch_County = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtSearch_State = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TabPageMap_Intersection = New System.Windows.Forms.TabPage
        Me.ListBoxIntersections = New System.Windows.Forms.ListBox
        Me.TabPageMap_Streets = New System.Windows.Forms.TabPage
        Me.ListBoxStreets = New System.Windows.Forms.ListBox
        Me.TabPageMap_LocalLayers = New System.Windows.Forms.TabPage
        Me.GroupBox_LocalShapefileLayer = New System.Windows.Forms.GroupBox
        Me.CheckBoxLabelThisLayer = New System.Windows.Forms.CheckBox
        Me.CheckBoxShowLabelsGlobal = New System.Windows.Forms.CheckBox
        Me.ListViewLayers = New System.Windows.Forms.ListView
        Me.ColumnHeaderName = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderLabels = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderColor = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderType = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderShapes = New System.Windows.Forms.ColumnHeader
        Me.CheckBoxShowLocalLayers = New System.Windows.Forms.CheckBox
        Me.Panel_MAP_TOP = New System.Windows.Forms.Panel
        Me.Label_TicketNotGeocoded = New System.Windows.Forms.Label
        Me.btnMAP_MODE_InterGet = New System.Windows.Forms.Button
        Me.btnMAP_Zoom5 = New System.Windows.Forms.Button
        Me.btnMAP_Zoom4 = New System.Windows.Forms.Button
        Me.btnMAP_Zoom3 = New System.Windows.Forms.Button
        Me.btnMAP_Zoom2 = New System.Windows.Forms.Button
        Me.btnMAP_Zoom1 = New System.Windows.Forms.Button
        Me.Label_Map_Info = New System.Windows.Forms.Label
        Me.Label_Map_LatLong = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.btnMAP_ZoomGrids = New System.Windows.Forms.Button
        Me.Label20 = New System.Windows.Forms.Label
        Me.btnMAP_ZoomCounty = New System.Windows.Forms.Button
        Me.Label19 = New System.Windows.Forms.Label
        Me.btnMAP_MODE_Measure = New System.Windows.Forms.Button
        Me.btnMAP_MODE_Place = New System.Windows.Forms.Button
        Me.btnMAP_MODE_Near = New System.Windows.Forms.Button
        Me.btnMAP_MODE_Bullseye = New System.Windows.Forms.Button
        Me.btnMAP_MODE_Move = New System.Windows.Forms.Button
        Me.TabPage_Notes = New System.Windows.Forms.TabPage
        Me.Label33 = New System.Windows.Forms.Label
        Me.txtNote = New System.Windows.Forms.TextBox
        Me.btnNoteDelete = New System.Windows.Forms.Button
        Me.btnNoteEdit = New System.Windows.Forms.Button
        Me.btnNoteNew = New System.Windows.Forms.Button
        Me.ListViewNotes = New System.Windows.Forms.ListView
        Me.TabPage_History = New System.Windows.Forms.TabPage
        Me.Label32 = New System.Windows.Forms.Label
        Me.TabControl_History = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ListViewHistory = New System.Windows.Forms.ListView
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.txtAutoAssign = New System.Windows.Forms.TextBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.txtTicketHeaders = New System.Windows.Forms.TextBox
        Me.TabPage_Attachments = New System.Windows.Forms.TabPage
        Me.btnSketchAdd = New System.Windows.Forms.Button
        Me.Label28 = New System.Windows.Forms.Label
        Me.GroupBox_Selected_Ticket_Attachment = New System.Windows.Forms.GroupBox
        Me.btnAttachmentDownload = New System.Windows.Forms.Button
        Me.PictureBoxAttachmentThumbnail = New System.Windows.Forms.PictureBox
        Me.txtAttachmentInfo_Comment = New System.Windows.Forms.TextBox
        Me.txtAttachmentInfo_mimetype = New System.Windows.Forms.TextBox
        Me.txtAttachmentInfo_length = New System.Windows.Forms.TextBox
        Me.txtAttachmentInfo_client_filename = New System.Windows.Forms.TextBox
        Me.txtAttachmentInfo_filename = New System.Windows.Forms.TextBox
        Me.txtAttachmentInfo_account = New System.Windows.Forms.TextBox
        Me.txtAttachmentInfo_created = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.btnAttachmentDelete = New System.Windows.Forms.Button
        Me.btnAttachmentAdd = New System.Windows.Forms.Button
        Me.ListViewAttachments = New System.Windows.Forms.ListView
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.Label_ARCHIVE = New System.Windows.Forms.Label
        Me.Label_READONLY = New System.Windows.Forms.Label
        Me.Panel_TOP.SuspendLayout()
        Me.Panel_BOTTOM.SuspendLayout()
        Me.TabControlMain.SuspendLayout()
        Me.TabPage_Ticket.SuspendLayout()
        Me.TabPage_Responses.SuspendLayout()
        Me.Panel_Responses_BottomFill.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControlResponses.SuspendLayout()
        Me.TabPage_Responses2.SuspendLayout()
        Me.TabPage_Responses_Revisions.SuspendLayout()
        Me.PanelRevisionsRightFill.SuspendLayout()
        Me.PanelRevisionsLeft.SuspendLayout()
        Me.TabPage_MAP.SuspendLayout()
        Me.Panel_MAP.SuspendLayout()
        Me.Panel_MAP_LEFT.SuspendLayout()
        Me.TabControlMapSearch.SuspendLayout()
        Me.TabPageMap_Search.SuspendLayout()
        Me.TabPageMap_Intersection.SuspendLayout()
        Me.TabPageMap_Streets.SuspendLayout()
        Me.TabPageMap_LocalLayers.SuspendLayout()
        Me.GroupBox_LocalShapefileLayer.SuspendLayout()
        Me.Panel_MAP_TOP.SuspendLayout()
        Me.TabPage_Notes.SuspendLayout()
        Me.TabPage_History.SuspendLayout()
        Me.TabControl_History.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage_Attachments.SuspendLayout()
        Me.GroupBox_Selected_Ticket_Attachment.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_TOP.Controls.Add(Me.Label_READONLY)
        Me.Panel_TOP.Controls.Add(Me.Label_ARCHIVE)
        Me.Panel_TOP.Controls.Add(Me.CheckBoxKeepOnClipboard)
        Me.Panel_TOP.Controls.Add(Me.Label_IR_F4)
        Me.Panel_TOP.Controls.Add(Me.btnIR_F4)
        Me.Panel_TOP.Controls.Add(Me.Label_IR_F3)
        Me.Panel_TOP.Controls.Add(Me.btnIR_F3)
        Me.Panel_TOP.Controls.Add(Me.Label_IR_F2)
        Me.Panel_TOP.Controls.Add(Me.btnIR_F2)
        Me.Panel_TOP.Controls.Add(Me.Label_IR_F1)
        Me.Panel_TOP.Controls.Add(Me.btnIR_F1)
        Me.Panel_TOP.Controls.Add(Me.Label_Priority)
        Me.Panel_TOP.Controls.Add(Me.Label1)
        Me.Panel_TOP.Controls.Add(Me.btnPrint)
        Me.Panel_TOP.Controls.Add(Me.Label_TicketStage)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(864, 64)
        Me.Panel_TOP.TabIndex = 1
        '
        'CheckBoxKeepOnClipboard
        '
        Me.CheckBoxKeepOnClipboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxKeepOnClipboard.Location = New System.Drawing.Point(736, 40)
        Me.CheckBoxKeepOnClipboard.Name = "CheckBoxKeepOnClipboard"
        Me.CheckBoxKeepOnClipboard.Size = New System.Drawing.Size(120, 16)
        Me.CheckBoxKeepOnClipboard.TabIndex = 23
        Me.CheckBoxKeepOnClipboard.Text = "Keep on Clipboard"
        Me.CheckBoxKeepOnClipboard.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_IR_F4
        '
        Me.Label_IR_F4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_IR_F4.Location = New System.Drawing.Point(280, 40)
        Me.Label_IR_F4.Name = "Label_IR_F4"
        Me.Label_IR_F4.Size = New System.Drawing.Size(24, 20)
        Me.Label_IR_F4.TabIndex = 22
        Me.Label_IR_F4.Text = "F4"
        Me.Label_IR_F4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnIR_F4
        '
        Me.btnIR_F4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIR_F4.Location = New System.Drawing.Point(312, 40)
        Me.btnIR_F4.Name = "btnIR_F4"
        Me.btnIR_F4.Size = New System.Drawing.Size(56, 20)
        Me.btnIR_F4.TabIndex = 21
        Me.btnIR_F4.Text = "F4"
        '
        'Label_IR_F3
        '
        Me.Label_IR_F3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_IR_F3.Location = New System.Drawing.Point(192, 40)
        Me.Label_IR_F3.Name = "Label_IR_F3"
        Me.Label_IR_F3.Size = New System.Drawing.Size(24, 20)
        Me.Label_IR_F3.TabIndex = 20
        Me.Label_IR_F3.Text = "F3"
        Me.Label_IR_F3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnIR_F3
        '
        Me.btnIR_F3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIR_F3.Location = New System.Drawing.Point(224, 40)
        Me.btnIR_F3.Name = "btnIR_F3"
        Me.btnIR_F3.Size = New System.Drawing.Size(56, 20)
        Me.btnIR_F3.TabIndex = 19
        Me.btnIR_F3.Text = "F3"
        '
        'Label_IR_F2
        '
        Me.Label_IR_F2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_IR_F2.Location = New System.Drawing.Point(104, 40)
        Me.Label_IR_F2.Name = "Label_IR_F2"
        Me.Label_IR_F2.Size = New System.Drawing.Size(24, 20)
        Me.Label_IR_F2.TabIndex = 18
        Me.Label_IR_F2.Text = "F2"
        Me.Label_IR_F2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnIR_F2
        '
        Me.btnIR_F2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIR_F2.Location = New System.Drawing.Point(136, 40)
        Me.btnIR_F2.Name = "btnIR_F2"
        Me.btnIR_F2.Size = New System.Drawing.Size(56, 20)
        Me.btnIR_F2.TabIndex = 17
        Me.btnIR_F2.Text = "F2"
        '
        'Label_IR_F1
        '
        Me.Label_IR_F1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_IR_F1.Location = New System.Drawing.Point(8, 40)
        Me.Label_IR_F1.Name = "Label_IR_F1"
        Me.Label_IR_F1.Size = New System.Drawing.Size(24, 20)
        Me.Label_IR_F1.TabIndex = 16
        Me.Label_IR_F1.Text = "F1"
        Me.Label_IR_F1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnIR_F1
        '
        Me.btnIR_F1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIR_F1.Location = New System.Drawing.Point(40, 40)
        Me.btnIR_F1.Name = "btnIR_F1"
        Me.btnIR_F1.Size = New System.Drawing.Size(56, 20)
        Me.btnIR_F1.TabIndex = 15
        Me.btnIR_F1.Text = "F1"
        '
        'Label_Priority
        '
        Me.Label_Priority.Font = New System.Drawing.Font("Courier New", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Priority.Location = New System.Drawing.Point(112, 5)
        Me.Label_Priority.Name = "Label_Priority"
        Me.Label_Priority.Size = New System.Drawing.Size(112, 28)
        Me.Label_Priority.TabIndex = 4
        Me.Label_Priority.Text = "NORM"
        Me.Label_Priority.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Stage:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackColor = System.Drawing.SystemColors.Control
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrint.Location = New System.Drawing.Point(792, 8)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(64, 24)
        Me.btnPrint.TabIndex = 1
        Me.btnPrint.Text = "&Print"
        '
        'Label_TicketStage
        '
        Me.Label_TicketStage.BackColor = System.Drawing.Color.Black
        Me.Label_TicketStage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_TicketStage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_TicketStage.ForeColor = System.Drawing.Color.White
        Me.Label_TicketStage.Location = New System.Drawing.Point(72, 5)
        Me.Label_TicketStage.Name = "Label_TicketStage"
        Me.Label_TicketStage.Size = New System.Drawing.Size(28, 28)
        Me.Label_TicketStage.TabIndex = 0
        Me.Label_TicketStage.Text = "XX"
        Me.Label_TicketStage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel_BOTTOM
        '
        Me.Panel_BOTTOM.Controls.Add(Me.TabControlMain)
        Me.Panel_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_BOTTOM.Location = New System.Drawing.Point(0, 64)
        Me.Panel_BOTTOM.Name = "Panel_BOTTOM"
        Me.Panel_BOTTOM.Size = New System.Drawing.Size(864, 510)
        Me.Panel_BOTTOM.TabIndex = 2
        '
        'TabControlMain
        '
        Me.TabControlMain.Controls.Add(Me.TabPage_Ticket)
        Me.TabControlMain.Controls.Add(Me.TabPage_Responses)
        Me.TabControlMain.Controls.Add(Me.TabPage_MAP)
        Me.TabControlMain.Controls.Add(Me.TabPage_Notes)
        Me.TabControlMain.Controls.Add(Me.TabPage_History)
        Me.TabControlMain.Controls.Add(Me.TabPage_Attachments)
        Me.TabControlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlMain.Location = New System.Drawing.Point(0, 0)
        Me.TabControlMain.Name = "TabControlMain"
        Me.TabControlMain.SelectedIndex = 0
        Me.TabControlMain.Size = New System.Drawing.Size(864, 510)
        Me.TabControlMain.TabIndex = 0
        '
        'TabPage_Ticket
        '
        Me.TabPage_Ticket.Controls.Add(Me.Label35)
        Me.TabPage_Ticket.Controls.Add(Me.txtTicketText)
        Me.TabPage_Ticket.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Ticket.Name = "TabPage_Ticket"
        Me.TabPage_Ticket.Size = New System.Drawing.Size(856, 484)
        Me.TabPage_Ticket.TabIndex = 0
        Me.TabPage_Ticket.Text = "Ticket Text"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(16, 8)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(192, 24)
        Me.Label35.TabIndex = 17
        Me.Label35.Text = "Original Ticket"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTicketText
        '
        Me.txtTicketText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTicketText.BackColor = System.Drawing.Color.White
        Me.txtTicketText.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTicketText.HideSelection = False
        Me.txtTicketText.Location = New System.Drawing.Point(16, 32)
        Me.txtTicketText.Multiline = True
        Me.txtTicketText.Name = "txtTicketText"
        Me.txtTicketText.ReadOnly = True
        Me.txtTicketText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtTicketText.Size = New System.Drawing.Size(832, 440)
        Me.txtTicketText.TabIndex = 0
        Me.txtTicketText.Text = ""
        Me.txtTicketText.WordWrap = False
        '
        'TabPage_Responses
        '
        Me.TabPage_Responses.Controls.Add(Me.Panel_Responses_BottomFill)
        Me.TabPage_Responses.Controls.Add(Me.Panel_Responses_TopSeparator)
        Me.TabPage_Responses.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Responses.Name = "TabPage_Responses"
        Me.TabPage_Responses.Size = New System.Drawing.Size(856, 484)
        Me.TabPage_Responses.TabIndex = 5
        Me.TabPage_Responses.Text = "Responses"
        '
        'Panel_Responses_BottomFill
        '
        Me.Panel_Responses_BottomFill.Controls.Add(Me.GroupBox1)
        Me.Panel_Responses_BottomFill.Controls.Add(Me.TabControlResponses)
        Me.Panel_Responses_BottomFill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Responses_BottomFill.Location = New System.Drawing.Point(0, 16)
        Me.Panel_Responses_BottomFill.Name = "Panel_Responses_BottomFill"
        Me.Panel_Responses_BottomFill.Size = New System.Drawing.Size(856, 468)
        Me.Panel_Responses_BottomFill.TabIndex = 19
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label_SR_Contacted)
        Me.GroupBox1.Controls.Add(Me.Label36)
        Me.GroupBox1.Controls.Add(Me.Label_SR_WorkDoneCount)
        Me.GroupBox1.Controls.Add(Me.Label_WORK_DONE_COUNT)
        Me.GroupBox1.Controls.Add(Me.Label_SR_WorkDoneFeet)
        Me.GroupBox1.Controls.Add(Me.Label_WORK_DONE_FEET)
        Me.GroupBox1.Controls.Add(Me.Label_SR_WorkDoneType)
        Me.GroupBox1.Controls.Add(Me.Label_WORK_DONE_TYPE)
        Me.GroupBox1.Controls.Add(Me.Label_SR_AssignedDate)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.Label_SR_ResponseDate)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label_SR_Remarks)
        Me.GroupBox1.Controls.Add(Me.Label_SR_WorkDone)
        Me.GroupBox1.Controls.Add(Me.Label_SR_Response)
        Me.GroupBox1.Controls.Add(Me.Label_SR_Located)
        Me.GroupBox1.Controls.Add(Me.Label_SR_Updated)
        Me.GroupBox1.Controls.Add(Me.Label_SR_Locator)
        Me.GroupBox1.Controls.Add(Me.Label_SR_Stage)
        Me.GroupBox1.Controls.Add(Me.Label_SR_MemberCode)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 184)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(744, 280)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Selected Response "
        '
        'Label_SR_Contacted
        '
        Me.Label_SR_Contacted.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_Contacted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_Contacted.Location = New System.Drawing.Point(432, 136)
        Me.Label_SR_Contacted.Name = "Label_SR_Contacted"
        Me.Label_SR_Contacted.Size = New System.Drawing.Size(280, 24)
        Me.Label_SR_Contacted.TabIndex = 27
        Me.Label_SR_Contacted.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(344, 136)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(80, 24)
        Me.Label36.TabIndex = 26
        Me.Label36.Text = "Contacted"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_SR_WorkDoneCount
        '
        Me.Label_SR_WorkDoneCount.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_WorkDoneCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_WorkDoneCount.Location = New System.Drawing.Point(168, 200)
        Me.Label_SR_WorkDoneCount.Name = "Label_SR_WorkDoneCount"
        Me.Label_SR_WorkDoneCount.Size = New System.Drawing.Size(152, 24)
        Me.Label_SR_WorkDoneCount.TabIndex = 25
        Me.Label_SR_WorkDoneCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_WORK_DONE_COUNT
        '
        Me.Label_WORK_DONE_COUNT.Location = New System.Drawing.Point(16, 200)
        Me.Label_WORK_DONE_COUNT.Name = "Label_WORK_DONE_COUNT"
        Me.Label_WORK_DONE_COUNT.Size = New System.Drawing.Size(136, 24)
        Me.Label_WORK_DONE_COUNT.TabIndex = 24
        Me.Label_WORK_DONE_COUNT.Text = "<work_done_count>"
        Me.Label_WORK_DONE_COUNT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_SR_WorkDoneFeet
        '
        Me.Label_SR_WorkDoneFeet.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_WorkDoneFeet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_WorkDoneFeet.Location = New System.Drawing.Point(168, 176)
        Me.Label_SR_WorkDoneFeet.Name = "Label_SR_WorkDoneFeet"
        Me.Label_SR_WorkDoneFeet.Size = New System.Drawing.Size(152, 24)
        Me.Label_SR_WorkDoneFeet.TabIndex = 23
        Me.Label_SR_WorkDoneFeet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_WORK_DONE_FEET
        '
        Me.Label_WORK_DONE_FEET.Location = New System.Drawing.Point(16, 176)
        Me.Label_WORK_DONE_FEET.Name = "Label_WORK_DONE_FEET"
        Me.Label_WORK_DONE_FEET.Size = New System.Drawing.Size(136, 24)
        Me.Label_WORK_DONE_FEET.TabIndex = 22
        Me.Label_WORK_DONE_FEET.Text = "<work_done_feet>"
        Me.Label_WORK_DONE_FEET.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_SR_WorkDoneType
        '
        Me.Label_SR_WorkDoneType.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_WorkDoneType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_WorkDoneType.Location = New System.Drawing.Point(168, 152)
        Me.Label_SR_WorkDoneType.Name = "Label_SR_WorkDoneType"
        Me.Label_SR_WorkDoneType.Size = New System.Drawing.Size(152, 24)
        Me.Label_SR_WorkDoneType.TabIndex = 21
        Me.Label_SR_WorkDoneType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_WORK_DONE_TYPE
        '
        Me.Label_WORK_DONE_TYPE.Location = New System.Drawing.Point(16, 152)
        Me.Label_WORK_DONE_TYPE.Name = "Label_WORK_DONE_TYPE"
        Me.Label_WORK_DONE_TYPE.Size = New System.Drawing.Size(136, 24)
        Me.Label_WORK_DONE_TYPE.TabIndex = 20
        Me.Label_WORK_DONE_TYPE.Text = "<work_done_type>"
        Me.Label_WORK_DONE_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_SR_AssignedDate
        '
        Me.Label_SR_AssignedDate.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_AssignedDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_AssignedDate.Location = New System.Drawing.Point(104, 96)
        Me.Label_SR_AssignedDate.Name = "Label_SR_AssignedDate"
        Me.Label_SR_AssignedDate.Size = New System.Drawing.Size(216, 24)
        Me.Label_SR_AssignedDate.TabIndex = 19
        Me.Label_SR_AssignedDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(16, 96)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(80, 24)
        Me.Label24.TabIndex = 18
        Me.Label24.Text = "Date Assigned"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_SR_ResponseDate
        '
        Me.Label_SR_ResponseDate.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_ResponseDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_ResponseDate.Location = New System.Drawing.Point(432, 48)
        Me.Label_SR_ResponseDate.Name = "Label_SR_ResponseDate"
        Me.Label_SR_ResponseDate.Size = New System.Drawing.Size(232, 24)
        Me.Label_SR_ResponseDate.TabIndex = 17
        Me.Label_SR_ResponseDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(328, 48)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(96, 24)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "Response Date"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_SR_Remarks
        '
        Me.Label_SR_Remarks.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_Remarks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_SR_Remarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_Remarks.Location = New System.Drawing.Point(432, 216)
        Me.Label_SR_Remarks.Name = "Label_SR_Remarks"
        Me.Label_SR_Remarks.Size = New System.Drawing.Size(280, 56)
        Me.Label_SR_Remarks.TabIndex = 15
        '
        'Label_SR_WorkDone
        '
        Me.Label_SR_WorkDone.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_WorkDone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_SR_WorkDone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_WorkDone.Location = New System.Drawing.Point(432, 168)
        Me.Label_SR_WorkDone.Name = "Label_SR_WorkDone"
        Me.Label_SR_WorkDone.Size = New System.Drawing.Size(280, 40)
        Me.Label_SR_WorkDone.TabIndex = 14
        '
        'Label_SR_Response
        '
        Me.Label_SR_Response.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_Response.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_Response.Location = New System.Drawing.Point(432, 72)
        Me.Label_SR_Response.Name = "Label_SR_Response"
        Me.Label_SR_Response.Size = New System.Drawing.Size(280, 56)
        Me.Label_SR_Response.TabIndex = 13
        Me.Label_SR_Response.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_SR_Located
        '
        Me.Label_SR_Located.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_Located.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_Located.Location = New System.Drawing.Point(432, 24)
        Me.Label_SR_Located.Name = "Label_SR_Located"
        Me.Label_SR_Located.Size = New System.Drawing.Size(232, 24)
        Me.Label_SR_Located.TabIndex = 12
        Me.Label_SR_Located.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_SR_Updated
        '
        Me.Label_SR_Updated.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_Updated.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_Updated.Location = New System.Drawing.Point(104, 120)
        Me.Label_SR_Updated.Name = "Label_SR_Updated"
        Me.Label_SR_Updated.Size = New System.Drawing.Size(216, 24)
        Me.Label_SR_Updated.TabIndex = 11
        Me.Label_SR_Updated.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_SR_Locator
        '
        Me.Label_SR_Locator.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_Locator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_Locator.Location = New System.Drawing.Point(104, 72)
        Me.Label_SR_Locator.Name = "Label_SR_Locator"
        Me.Label_SR_Locator.Size = New System.Drawing.Size(216, 24)
        Me.Label_SR_Locator.TabIndex = 10
        Me.Label_SR_Locator.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_SR_Stage
        '
        Me.Label_SR_Stage.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_Stage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_Stage.Location = New System.Drawing.Point(104, 48)
        Me.Label_SR_Stage.Name = "Label_SR_Stage"
        Me.Label_SR_Stage.Size = New System.Drawing.Size(216, 24)
        Me.Label_SR_Stage.TabIndex = 9
        Me.Label_SR_Stage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_SR_MemberCode
        '
        Me.Label_SR_MemberCode.BackColor = System.Drawing.SystemColors.Control
        Me.Label_SR_MemberCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_SR_MemberCode.Location = New System.Drawing.Point(104, 24)
        Me.Label_SR_MemberCode.Name = "Label_SR_MemberCode"
        Me.Label_SR_MemberCode.Size = New System.Drawing.Size(216, 24)
        Me.Label_SR_MemberCode.TabIndex = 8
        Me.Label_SR_MemberCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 120)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 24)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Updated"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(344, 168)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 24)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Work Done"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(336, 216)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 24)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Remarks"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(344, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 24)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Response"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(344, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 24)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Date Located"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 24)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Locator"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 24)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Stage"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 24)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Member Code"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControlResponses
        '
        Me.TabControlResponses.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlResponses.Controls.Add(Me.TabPage_Responses2)
        Me.TabControlResponses.Controls.Add(Me.TabPage_Responses_Revisions)
        Me.TabControlResponses.Location = New System.Drawing.Point(8, 8)
        Me.TabControlResponses.Name = "TabControlResponses"
        Me.TabControlResponses.SelectedIndex = 0
        Me.TabControlResponses.Size = New System.Drawing.Size(840, 168)
        Me.TabControlResponses.TabIndex = 17
        '
        'TabPage_Responses2
        '
        Me.TabPage_Responses2.Controls.Add(Me.ListViewResponses)
        Me.TabPage_Responses2.Controls.Add(Me.btnEditResponse)
        Me.TabPage_Responses2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Responses2.Name = "TabPage_Responses2"
        Me.TabPage_Responses2.Size = New System.Drawing.Size(832, 142)
        Me.TabPage_Responses2.TabIndex = 0
        Me.TabPage_Responses2.Text = "Responses"
        '
        'ListViewResponses
        '
        Me.ListViewResponses.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewResponses.FullRowSelect = True
        Me.ListViewResponses.GridLines = True
        Me.ListViewResponses.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewResponses.HideSelection = False
        Me.ListViewResponses.Location = New System.Drawing.Point(8, 8)
        Me.ListViewResponses.MultiSelect = False
        Me.ListViewResponses.Name = "ListViewResponses"
        Me.ListViewResponses.Size = New System.Drawing.Size(728, 128)
        Me.ListViewResponses.TabIndex = 3
        Me.ListViewResponses.View = System.Windows.Forms.View.Details
        '
        'btnEditResponse
        '
        Me.btnEditResponse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditResponse.Enabled = False
        Me.btnEditResponse.Location = New System.Drawing.Point(744, 8)
        Me.btnEditResponse.Name = "btnEditResponse"
        Me.btnEditResponse.Size = New System.Drawing.Size(72, 24)
        Me.btnEditResponse.TabIndex = 5
        Me.btnEditResponse.Text = "&Edit .."
        '
        'TabPage_Responses_Revisions
        '
        Me.TabPage_Responses_Revisions.Controls.Add(Me.PanelRevisionsRightFill)
        Me.TabPage_Responses_Revisions.Controls.Add(Me.SplitterRevisions)
        Me.TabPage_Responses_Revisions.Controls.Add(Me.PanelRevisionsLeft)
        Me.TabPage_Responses_Revisions.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Responses_Revisions.Name = "TabPage_Responses_Revisions"
        Me.TabPage_Responses_Revisions.Size = New System.Drawing.Size(832, 142)
        Me.TabPage_Responses_Revisions.TabIndex = 1
        Me.TabPage_Responses_Revisions.Text = "Revisions"
        '
        'PanelRevisionsRightFill
        '
        Me.PanelRevisionsRightFill.Controls.Add(Me.ListViewRevisionResponses)
        Me.PanelRevisionsRightFill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelRevisionsRightFill.Location = New System.Drawing.Point(280, 0)
        Me.PanelRevisionsRightFill.Name = "PanelRevisionsRightFill"
        Me.PanelRevisionsRightFill.Size = New System.Drawing.Size(552, 142)
        Me.PanelRevisionsRightFill.TabIndex = 2
        '
        'ListViewRevisionResponses
        '
        Me.ListViewRevisionResponses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewRevisionResponses.FullRowSelect = True
        Me.ListViewRevisionResponses.GridLines = True
        Me.ListViewRevisionResponses.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewRevisionResponses.HideSelection = False
        Me.ListViewRevisionResponses.Location = New System.Drawing.Point(0, 0)
        Me.ListViewRevisionResponses.MultiSelect = False
        Me.ListViewRevisionResponses.Name = "ListViewRevisionResponses"
        Me.ListViewRevisionResponses.Size = New System.Drawing.Size(552, 142)
        Me.ListViewRevisionResponses.TabIndex = 0
        Me.ListViewRevisionResponses.View = System.Windows.Forms.View.Details
        '
        'SplitterRevisions
        '
        Me.SplitterRevisions.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SplitterRevisions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitterRevisions.Location = New System.Drawing.Point(272, 0)
        Me.SplitterRevisions.Name = "SplitterRevisions"
        Me.SplitterRevisions.Size = New System.Drawing.Size(8, 142)
        Me.SplitterRevisions.TabIndex = 1
        Me.SplitterRevisions.TabStop = False
        '
        'PanelRevisionsLeft
        '
        Me.PanelRevisionsLeft.Controls.Add(Me.ListViewRevisions)
        Me.PanelRevisionsLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelRevisionsLeft.Location = New System.Drawing.Point(0, 0)
        Me.PanelRevisionsLeft.Name = "PanelRevisionsLeft"
        Me.PanelRevisionsLeft.Size = New System.Drawing.Size(272, 142)
        Me.PanelRevisionsLeft.TabIndex = 0
        '
        'ListViewRevisions
        '
        Me.ListViewRevisions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewRevisions.FullRowSelect = True
        Me.ListViewRevisions.GridLines = True
        Me.ListViewRevisions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewRevisions.HideSelection = False
        Me.ListViewRevisions.Location = New System.Drawing.Point(0, 0)
        Me.ListViewRevisions.MultiSelect = False
        Me.ListViewRevisions.Name = "ListViewRevisions"
        Me.ListViewRevisions.Size = New System.Drawing.Size(272, 142)
        Me.ListViewRevisions.TabIndex = 0
        Me.ListViewRevisions.View = System.Windows.Forms.View.Details
        '
        'Panel_Responses_TopSeparator
        '
        Me.Panel_Responses_TopSeparator.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Responses_TopSeparator.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Responses_TopSeparator.Name = "Panel_Responses_TopSeparator"
        Me.Panel_Responses_TopSeparator.Size = New System.Drawing.Size(856, 16)
        Me.Panel_Responses_TopSeparator.TabIndex = 18
        '
        'TabPage_MAP
        '
        Me.TabPage_MAP.Controls.Add(Me.Panel_MAP)
        Me.TabPage_MAP.Controls.Add(Me.Panel_MAP_LEFT)
        Me.TabPage_MAP.Controls.Add(Me.Panel_MAP_TOP)
        Me.TabPage_MAP.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_MAP.Name = "TabPage_MAP"
        Me.TabPage_MAP.Size = New System.Drawing.Size(856, 484)
        Me.TabPage_MAP.TabIndex = 6
        Me.TabPage_MAP.Text = "MAP"
        '
        'Panel_MAP
        '
        Me.Panel_MAP.Controls.Add(Me.PictureBoxMap)
        Me.Panel_MAP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_MAP.Location = New System.Drawing.Point(264, 52)
        Me.Panel_MAP.Name = "Panel_MAP"
        Me.Panel_MAP.Size = New System.Drawing.Size(592, 432)
        Me.Panel_MAP.TabIndex = 2
        '
        'PictureBoxMap
        '
        Me.PictureBoxMap.BackColor = System.Drawing.Color.LemonChiffon
        Me.PictureBoxMap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxMap.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxMap.Name = "PictureBoxMap"
        Me.PictureBoxMap.Size = New System.Drawing.Size(576, 416)
        Me.PictureBoxMap.TabIndex = 0
        Me.PictureBoxMap.TabStop = False
        '
        'Panel_MAP_LEFT
        '
        Me.Panel_MAP_LEFT.Controls.Add(Me.TabControlMapSearch)
        Me.Panel_MAP_LEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel_MAP_LEFT.Location = New System.Drawing.Point(0, 52)
        Me.Panel_MAP_LEFT.Name = "Panel_MAP_LEFT"
        Me.Panel_MAP_LEFT.Size = New System.Drawing.Size(264, 432)
        Me.Panel_MAP_LEFT.TabIndex = 1
        '
        'TabControlMapSearch
        '
        Me.TabControlMapSearch.Controls.Add(Me.TabPageMap_Search)
        Me.TabControlMapSearch.Controls.Add(Me.TabPageMap_Intersection)
        Me.TabControlMapSearch.Controls.Add(Me.TabPageMap_Streets)
        Me.TabControlMapSearch.Controls.Add(Me.TabPageMap_LocalLayers)
        Me.TabControlMapSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlMapSearch.Location = New System.Drawing.Point(0, 0)
        Me.TabControlMapSearch.Name = "TabControlMapSearch"
        Me.TabControlMapSearch.SelectedIndex = 0
        Me.TabControlMapSearch.Size = New System.Drawing.Size(264, 432)
        Me.TabControlMapSearch.TabIndex = 41
        '
        'TabPageMap_Search
        '
        Me.TabPageMap_Search.Controls.Add(Me.btnMapSearch_Cross)
        Me.TabPageMap_Search.Controls.Add(Me.btnMapSearch_Street)
        Me.TabPageMap_Search.Controls.Add(Me.Label18)
        Me.TabPageMap_Search.Controls.Add(Me.btnMapSearch_IntersectionSearch)
        Me.TabPageMap_Search.Controls.Add(Me.btnMapSearch_IntersectionFind)
        Me.TabPageMap_Search.Controls.Add(Me.Label17)
        Me.TabPageMap_Search.Controls.Add(Me.btnMapFind_Cross)
        Me.TabPageMap_Search.Controls.Add(Me.btnMapFind_Street)
        Me.TabPageMap_Search.Controls.Add(Me.Label16)
        Me.TabPageMap_Search.Controls.Add(Me.Label15)
        Me.TabPageMap_Search.Controls.Add(Me.txtSearch_Cross)
        Me.TabPageMap_Search.Controls.Add(Me.Label14)
        Me.TabPageMap_Search.Controls.Add(Me.txtSearch_Street)
        Me.TabPageMap_Search.Controls.Add(Me.Label13)
        Me.TabPageMap_Search.Controls.Add(Me.txtSearch_Address)
        Me.TabPageMap_Search.Controls.Add(Me.Label12)
        Me.TabPageMap_Search.Controls.Add(Me.txtSearch_Place)
        Me.TabPageMap_Search.Controls.Add(Me.txtSearch_County)
        Me.TabPageMap_Search.Controls.Add(Me.Label11)
        Me.TabPageMap_Search.Controls.Add(Me.txtSearch_State)
        Me.TabPageMap_Search.Controls.Add(Me.Label10)
        Me.TabPageMap_Search.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMap_Search.Name = "TabPageMap_Search"
        Me.TabPageMap_Search.Size = New System.Drawing.Size(256, 406)
        Me.TabPageMap_Search.TabIndex = 0
        Me.TabPageMap_Search.Text = "Search"
        '
        'btnMapSearch_Cross
        '
        Me.btnMapSearch_Cross.Location = New System.Drawing.Point(184, 200)
        Me.btnMapSearch_Cross.Name = "btnMapSearch_Cross"
        Me.btnMapSearch_Cross.Size = New System.Drawing.Size(64, 24)
        Me.btnMapSearch_Cross.TabIndex = 61
        Me.btnMapSearch_Cross.Text = "Cross"
        '
        'btnMapSearch_Street
        '
        Me.btnMapSearch_Street.Location = New System.Drawing.Point(112, 200)
        Me.btnMapSearch_Street.Name = "btnMapSearch_Street"
        Me.btnMapSearch_Street.Size = New System.Drawing.Size(64, 24)
        Me.btnMapSearch_Street.TabIndex = 60
        Me.btnMapSearch_Street.Text = "Street"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(16, 200)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(88, 20)
        Me.Label18.TabIndex = 59
        Me.Label18.Text = "Name Search"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnMapSearch_IntersectionSearch
        '
        Me.btnMapSearch_IntersectionSearch.Location = New System.Drawing.Point(184, 232)
        Me.btnMapSearch_IntersectionSearch.Name = "btnMapSearch_IntersectionSearch"
        Me.btnMapSearch_IntersectionSearch.Size = New System.Drawing.Size(64, 24)
        Me.btnMapSearch_IntersectionSearch.TabIndex = 58
        Me.btnMapSearch_IntersectionSearch.Text = "Search"
        '
        'btnMapSearch_IntersectionFind
        '
        Me.btnMapSearch_IntersectionFind.Location = New System.Drawing.Point(112, 232)
        Me.btnMapSearch_IntersectionFind.Name = "btnMapSearch_IntersectionFind"
        Me.btnMapSearch_IntersectionFind.Size = New System.Drawing.Size(64, 24)
        Me.btnMapSearch_IntersectionFind.TabIndex = 57
        Me.btnMapSearch_IntersectionFind.Text = "Find"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(16, 232)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 20)
        Me.Label17.TabIndex = 56
        Me.Label17.Text = "Intersection"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnMapFind_Cross
        '
        Me.btnMapFind_Cross.Location = New System.Drawing.Point(184, 168)
        Me.btnMapFind_Cross.Name = "btnMapFind_Cross"
        Me.btnMapFind_Cross.Size = New System.Drawing.Size(64, 24)
        Me.btnMapFind_Cross.TabIndex = 55
        Me.btnMapFind_Cross.Text = "Cross"
        '
        'btnMapFind_Street
        '
        Me.btnMapFind_Street.Location = New System.Drawing.Point(112, 168)
        Me.btnMapFind_Street.Name = "btnMapFind_Street"
        Me.btnMapFind_Street.Size = New System.Drawing.Size(64, 24)
        Me.btnMapFind_Street.TabIndex = 54
        Me.btnMapFind_Street.Text = "Street"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(16, 168)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 20)
        Me.Label16.TabIndex = 53
        Me.Label16.Text = "Find"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 128)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 20)
        Me.Label15.TabIndex = 52
        Me.Label15.Text = "Cross"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSearch_Cross
        '
        Me.txtSearch_Cross.Location = New System.Drawing.Point(56, 128)
        Me.txtSearch_Cross.MaxLength = 80
        Me.txtSearch_Cross.Name = "txtSearch_Cross"
        Me.txtSearch_Cross.Size = New System.Drawing.Size(192, 20)
        Me.txtSearch_Cross.TabIndex = 51
        Me.txtSearch_Cross.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 104)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 20)
        Me.Label14.TabIndex = 50
        Me.Label14.Text = "Street"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSearch_Street
        '
        Me.txtSearch_Street.Location = New System.Drawing.Point(56, 104)
        Me.txtSearch_Street.MaxLength = 80
        Me.txtSearch_Street.Name = "txtSearch_Street"
        Me.txtSearch_Street.Size = New System.Drawing.Size(192, 20)
        Me.txtSearch_Street.TabIndex = 49
        Me.txtSearch_Street.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 20)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "Addr"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSearch_Address
        '
        Me.txtSearch_Address.Location = New System.Drawing.Point(56, 80)
        Me.txtSearch_Address.MaxLength = 12
        Me.txtSearch_Address.Name = "txtSearch_Address"
        Me.txtSearch_Address.Size = New System.Drawing.Size(88, 20)
        Me.txtSearch_Address.TabIndex = 47
        Me.txtSearch_Address.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 56)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 20)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "Place"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSearch_Place
        '
        Me.txtSearch_Place.Location = New System.Drawing.Point(56, 56)
        Me.txtSearch_Place.MaxLength = 50
        Me.txtSearch_Place.Name = "txtSearch_Place"
        Me.txtSearch_Place.Size = New System.Drawing.Size(192, 20)
        Me.txtSearch_Place.TabIndex = 45
        Me.txtSearch_Place.Text = ""
        '
        'txtSearch_County
        '
        Me.txtSearch_County.Location = New System.Drawing.Point(56, 32)
        Me.txtSearch_County.Name = "txtSearch_County"
        Me.txtSearch_County.ReadOnly = True
        Me.txtSearch_County.Size = New System.Drawing.Size(192, 20)
        Me.txtSearch_County.TabIndex = 44
        Me.txtSearch_County.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 20)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "County"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSearch_State
        '
        Me.txtSearch_State.Location = New System.Drawing.Point(56, 8)
        Me.txtSearch_State.Name = "txtSearch_State"
        Me.txtSearch_State.ReadOnly = True
        Me.txtSearch_State.Size = New System.Drawing.Size(40, 20)
        Me.txtSearch_State.TabIndex = 42
        Me.txtSearch_State.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 20)
        Me.Label10.TabIndex = 41
        Me.Label10.Text = "State"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPageMap_Intersection
        '
        Me.TabPageMap_Intersection.Controls.Add(Me.ListBoxIntersections)
        Me.TabPageMap_Intersection.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMap_Intersection.Name = "TabPageMap_Intersection"
        Me.TabPageMap_Intersection.Size = New System.Drawing.Size(256, 406)
        Me.TabPageMap_Intersection.TabIndex = 2
        Me.TabPageMap_Intersection.Text = "Intersection"
        '
        'ListBoxIntersections
        '
        Me.ListBoxIntersections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBoxIntersections.Location = New System.Drawing.Point(0, 0)
        Me.ListBoxIntersections.Name = "ListBoxIntersections"
        Me.ListBoxIntersections.Size = New System.Drawing.Size(256, 406)
        Me.ListBoxIntersections.TabIndex = 0
        '
        'TabPageMap_Streets
        '
        Me.TabPageMap_Streets.Controls.Add(Me.ListBoxStreets)
        Me.TabPageMap_Streets.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMap_Streets.Name = "TabPageMap_Streets"
        Me.TabPageMap_Streets.Size = New System.Drawing.Size(256, 406)
        Me.TabPageMap_Streets.TabIndex = 1
        Me.TabPageMap_Streets.Text = "Streets"
        '
        'ListBoxStreets
        '
        Me.ListBoxStreets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBoxStreets.Location = New System.Drawing.Point(0, 0)
        Me.ListBoxStreets.Name = "ListBoxStreets"
        Me.ListBoxStreets.Size = New System.Drawing.Size(256, 406)
        Me.ListBoxStreets.TabIndex = 0
        '
        'TabPageMap_LocalLayers
        '
        Me.TabPageMap_LocalLayers.Controls.Add(Me.GroupBox_LocalShapefileLayer)
        Me.TabPageMap_LocalLayers.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMap_LocalLayers.Name = "TabPageMap_LocalLayers"
        Me.TabPageMap_LocalLayers.Size = New System.Drawing.Size(256, 406)
        Me.TabPageMap_LocalLayers.TabIndex = 3
        Me.TabPageMap_LocalLayers.Text = "Local Layers"
        '
        'GroupBox_LocalShapefileLayer
        '
        Me.GroupBox_LocalShapefileLayer.Controls.Add(Me.CheckBoxLabelThisLayer)
        Me.GroupBox_LocalShapefileLayer.Controls.Add(Me.CheckBoxShowLabelsGlobal)
        Me.GroupBox_LocalShapefileLayer.Controls.Add(Me.ListViewLayers)
        Me.GroupBox_LocalShapefileLayer.Controls.Add(Me.CheckBoxShowLocalLayers)
        Me.GroupBox_LocalShapefileLayer.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox_LocalShapefileLayer.Name = "GroupBox_LocalShapefileLayer"
        Me.GroupBox_LocalShapefileLayer.Size = New System.Drawing.Size(240, 320)
        Me.GroupBox_LocalShapefileLayer.TabIndex = 6
        Me.GroupBox_LocalShapefileLayer.TabStop = False
        Me.GroupBox_LocalShapefileLayer.Text = "Local Shapefiles"
        '
        'CheckBoxLabelThisLayer
        '
        Me.CheckBoxLabelThisLayer.Enabled = False
        Me.CheckBoxLabelThisLayer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxLabelThisLayer.Location = New System.Drawing.Point(24, 48)
        Me.CheckBoxLabelThisLayer.Name = "CheckBoxLabelThisLayer"
        Me.CheckBoxLabelThisLayer.Size = New System.Drawing.Size(144, 16)
        Me.CheckBoxLabelThisLayer.TabIndex = 4
        Me.CheckBoxLabelThisLayer.Text = "Label selected layer(s)"
        '
        'CheckBoxShowLabelsGlobal
        '
        Me.CheckBoxShowLabelsGlobal.Checked = True
        Me.CheckBoxShowLabelsGlobal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxShowLabelsGlobal.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxShowLabelsGlobal.Location = New System.Drawing.Point(144, 18)
        Me.CheckBoxShowLabelsGlobal.Name = "CheckBoxShowLabelsGlobal"
        Me.CheckBoxShowLabelsGlobal.Size = New System.Drawing.Size(80, 24)
        Me.CheckBoxShowLabelsGlobal.TabIndex = 3
        Me.CheckBoxShowLabelsGlobal.Text = "Labels"
        '
        'ListViewLayers
        '
        Me.ListViewLayers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewLayers.CheckBoxes = True
        Me.ListViewLayers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderName, Me.ColumnHeaderLabels, Me.ColumnHeaderColor, Me.ColumnHeaderType, Me.ColumnHeaderShapes})
        Me.ListViewLayers.FullRowSelect = True
        Me.ListViewLayers.GridLines = True
        Me.ListViewLayers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewLayers.HideSelection = False
        Me.ListViewLayers.Location = New System.Drawing.Point(8, 72)
        Me.ListViewLayers.Name = "ListViewLayers"
        Me.ListViewLayers.Size = New System.Drawing.Size(224, 240)
        Me.ListViewLayers.TabIndex = 2
        Me.ListViewLayers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderName
        '
        Me.ColumnHeaderName.Text = "Name"
        Me.ColumnHeaderName.Width = 320
        '
        'ColumnHeaderLabels
        '
        Me.ColumnHeaderLabels.Text = "Label"
        '
        'ColumnHeaderColor
        '
        Me.ColumnHeaderColor.Text = "Color"
        '
        'ColumnHeaderType
        '
        Me.ColumnHeaderType.Text = "Type"
        '
        'ColumnHeaderShapes
        '
        Me.ColumnHeaderShapes.Text = "Shapes"
        '
        'CheckBoxShowLocalLayers
        '
        Me.CheckBoxShowLocalLayers.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxShowLocalLayers.Location = New System.Drawing.Point(8, 18)
        Me.CheckBoxShowLocalLayers.Name = "CheckBoxShowLocalLayers"
        Me.CheckBoxShowLocalLayers.TabIndex = 1
        Me.CheckBoxShowLocalLayers.Text = "Show Layers"
        '
        'Panel_MAP_TOP
        '
        Me.Panel_MAP_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_MAP_TOP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_MAP_TOP.Controls.Add(Me.Label_TicketNotGeocoded)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_MODE_InterGet)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_Zoom5)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_Zoom4)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_Zoom3)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_Zoom2)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_Zoom1)
        Me.Panel_MAP_TOP.Controls.Add(Me.Label_Map_Info)
        Me.Panel_MAP_TOP.Controls.Add(Me.Label_Map_LatLong)
        Me.Panel_MAP_TOP.Controls.Add(Me.Label21)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_ZoomGrids)
        Me.Panel_MAP_TOP.Controls.Add(Me.Label20)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_ZoomCounty)
        Me.Panel_MAP_TOP.Controls.Add(Me.Label19)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_MODE_Measure)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_MODE_Place)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_MODE_Near)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_MODE_Bullseye)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMAP_MODE_Move)
        Me.Panel_MAP_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_MAP_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_MAP_TOP.Name = "Panel_MAP_TOP"
        Me.Panel_MAP_TOP.Size = New System.Drawing.Size(856, 52)
        Me.Panel_MAP_TOP.TabIndex = 0
        '
        'Label_TicketNotGeocoded
        '
        Me.Label_TicketNotGeocoded.ForeColor = System.Drawing.Color.Firebrick
        Me.Label_TicketNotGeocoded.Location = New System.Drawing.Point(304, 0)
        Me.Label_TicketNotGeocoded.Name = "Label_TicketNotGeocoded"
        Me.Label_TicketNotGeocoded.Size = New System.Drawing.Size(120, 21)
        Me.Label_TicketNotGeocoded.TabIndex = 61
        Me.Label_TicketNotGeocoded.Text = "Ticket Not Geocoded"
        Me.Label_TicketNotGeocoded.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label_TicketNotGeocoded.Visible = False
        '
        'btnMAP_MODE_InterGet
        '
        Me.btnMAP_MODE_InterGet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_MODE_InterGet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_MODE_InterGet.Location = New System.Drawing.Point(672, 26)
        Me.btnMAP_MODE_InterGet.Name = "btnMAP_MODE_InterGet"
        Me.btnMAP_MODE_InterGet.Size = New System.Drawing.Size(48, 22)
        Me.btnMAP_MODE_InterGet.TabIndex = 60
        Me.btnMAP_MODE_InterGet.Text = "Inter"
        '
        'btnMAP_Zoom5
        '
        Me.btnMAP_Zoom5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_Zoom5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_Zoom5.Location = New System.Drawing.Point(616, 26)
        Me.btnMAP_Zoom5.Name = "btnMAP_Zoom5"
        Me.btnMAP_Zoom5.Size = New System.Drawing.Size(24, 22)
        Me.btnMAP_Zoom5.TabIndex = 59
        Me.btnMAP_Zoom5.Text = "5"
        '
        'btnMAP_Zoom4
        '
        Me.btnMAP_Zoom4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_Zoom4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_Zoom4.Location = New System.Drawing.Point(584, 26)
        Me.btnMAP_Zoom4.Name = "btnMAP_Zoom4"
        Me.btnMAP_Zoom4.Size = New System.Drawing.Size(24, 22)
        Me.btnMAP_Zoom4.TabIndex = 58
        Me.btnMAP_Zoom4.Text = "4"
        '
        'btnMAP_Zoom3
        '
        Me.btnMAP_Zoom3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_Zoom3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_Zoom3.Location = New System.Drawing.Point(552, 26)
        Me.btnMAP_Zoom3.Name = "btnMAP_Zoom3"
        Me.btnMAP_Zoom3.Size = New System.Drawing.Size(24, 22)
        Me.btnMAP_Zoom3.TabIndex = 57
        Me.btnMAP_Zoom3.Text = "3"
        '
        'btnMAP_Zoom2
        '
        Me.btnMAP_Zoom2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_Zoom2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_Zoom2.Location = New System.Drawing.Point(520, 26)
        Me.btnMAP_Zoom2.Name = "btnMAP_Zoom2"
        Me.btnMAP_Zoom2.Size = New System.Drawing.Size(24, 22)
        Me.btnMAP_Zoom2.TabIndex = 56
        Me.btnMAP_Zoom2.Text = "2"
        '
        'btnMAP_Zoom1
        '
        Me.btnMAP_Zoom1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_Zoom1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_Zoom1.Location = New System.Drawing.Point(488, 26)
        Me.btnMAP_Zoom1.Name = "btnMAP_Zoom1"
        Me.btnMAP_Zoom1.Size = New System.Drawing.Size(24, 22)
        Me.btnMAP_Zoom1.TabIndex = 55
        Me.btnMAP_Zoom1.Text = "1"
        '
        'Label_Map_Info
        '
        Me.Label_Map_Info.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Map_Info.BackColor = System.Drawing.Color.White
        Me.Label_Map_Info.Location = New System.Drawing.Point(8, 26)
        Me.Label_Map_Info.Name = "Label_Map_Info"
        Me.Label_Map_Info.Size = New System.Drawing.Size(416, 20)
        Me.Label_Map_Info.TabIndex = 54
        Me.Label_Map_Info.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_Map_LatLong
        '
        Me.Label_Map_LatLong.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label_Map_LatLong.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_Map_LatLong.Location = New System.Drawing.Point(8, 2)
        Me.Label_Map_LatLong.Name = "Label_Map_LatLong"
        Me.Label_Map_LatLong.Size = New System.Drawing.Size(160, 20)
        Me.Label_Map_LatLong.TabIndex = 53
        Me.Label_Map_LatLong.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.Location = New System.Drawing.Point(432, -1)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(3, 52)
        Me.Label21.TabIndex = 52
        '
        'btnMAP_ZoomGrids
        '
        Me.btnMAP_ZoomGrids.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_ZoomGrids.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_ZoomGrids.Location = New System.Drawing.Point(552, 2)
        Me.btnMAP_ZoomGrids.Name = "btnMAP_ZoomGrids"
        Me.btnMAP_ZoomGrids.Size = New System.Drawing.Size(56, 22)
        Me.btnMAP_ZoomGrids.TabIndex = 51
        Me.btnMAP_ZoomGrids.Text = "Grids"
        '
        'Label20
        '
        Me.Label20.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label20.Location = New System.Drawing.Point(664, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(3, 52)
        Me.Label20.TabIndex = 50
        '
        'btnMAP_ZoomCounty
        '
        Me.btnMAP_ZoomCounty.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_ZoomCounty.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_ZoomCounty.Location = New System.Drawing.Point(488, 2)
        Me.btnMAP_ZoomCounty.Name = "btnMAP_ZoomCounty"
        Me.btnMAP_ZoomCounty.Size = New System.Drawing.Size(56, 22)
        Me.btnMAP_ZoomCounty.TabIndex = 49
        Me.btnMAP_ZoomCounty.Text = "County"
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(440, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(40, 24)
        Me.Label19.TabIndex = 48
        Me.Label19.Text = "Zoom"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnMAP_MODE_Measure
        '
        Me.btnMAP_MODE_Measure.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_MODE_Measure.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_MODE_Measure.Location = New System.Drawing.Point(784, 26)
        Me.btnMAP_MODE_Measure.Name = "btnMAP_MODE_Measure"
        Me.btnMAP_MODE_Measure.Size = New System.Drawing.Size(64, 22)
        Me.btnMAP_MODE_Measure.TabIndex = 47
        Me.btnMAP_MODE_Measure.Text = "Measure"
        '
        'btnMAP_MODE_Place
        '
        Me.btnMAP_MODE_Place.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_MODE_Place.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_MODE_Place.Location = New System.Drawing.Point(728, 26)
        Me.btnMAP_MODE_Place.Name = "btnMAP_MODE_Place"
        Me.btnMAP_MODE_Place.Size = New System.Drawing.Size(48, 22)
        Me.btnMAP_MODE_Place.TabIndex = 46
        Me.btnMAP_MODE_Place.Text = "Place"
        '
        'btnMAP_MODE_Near
        '
        Me.btnMAP_MODE_Near.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_MODE_Near.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_MODE_Near.Location = New System.Drawing.Point(728, 2)
        Me.btnMAP_MODE_Near.Name = "btnMAP_MODE_Near"
        Me.btnMAP_MODE_Near.Size = New System.Drawing.Size(48, 22)
        Me.btnMAP_MODE_Near.TabIndex = 45
        Me.btnMAP_MODE_Near.Text = "Near"
        '
        'btnMAP_MODE_Bullseye
        '
        Me.btnMAP_MODE_Bullseye.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_MODE_Bullseye.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_MODE_Bullseye.Location = New System.Drawing.Point(784, 2)
        Me.btnMAP_MODE_Bullseye.Name = "btnMAP_MODE_Bullseye"
        Me.btnMAP_MODE_Bullseye.Size = New System.Drawing.Size(64, 22)
        Me.btnMAP_MODE_Bullseye.TabIndex = 44
        Me.btnMAP_MODE_Bullseye.Text = "Bullseye"
        '
        'btnMAP_MODE_Move
        '
        Me.btnMAP_MODE_Move.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMAP_MODE_Move.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAP_MODE_Move.Location = New System.Drawing.Point(672, 2)
        Me.btnMAP_MODE_Move.Name = "btnMAP_MODE_Move"
        Me.btnMAP_MODE_Move.Size = New System.Drawing.Size(48, 22)
        Me.btnMAP_MODE_Move.TabIndex = 43
        Me.btnMAP_MODE_Move.Text = "Move"
        '
        'TabPage_Notes
        '
        Me.TabPage_Notes.Controls.Add(Me.Label33)
        Me.TabPage_Notes.Controls.Add(Me.txtNote)
        Me.TabPage_Notes.Controls.Add(Me.btnNoteDelete)
        Me.TabPage_Notes.Controls.Add(Me.btnNoteEdit)
        Me.TabPage_Notes.Controls.Add(Me.btnNoteNew)
        Me.TabPage_Notes.Controls.Add(Me.ListViewNotes)
        Me.TabPage_Notes.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Notes.Name = "TabPage_Notes"
        Me.TabPage_Notes.Size = New System.Drawing.Size(856, 484)
        Me.TabPage_Notes.TabIndex = 4
        Me.TabPage_Notes.Text = "Notes"
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(16, 8)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(192, 24)
        Me.Label33.TabIndex = 16
        Me.Label33.Text = "Notes"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNote
        '
        Me.txtNote.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNote.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtNote.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNote.Location = New System.Drawing.Point(16, 176)
        Me.txtNote.MaxLength = 4095
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.ReadOnly = True
        Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtNote.Size = New System.Drawing.Size(760, 272)
        Me.txtNote.TabIndex = 10
        Me.txtNote.Text = "(Select a note)"
        '
        'btnNoteDelete
        '
        Me.btnNoteDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNoteDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNoteDelete.Location = New System.Drawing.Point(784, 96)
        Me.btnNoteDelete.Name = "btnNoteDelete"
        Me.btnNoteDelete.Size = New System.Drawing.Size(64, 24)
        Me.btnNoteDelete.TabIndex = 8
        Me.btnNoteDelete.Text = "Delete"
        '
        'btnNoteEdit
        '
        Me.btnNoteEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNoteEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNoteEdit.Location = New System.Drawing.Point(784, 64)
        Me.btnNoteEdit.Name = "btnNoteEdit"
        Me.btnNoteEdit.Size = New System.Drawing.Size(64, 24)
        Me.btnNoteEdit.TabIndex = 7
        Me.btnNoteEdit.Text = "Edit .."
        '
        'btnNoteNew
        '
        Me.btnNoteNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNoteNew.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNoteNew.Location = New System.Drawing.Point(784, 32)
        Me.btnNoteNew.Name = "btnNoteNew"
        Me.btnNoteNew.Size = New System.Drawing.Size(64, 24)
        Me.btnNoteNew.TabIndex = 6
        Me.btnNoteNew.Text = "New .."
        '
        'ListViewNotes
        '
        Me.ListViewNotes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewNotes.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewNotes.FullRowSelect = True
        Me.ListViewNotes.GridLines = True
        Me.ListViewNotes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewNotes.HideSelection = False
        Me.ListViewNotes.Location = New System.Drawing.Point(16, 32)
        Me.ListViewNotes.MultiSelect = False
        Me.ListViewNotes.Name = "ListViewNotes"
        Me.ListViewNotes.Size = New System.Drawing.Size(760, 136)
        Me.ListViewNotes.TabIndex = 1
        Me.ListViewNotes.View = System.Windows.Forms.View.Details
        '
        'TabPage_History
        '
        Me.TabPage_History.Controls.Add(Me.Label32)
        Me.TabPage_History.Controls.Add(Me.TabControl_History)
        Me.TabPage_History.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_History.Name = "TabPage_History"
        Me.TabPage_History.Size = New System.Drawing.Size(856, 484)
        Me.TabPage_History.TabIndex = 3
        Me.TabPage_History.Text = "History"
        Me.TabPage_History.Visible = False
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(16, 8)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(192, 24)
        Me.Label32.TabIndex = 16
        Me.Label32.Text = "History"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabControl_History
        '
        Me.TabControl_History.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl_History.Controls.Add(Me.TabPage1)
        Me.TabControl_History.Controls.Add(Me.TabPage2)
        Me.TabControl_History.Controls.Add(Me.TabPage3)
        Me.TabControl_History.Location = New System.Drawing.Point(16, 40)
        Me.TabControl_History.Name = "TabControl_History"
        Me.TabControl_History.SelectedIndex = 0
        Me.TabControl_History.Size = New System.Drawing.Size(832, 432)
        Me.TabControl_History.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ListViewHistory)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(824, 406)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Log"
        '
        'ListViewHistory
        '
        Me.ListViewHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewHistory.FullRowSelect = True
        Me.ListViewHistory.GridLines = True
        Me.ListViewHistory.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewHistory.HideSelection = False
        Me.ListViewHistory.Location = New System.Drawing.Point(0, 0)
        Me.ListViewHistory.MultiSelect = False
        Me.ListViewHistory.Name = "ListViewHistory"
        Me.ListViewHistory.Size = New System.Drawing.Size(824, 406)
        Me.ListViewHistory.TabIndex = 0
        Me.ListViewHistory.View = System.Windows.Forms.View.Details
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtAutoAssign)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(824, 406)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Auto-Assign"
        '
        'txtAutoAssign
        '
        Me.txtAutoAssign.BackColor = System.Drawing.Color.White
        Me.txtAutoAssign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAutoAssign.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAutoAssign.HideSelection = False
        Me.txtAutoAssign.Location = New System.Drawing.Point(0, 0)
        Me.txtAutoAssign.Multiline = True
        Me.txtAutoAssign.Name = "txtAutoAssign"
        Me.txtAutoAssign.ReadOnly = True
        Me.txtAutoAssign.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAutoAssign.Size = New System.Drawing.Size(824, 406)
        Me.txtAutoAssign.TabIndex = 3
        Me.txtAutoAssign.Text = ""
        Me.txtAutoAssign.WordWrap = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.txtTicketHeaders)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(824, 406)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "E-Mail Headers"
        '
        'txtTicketHeaders
        '
        Me.txtTicketHeaders.BackColor = System.Drawing.Color.White
        Me.txtTicketHeaders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTicketHeaders.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTicketHeaders.HideSelection = False
        Me.txtTicketHeaders.Location = New System.Drawing.Point(0, 0)
        Me.txtTicketHeaders.Multiline = True
        Me.txtTicketHeaders.Name = "txtTicketHeaders"
        Me.txtTicketHeaders.ReadOnly = True
        Me.txtTicketHeaders.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtTicketHeaders.Size = New System.Drawing.Size(824, 406)
        Me.txtTicketHeaders.TabIndex = 2
        Me.txtTicketHeaders.Text = ""
        Me.txtTicketHeaders.WordWrap = False
        '
        'TabPage_Attachments
        '
        Me.TabPage_Attachments.AutoScroll = True
        Me.TabPage_Attachments.Controls.Add(Me.btnSketchAdd)
        Me.TabPage_Attachments.Controls.Add(Me.Label28)
        Me.TabPage_Attachments.Controls.Add(Me.GroupBox_Selected_Ticket_Attachment)
        Me.TabPage_Attachments.Controls.Add(Me.btnAttachmentDelete)
        Me.TabPage_Attachments.Controls.Add(Me.btnAttachmentAdd)
        Me.TabPage_Attachments.Controls.Add(Me.ListViewAttachments)
        Me.TabPage_Attachments.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Attachments.Name = "TabPage_Attachments"
        Me.TabPage_Attachments.Size = New System.Drawing.Size(856, 484)
        Me.TabPage_Attachments.TabIndex = 7
        Me.TabPage_Attachments.Text = "Attachments"
        '
        'btnSketchAdd
        '
        Me.btnSketchAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSketchAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSketchAdd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSketchAdd.Location = New System.Drawing.Point(776, 80)
        Me.btnSketchAdd.Name = "btnSketchAdd"
        Me.btnSketchAdd.Size = New System.Drawing.Size(72, 40)
        Me.btnSketchAdd.TabIndex = 21
        Me.btnSketchAdd.Text = "New Sketch"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(16, 8)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(192, 24)
        Me.Label28.TabIndex = 15
        Me.Label28.Text = "Attachments"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox_Selected_Ticket_Attachment
        '
        Me.GroupBox_Selected_Ticket_Attachment.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.btnAttachmentDownload)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.PictureBoxAttachmentThumbnail)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.txtAttachmentInfo_Comment)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.txtAttachmentInfo_mimetype)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.txtAttachmentInfo_length)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.txtAttachmentInfo_client_filename)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.txtAttachmentInfo_filename)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.txtAttachmentInfo_account)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.txtAttachmentInfo_created)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.Label29)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.Label30)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.Label31)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.Label26)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.Label27)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.Label25)
        Me.GroupBox_Selected_Ticket_Attachment.Controls.Add(Me.Label23)
        Me.GroupBox_Selected_Ticket_Attachment.Location = New System.Drawing.Point(16, 224)
        Me.GroupBox_Selected_Ticket_Attachment.Name = "GroupBox_Selected_Ticket_Attachment"
        Me.GroupBox_Selected_Ticket_Attachment.Size = New System.Drawing.Size(656, 248)
        Me.GroupBox_Selected_Ticket_Attachment.TabIndex = 13
        Me.GroupBox_Selected_Ticket_Attachment.TabStop = False
        Me.GroupBox_Selected_Ticket_Attachment.Text = "Selected Item"
        '
        'btnAttachmentDownload
        '
        Me.btnAttachmentDownload.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAttachmentDownload.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAttachmentDownload.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAttachmentDownload.Location = New System.Drawing.Point(480, 16)
        Me.btnAttachmentDownload.Name = "btnAttachmentDownload"
        Me.btnAttachmentDownload.Size = New System.Drawing.Size(160, 24)
        Me.btnAttachmentDownload.TabIndex = 18
        Me.btnAttachmentDownload.Text = "Download / Save"
        '
        'PictureBoxAttachmentThumbnail
        '
        Me.PictureBoxAttachmentThumbnail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxAttachmentThumbnail.Location = New System.Drawing.Point(480, 56)
        Me.PictureBoxAttachmentThumbnail.Name = "PictureBoxAttachmentThumbnail"
        Me.PictureBoxAttachmentThumbnail.Size = New System.Drawing.Size(164, 164)
        Me.PictureBoxAttachmentThumbnail.TabIndex = 17
        Me.PictureBoxAttachmentThumbnail.TabStop = False
        '
        'txtAttachmentInfo_Comment
        '
        Me.txtAttachmentInfo_Comment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAttachmentInfo_Comment.Location = New System.Drawing.Point(96, 172)
        Me.txtAttachmentInfo_Comment.Multiline = True
        Me.txtAttachmentInfo_Comment.Name = "txtAttachmentInfo_Comment"
        Me.txtAttachmentInfo_Comment.ReadOnly = True
        Me.txtAttachmentInfo_Comment.Size = New System.Drawing.Size(368, 72)
        Me.txtAttachmentInfo_Comment.TabIndex = 12
        Me.txtAttachmentInfo_Comment.Text = ""
        Me.txtAttachmentInfo_Comment.WordWrap = False
        '
        'txtAttachmentInfo_mimetype
        '
        Me.txtAttachmentInfo_mimetype.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAttachmentInfo_mimetype.Location = New System.Drawing.Point(96, 148)
        Me.txtAttachmentInfo_mimetype.Name = "txtAttachmentInfo_mimetype"
        Me.txtAttachmentInfo_mimetype.ReadOnly = True
        Me.txtAttachmentInfo_mimetype.Size = New System.Drawing.Size(368, 13)
        Me.txtAttachmentInfo_mimetype.TabIndex = 10
        Me.txtAttachmentInfo_mimetype.Text = ""
        '
        'txtAttachmentInfo_length
        '
        Me.txtAttachmentInfo_length.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAttachmentInfo_length.Location = New System.Drawing.Point(96, 124)
        Me.txtAttachmentInfo_length.Name = "txtAttachmentInfo_length"
        Me.txtAttachmentInfo_length.ReadOnly = True
        Me.txtAttachmentInfo_length.Size = New System.Drawing.Size(368, 13)
        Me.txtAttachmentInfo_length.TabIndex = 8
        Me.txtAttachmentInfo_length.Text = ""
        '
        'txtAttachmentInfo_client_filename
        '
        Me.txtAttachmentInfo_client_filename.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAttachmentInfo_client_filename.Location = New System.Drawing.Point(96, 100)
        Me.txtAttachmentInfo_client_filename.Name = "txtAttachmentInfo_client_filename"
        Me.txtAttachmentInfo_client_filename.ReadOnly = True
        Me.txtAttachmentInfo_client_filename.Size = New System.Drawing.Size(368, 13)
        Me.txtAttachmentInfo_client_filename.TabIndex = 6
        Me.txtAttachmentInfo_client_filename.Text = ""
        '
        'txtAttachmentInfo_filename
        '
        Me.txtAttachmentInfo_filename.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAttachmentInfo_filename.Location = New System.Drawing.Point(96, 76)
        Me.txtAttachmentInfo_filename.Name = "txtAttachmentInfo_filename"
        Me.txtAttachmentInfo_filename.ReadOnly = True
        Me.txtAttachmentInfo_filename.Size = New System.Drawing.Size(368, 13)
        Me.txtAttachmentInfo_filename.TabIndex = 4
        Me.txtAttachmentInfo_filename.Text = ""
        '
        'txtAttachmentInfo_account
        '
        Me.txtAttachmentInfo_account.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAttachmentInfo_account.Location = New System.Drawing.Point(96, 52)
        Me.txtAttachmentInfo_account.Name = "txtAttachmentInfo_account"
        Me.txtAttachmentInfo_account.ReadOnly = True
        Me.txtAttachmentInfo_account.Size = New System.Drawing.Size(368, 13)
        Me.txtAttachmentInfo_account.TabIndex = 2
        Me.txtAttachmentInfo_account.Text = ""
        '
        'txtAttachmentInfo_created
        '
        Me.txtAttachmentInfo_created.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAttachmentInfo_created.Location = New System.Drawing.Point(96, 28)
        Me.txtAttachmentInfo_created.Name = "txtAttachmentInfo_created"
        Me.txtAttachmentInfo_created.ReadOnly = True
        Me.txtAttachmentInfo_created.Size = New System.Drawing.Size(368, 13)
        Me.txtAttachmentInfo_created.TabIndex = 0
        Me.txtAttachmentInfo_created.Text = ""
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 168)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(80, 24)
        Me.Label29.TabIndex = 11
        Me.Label29.Text = "Comment"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(8, 144)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(80, 24)
        Me.Label30.TabIndex = 9
        Me.Label30.Text = "File Type"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 120)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(80, 24)
        Me.Label31.TabIndex = 7
        Me.Label31.Text = "Size"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(8, 96)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(80, 24)
        Me.Label26.TabIndex = 5
        Me.Label26.Text = "Original Filename"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 72)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(80, 24)
        Me.Label27.TabIndex = 3
        Me.Label27.Text = "Filename"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(8, 48)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(80, 24)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Account"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(8, 24)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(80, 24)
        Me.Label23.TabIndex = 13
        Me.Label23.Text = "Date"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnAttachmentDelete
        '
        Me.btnAttachmentDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAttachmentDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAttachmentDelete.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAttachmentDelete.Location = New System.Drawing.Point(776, 168)
        Me.btnAttachmentDelete.Name = "btnAttachmentDelete"
        Me.btnAttachmentDelete.Size = New System.Drawing.Size(72, 40)
        Me.btnAttachmentDelete.TabIndex = 12
        Me.btnAttachmentDelete.Text = "Delete Attachment"
        Me.btnAttachmentDelete.Visible = False
        '
        'btnAttachmentAdd
        '
        Me.btnAttachmentAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAttachmentAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAttachmentAdd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAttachmentAdd.Location = New System.Drawing.Point(776, 32)
        Me.btnAttachmentAdd.Name = "btnAttachmentAdd"
        Me.btnAttachmentAdd.Size = New System.Drawing.Size(72, 40)
        Me.btnAttachmentAdd.TabIndex = 10
        Me.btnAttachmentAdd.Text = "Add File(s)"
        '
        'ListViewAttachments
        '
        Me.ListViewAttachments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewAttachments.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewAttachments.FullRowSelect = True
        Me.ListViewAttachments.GridLines = True
        Me.ListViewAttachments.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewAttachments.HideSelection = False
        Me.ListViewAttachments.Location = New System.Drawing.Point(16, 32)
        Me.ListViewAttachments.MultiSelect = False
        Me.ListViewAttachments.Name = "ListViewAttachments"
        Me.ListViewAttachments.Size = New System.Drawing.Size(752, 184)
        Me.ListViewAttachments.TabIndex = 9
        Me.ListViewAttachments.View = System.Windows.Forms.View.Details
        '
        'PrintDialog1
        '
        '
        'PrintDocument1
        '
        '
        'Label_ARCHIVE
        '
        Me.Label_ARCHIVE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_ARCHIVE.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Label_ARCHIVE.Font = New System.Drawing.Font("Courier New", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_ARCHIVE.ForeColor = System.Drawing.Color.Yellow
        Me.Label_ARCHIVE.Location = New System.Drawing.Point(528, 8)
        Me.Label_ARCHIVE.Name = "Label_ARCHIVE"
        Me.Label_ARCHIVE.Size = New System.Drawing.Size(112, 24)
        Me.Label_ARCHIVE.TabIndex = 24
        Me.Label_ARCHIVE.Text = "ARCHIVE"
        Me.Label_ARCHIVE.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_READONLY
        '
        Me.Label_READONLY.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_READONLY.BackColor = System.Drawing.Color.CornflowerBlue
        Me.Label_READONLY.Font = New System.Drawing.Font("Courier New", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_READONLY.ForeColor = System.Drawing.Color.Yellow
        Me.Label_READONLY.Location = New System.Drawing.Point(648, 8)
        Me.Label_READONLY.Name = "Label_READONLY"
        Me.Label_READONLY.Size = New System.Drawing.Size(136, 24)
        Me.Label_READONLY.TabIndex = 25
        Me.Label_READONLY.Text = "READ-ONLY"
        Me.Label_READONLY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormViewTicket_IR
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(864, 574)
        Me.Controls.Add(Me.Panel_BOTTOM)
        Me.Controls.Add(Me.Panel_TOP)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(760, 520)
        Me.Name = "FormViewTicket_IR"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ticket ######-###"
        Me.Panel_TOP.ResumeLayout(False)
        Me.Panel_BOTTOM.ResumeLayout(False)
        Me.TabControlMain.ResumeLayout(False)
        Me.TabPage_Ticket.ResumeLayout(False)
        Me.TabPage_Responses.ResumeLayout(False)
        Me.Panel_Responses_BottomFill.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabControlResponses.ResumeLayout(False)
        Me.TabPage_Responses2.ResumeLayout(False)
        Me.TabPage_Responses_Revisions.ResumeLayout(False)
        Me.PanelRevisionsRightFill.ResumeLayout(False)
        Me.PanelRevisionsLeft.ResumeLayout(False)
        Me.TabPage_MAP.ResumeLayout(False)
        Me.Panel_MAP.ResumeLayout(False)
        Me.Panel_MAP_LEFT.ResumeLayout(False)
        Me.TabControlMapSearch.ResumeLayout(False)
        Me.TabPageMap_Search.ResumeLayout(False)
        Me.TabPageMap_Intersection.ResumeLayout(False)
        Me.TabPageMap_Streets.ResumeLayout(False)
        Me.TabPageMap_LocalLayers.ResumeLayout(False)
        Me.GroupBox_LocalShapefileLayer.ResumeLayout(False)
        Me.Panel_MAP_TOP.ResumeLayout(False)
        Me.TabPage_Notes.ResumeLayout(False)
        Me.TabPage_History.ResumeLayout(False)
        Me.TabControl_History.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage_Attachments.ResumeLayout(False)
        Me.GroupBox_Selected_Ticket_Attachment.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
