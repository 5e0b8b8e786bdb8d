Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.Toolbar_Tool_ShowTaskPane = New System.Windows.Forms.MenuItem
        Me.Toolbar_Tool_LABEL = New System.Windows.Forms.MenuItem
        Me.Toolbar_Tool_Refresh = New System.Windows.Forms.MenuItem
        Me.Toolbar_Tool_View = New System.Windows.Forms.MenuItem
        Me.Toolbar_Tool_PostResponse = New System.Windows.Forms.MenuItem
        Me.Toolbar_Tool_AssignLocator = New System.Windows.Forms.MenuItem
        Me.Toolbar_Tool_Print = New System.Windows.Forms.MenuItem
        Me.Toolbar_Tool_Clipboard = New System.Windows.Forms.MenuItem
        Me.Toolbar_Tool_TicketSearch = New System.Windows.Forms.MenuItem
        Me.Toolbar_Tool_TicketSearchCopy = New System.Windows.Forms.MenuItem
        Me.Toolbar_Tool_ExportPoly = New System.Windows.Forms.MenuItem
        Me.Toolbar_Tool_Delete = New System.Windows.Forms.MenuItem
        Me.Map_LabelTool_Zoom = New System.Windows.Forms.MenuItem
        Me.Map_Tool_Zoom_State = New System.Windows.Forms.MenuItem
        Me.Map_CheckTool_Zoom_County = New System.Windows.Forms.MenuItem
        Me.Map_MenuTool_Level = New System.Windows.Forms.MenuItem
        Me.Map_Tool_Layers = New System.Windows.Forms.MenuItem
        Me.Map_LabelTool_Mode = New System.Windows.Forms.MenuItem
        Me.Map_CheckTool_Move = New System.Windows.Forms.MenuItem
        Me.Map_CheckTool_Select = New System.Windows.Forms.MenuItem
        Me.Map_CheckTool_Ticket = New System.Windows.Forms.MenuItem
        Me.Map_MenuItem_Zoom1 = New System.Windows.Forms.MenuItem
        Me.Map_MenuItem_Zoom2 = New System.Windows.Forms.MenuItem
        Me.Map_MenuItem_Zoom3 = New System.Windows.Forms.MenuItem
        Me.Map_MenuItem_Zoom4 = New System.Windows.Forms.MenuItem
        Me.Map_MenuItem_Zoom5 = New System.Windows.Forms.MenuItem
        Me.Map_MenuItem_Zoom6 = New System.Windows.Forms.MenuItem
        Me.Map_MenuItem_Zoom7 = New System.Windows.Forms.MenuItem
        Me.Map_MenuItem_Zoom8 = New System.Windows.Forms.MenuItem
        Me.Map_MenuItem_Zoom9 = New System.Windows.Forms.MenuItem
        Me.Map_MenuItem_Zoom10 = New System.Windows.Forms.MenuItem
        Me.Panel_Status = New System.Windows.Forms.StatusBarPanel
        Me.Panel_LatLong = New System.Windows.Forms.StatusBarPanel
        Me.Panel_County = New System.Windows.Forms.StatusBarPanel
        Me.Panel_AutoRefreshTimer = New System.Windows.Forms.StatusBarPanel
        Me.Panel_AutoPrint = New System.Windows.Forms.StatusBarPanel
        Me.Panel_ONLINE = New System.Windows.Forms.StatusBarPanel
        Me.TaskTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.Panel_BASE = New System.Windows.Forms.Panel
        Me.Panel_WORKSPACE_FILL = New System.Windows.Forms.Panel
        Me.Panel_WORKSPACE_TOP_SPACER = New System.Windows.Forms.Panel
        Me.Panel_LEFT_MENU_BASE = New System.Windows.Forms.Panel
        Me.Panel_LEFT_MENU_TOP = New WebTMS.ToolbarPanel
        Me.Tool_ONLINE = New WebTMS.ToolbarButton
        Me.Tool_SEND_ATTACHMENTS = New WebTMS.ToolbarButton
        Me.Tool_EMERGENCY = New WebTMS.ToolbarButton
        Me.Panel_LEFT_MENU_FILL = New WebTMS.Forms.Controls.CollapsiblePanelBar
        Me.Task_TM_Welcome = New System.Windows.Forms.LinkLabel
        Me.Label_HLINE1 = New System.Windows.Forms.Label
        Me.Task_TM_OfflineResponses = New System.Windows.Forms.LinkLabel
        Me.Label_CounterOfflineResponses = New System.Windows.Forms.Label
        Me.Task_TM_IR = New System.Windows.Forms.LinkLabel
        Me.Label_CounterIR = New System.Windows.Forms.Label
        Me.Task_TM_AL = New System.Windows.Forms.LinkLabel
        Me.Label_CounterAL = New System.Windows.Forms.Label
        Me.Task_TM_Messages = New System.Windows.Forms.LinkLabel
        Me.Label_CounterMessages = New System.Windows.Forms.Label
        Me.Task_TM_Clipboard = New System.Windows.Forms.LinkLabel
        Me.Label_CounterClipboard = New System.Windows.Forms.Label
        Me.Label_HLINE2 = New System.Windows.Forms.Label
        Me.Task_TM_TicketSearch = New System.Windows.Forms.LinkLabel
        Me.Task_TM_Map = New System.Windows.Forms.LinkLabel
        Me.Label_HLINE3 = New System.Windows.Forms.Label
        Me.Task_TM_Options = New System.Windows.Forms.LinkLabel
        Me.Group_TicketManagement = New WebTMS.Forms.Controls.CollapsiblePanel
        Me.Task_STATUS_PosResponseQueue = New System.Windows.Forms.LinkLabel
        Me.Task_STATUS_EMailQueue = New System.Windows.Forms.LinkLabel
        Me.Label_HLINE4 = New System.Windows.Forms.Label
        Me.Task_STATUS_EOD_Audit = New System.Windows.Forms.LinkLabel
        Me.Task_STATUS_EventLog = New System.Windows.Forms.LinkLabel
        Me.Label_HLINE5 = New System.Windows.Forms.Label
        Me.Task_RPT_Run = New System.Windows.Forms.LinkLabel
        Me.Group_StatusEvents = New WebTMS.Forms.Controls.CollapsiblePanel
        Me.Label_PrimarySetup = New System.Windows.Forms.Label
        Me.Task_ADMIN_Users = New System.Windows.Forms.LinkLabel
        Me.Task_ADMIN_MemberCodes = New System.Windows.Forms.LinkLabel
        Me.Task_ADMIN_RespCodes = New System.Windows.Forms.LinkLabel
        Me.Task_ADMIN_PosRespCodes = New System.Windows.Forms.LinkLabel
        Me.Task_ADMIN_Options = New System.Windows.Forms.LinkLabel
        Me.LabelTool_AutoComplete = New System.Windows.Forms.Label
        Me.Task_ADMIN_AutoComplete = New System.Windows.Forms.LinkLabel
        Me.LabelTool_LocalArea = New System.Windows.Forms.Label
        Me.Task_ADMIN_LocalAreas = New System.Windows.Forms.LinkLabel
        Me.Task_ADMIN_AreaAssign = New System.Windows.Forms.LinkLabel
        Me.Task_ADMIN_AreaAssignGrids = New System.Windows.Forms.LinkLabel
        Me.LabelTool_AutoAssign = New System.Windows.Forms.Label
        Me.Task_ADMIN_AutoAssign = New System.Windows.Forms.LinkLabel
        Me.Task_ADMIN_AutoAssignGrids = New System.Windows.Forms.LinkLabel
        Me.Group_Admin = New WebTMS.Forms.Controls.CollapsiblePanel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.Tab_TM_Welcome = New System.Windows.Forms.TabPage
        Me.Panel_Welcome = New System.Windows.Forms.Panel
        Me.Label_OVERVIEW_CustomerName = New System.Windows.Forms.Label
        Me.Label_OVERVIEW_User = New System.Windows.Forms.Label
        Me.Label_OVERVIEW_Received = New System.Windows.Forms.Label
        Me.PictureBoxSystemOverview = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label_Welcome_LocalArea = New System.Windows.Forms.Label
        Me.ComboBox_Welcome_LocalAreaFilter = New System.Windows.Forms.ComboBox
        Me.btnLocatorSettings = New System.Windows.Forms.Button
        Me.ListViewSummary = New System.Windows.Forms.ListView
        Me.LabelOSVersion = New System.Windows.Forms.Label
        Me.Label_PRO = New System.Windows.Forms.Label
        Me.Tab_TM_IR = New System.Windows.Forms.TabPage
        Me.Panel_IR_TOP = New System.Windows.Forms.Panel
        Me.LabelCenter_IR = New System.Windows.Forms.Label
        Me.ComboBoxCenter_IR = New System.Windows.Forms.ComboBox
        Me.LabelMemberCode_IR = New System.Windows.Forms.Label
        Me.ComboBoxMemberCode_IR = New System.Windows.Forms.ComboBox
        Me.Label_Tickets_IR = New System.Windows.Forms.Label
        Me.Label_IR_F1 = New System.Windows.Forms.Label
        Me.btnIR_F1 = New System.Windows.Forms.Button
        Me.Label_IR_F2 = New System.Windows.Forms.Label
        Me.btnIR_F2 = New System.Windows.Forms.Button
        Me.Label_IR_F3 = New System.Windows.Forms.Label
        Me.btnIR_F3 = New System.Windows.Forms.Button
        Me.Label_IR_F4 = New System.Windows.Forms.Label
        Me.btnIR_F4 = New System.Windows.Forms.Button
        Me.Panel_IR_MIDDLE = New System.Windows.Forms.Panel
        Me.ListView_IR = New System.Windows.Forms.ListView
        Me.Panel_IR_BOTTOM = New System.Windows.Forms.Panel
        Me.ListView_IR_DETAILS = New System.Windows.Forms.ListView
        Me.Tab_TM_AL = New System.Windows.Forms.TabPage
        Me.Panel_AL_TOP = New System.Windows.Forms.Panel
        Me.LabelCenter_AL = New System.Windows.Forms.Label
        Me.ComboBoxCenter_AL = New System.Windows.Forms.ComboBox
        Me.LabelMemberCode_AL = New System.Windows.Forms.Label
        Me.ComboBoxMemberCode_AL = New System.Windows.Forms.ComboBox
        Me.LabelLocator_AL = New System.Windows.Forms.Label
        Me.ComboBoxLocator_AL = New System.Windows.Forms.ComboBox
        Me.Label_Tickets_AL = New System.Windows.Forms.Label
        Me.Label_AL_F1 = New System.Windows.Forms.Label
        Me.btnAL_F1 = New System.Windows.Forms.Button
        Me.Label_AL_F2 = New System.Windows.Forms.Label
        Me.btnAL_F2 = New System.Windows.Forms.Button
        Me.Label_AL_F3 = New System.Windows.Forms.Label
        Me.btnAL_F3 = New System.Windows.Forms.Button
        Me.Label_AL_F4 = New System.Windows.Forms.Label
        Me.btnAL_F4 = New System.Windows.Forms.Button
        Me.Panel_AL_MIDDLE = New System.Windows.Forms.Panel
        Me.ListView_AL = New System.Windows.Forms.ListView
        Me.Panel_AL_BOTTOM = New System.Windows.Forms.Panel
        Me.ListView_AL_DETAILS = New System.Windows.Forms.ListView
        Me.Tab_TM_Clipboard = New System.Windows.Forms.TabPage
        Me.Panel_Clipboard_TOP = New System.Windows.Forms.Panel
        Me.Label_Tickets_Clipboard = New System.Windows.Forms.Label
        Me.btnClipboard_MoveTop = New System.Windows.Forms.Button
        Me.btnClipboard_MoveUp = New System.Windows.Forms.Button
        Me.btnClipboard_MoveDown = New System.Windows.Forms.Button
        Me.btnClipboard_MoveBottom = New System.Windows.Forms.Button
        Me.btnClipboard_GoogleMap = New System.Windows.Forms.Button
        Me.Panel_Clipboard_FILL = New System.Windows.Forms.Panel
        Me.ListView_Clipboard = New System.Windows.Forms.ListView
        Me.Splitter_Clipboard = New System.Windows.Forms.Splitter
        Me.Panel_Clipboard_BOTTOM = New System.Windows.Forms.Panel
        Me.txtClipboardTicketText = New System.Windows.Forms.TextBox
        Me.CheckBoxClipboardSticky = New System.Windows.Forms.CheckBox
        Me.Tab_TM_Messages = New System.Windows.Forms.TabPage
        Me.Panel_MSG_TOP = New System.Windows.Forms.Panel
        Me.PictureBox_MSG = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBoxMessages = New System.Windows.Forms.ComboBox
        Me.Label_Message_Count = New System.Windows.Forms.Label
        Me.Panel_MSG_BOTTOM = New System.Windows.Forms.Panel
        Me.ListView_MSG = New System.Windows.Forms.ListView
        Me.Tab_INQ = New System.Windows.Forms.TabPage
        Me.Panel_SEARCH_TOP = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label_TicketSearch_Count = New System.Windows.Forms.Label
        Me.Panel_SEARCH_BOTTOM = New System.Windows.Forms.Panel
        Me.ListView_TicketSearch = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.Tab_MAP = New System.Windows.Forms.TabPage
        Me.Panel_MAP_TOP = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.ComboBoxMAP_Center = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.ComboBoxMAP_Source = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.ComboBoxMAP_SourceScope = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.btnMapSelectedTickets = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBoxMAP_LocalArea = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.ComboBoxMAP_Member = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.ComboBoxMAP_Locator = New System.Windows.Forms.ComboBox
        Me.Panel_MAP_BOTTOM = New System.Windows.Forms.Panel
        Me.PictureBoxMap = New System.Windows.Forms.PictureBox
        Me.Tab_STATUS_PosRespQueue = New System.Windows.Forms.TabPage
        Me.Panel_PosResp_TOP = New System.Windows.Forms.Panel
        Me.PictureBoxPosResp = New System.Windows.Forms.PictureBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label_PosRespQueueSize = New System.Windows.Forms.Label
        Me.Panel_PosResp_BOTTOM = New System.Windows.Forms.Panel
        Me.ListView_PosRespQueue = New System.Windows.Forms.ListView
        Me.Tab_STATUS_MailQueue = New System.Windows.Forms.TabPage
        Me.Panel_STATUS_MailQueue_TOP = New System.Windows.Forms.Panel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label_MailQueueSize = New System.Windows.Forms.Label
        Me.ListView_MailQueue = New System.Windows.Forms.ListView
        Me.Tab_STATUS_EODAudit = New System.Windows.Forms.TabPage
        Me.PictureBoxEOD = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ComboBoxEODAuditMonth = New System.Windows.Forms.ComboBox
        Me.btnPrintEODAudits = New System.Windows.Forms.Button
        Me.Label_EOD_Audits = New System.Windows.Forms.Label
        Me.Panel_EODAudits_BOTTOM = New System.Windows.Forms.Panel
        Me.ListView_EOD_Audits = New System.Windows.Forms.ListView
        Me.Tab_STATUS_EventLog = New System.Windows.Forms.TabPage
        Me.Panel_Events_TOP = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboBoxEvents = New System.Windows.Forms.ComboBox
        Me.Label_Events_Count = New System.Windows.Forms.Label
        Me.Panel_Events_BOTTOM = New System.Windows.Forms.Panel
        Me.ListViewEventLog = New System.Windows.Forms.ListView
        Me.TabPage_REPORT_List = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Label_REPORTS_COUNT = New System.Windows.Forms.Label
        Me.Panel_REPORT_LIST_BOTTOM = New System.Windows.Forms.Panel
        Me.ListViewReports = New System.Windows.Forms.ListView
        Me.TabPage_REPORT_View = New System.Windows.Forms.TabPage
        Me.Panel_BASE.SuspendLayout()
        Me.Panel_WORKSPACE_FILL.SuspendLayout()
        Me.Panel_LEFT_MENU_BASE.SuspendLayout()
        Me.Panel_LEFT_MENU_TOP.SuspendLayout()
        Me.Panel_LEFT_MENU_FILL.SuspendLayout()
        Me.Task_TM_OfflineResponses.SuspendLayout()
        Me.Task_TM_IR.SuspendLayout()
        Me.Task_TM_AL.SuspendLayout()
        Me.Task_TM_Messages.SuspendLayout()
        Me.Task_TM_Clipboard.SuspendLayout()
        Me.Group_TicketManagement.SuspendLayout()
        Me.Group_StatusEvents.SuspendLayout()
        Me.Group_Admin.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Tab_TM_Welcome.SuspendLayout()
        Me.Panel_Welcome.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Tab_TM_IR.SuspendLayout()
        Me.Panel_IR_TOP.SuspendLayout()
        Me.Panel_IR_MIDDLE.SuspendLayout()
        Me.Panel_IR_BOTTOM.SuspendLayout()
        Me.Tab_TM_AL.SuspendLayout()
        Me.Panel_AL_TOP.SuspendLayout()
        Me.Panel_AL_MIDDLE.SuspendLayout()
        Me.Panel_AL_BOTTOM.SuspendLayout()
        Me.Tab_TM_Clipboard.SuspendLayout()
        Me.Panel_Clipboard_TOP.SuspendLayout()
        Me.Panel_Clipboard_FILL.SuspendLayout()
        Me.Panel_Clipboard_BOTTOM.SuspendLayout()
        Me.Tab_TM_Messages.SuspendLayout()
        Me.Panel_MSG_TOP.SuspendLayout()
        Me.Panel_MSG_BOTTOM.SuspendLayout()
        Me.Tab_INQ.SuspendLayout()
        Me.Panel_SEARCH_TOP.SuspendLayout()
        Me.Panel_SEARCH_BOTTOM.SuspendLayout()
        Me.Tab_MAP.SuspendLayout()
        Me.Panel_MAP_TOP.SuspendLayout()
        Me.Panel_MAP_BOTTOM.SuspendLayout()
        Me.Tab_STATUS_PosRespQueue.SuspendLayout()
        Me.Panel_PosResp_TOP.SuspendLayout()
        Me.Panel_PosResp_BOTTOM.SuspendLayout()
        Me.Tab_STATUS_MailQueue.SuspendLayout()
        Me.Panel_STATUS_MailQueue_TOP.SuspendLayout()
        Me.Tab_STATUS_EODAudit.SuspendLayout()
        Me.Panel_EODAudits_BOTTOM.SuspendLayout()
        Me.Tab_STATUS_EventLog.SuspendLayout()
        Me.Panel_Events_TOP.SuspendLayout()
        Me.Panel_Events_BOTTOM.SuspendLayout()
        Me.TabPage_REPORT_List.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel_REPORT_LIST_BOTTOM.SuspendLayout()
        Me.TabPage_REPORT_View.SuspendLayout()
        CType(Me.Panel_Status, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel_LatLong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel_County, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel_AutoRefreshTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel_AutoPrint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Panel_ONLINE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Toolbar_Tool_ShowTaskPane, Me.Toolbar_Tool_LABEL, Me.Toolbar_Tool_Refresh, Me.Toolbar_Tool_View, Me.Toolbar_Tool_PostResponse, Me.Toolbar_Tool_AssignLocator, Me.Toolbar_Tool_Print, Me.Toolbar_Tool_Clipboard, Me.Toolbar_Tool_TicketSearch, Me.Toolbar_Tool_TicketSearchCopy, Me.Toolbar_Tool_ExportPoly, Me.Toolbar_Tool_Delete, Me.Map_LabelTool_Zoom, Me.Map_Tool_Zoom_State, Me.Map_CheckTool_Zoom_County, Me.Map_MenuTool_Level, Me.Map_Tool_Layers, Me.Map_LabelTool_Mode, Me.Map_CheckTool_Move, Me.Map_CheckTool_Select, Me.Map_CheckTool_Ticket})
        '
        'Toolbar_Tool_ShowTaskPane
        '
        Me.Toolbar_Tool_ShowTaskPane.Index = 0
        Me.Toolbar_Tool_ShowTaskPane.Text = "<<<"
        '
        'Toolbar_Tool_LABEL
        '
        Me.Toolbar_Tool_LABEL.Index = 1
        Me.Toolbar_Tool_LABEL.Text = "Welcome"
        '
        'Toolbar_Tool_Refresh
        '
        Me.Toolbar_Tool_Refresh.Index = 2
        Me.Toolbar_Tool_Refresh.Text = "Refresh"
        '
        'Toolbar_Tool_View
        '
        Me.Toolbar_Tool_View.Index = 3
        Me.Toolbar_Tool_View.Text = "View"
        '
        'Toolbar_Tool_PostResponse
        '
        Me.Toolbar_Tool_PostResponse.Index = 4
        Me.Toolbar_Tool_PostResponse.Text = "Post Response"
        '
        'Toolbar_Tool_AssignLocator
        '
        Me.Toolbar_Tool_AssignLocator.Index = 5
        Me.Toolbar_Tool_AssignLocator.Text = "Assign Locator"
        '
        'Toolbar_Tool_Print
        '
        Me.Toolbar_Tool_Print.Index = 6
        Me.Toolbar_Tool_Print.Text = "Print"
        '
        'Toolbar_Tool_Clipboard
        '
        Me.Toolbar_Tool_Clipboard.Index = 7
        Me.Toolbar_Tool_Clipboard.Text = "Add to Clipboard"
        '
        'Toolbar_Tool_TicketSearch
        '
        Me.Toolbar_Tool_TicketSearch.Index = 8
        Me.Toolbar_Tool_TicketSearch.Text = "Search"
        '
        'Toolbar_Tool_TicketSearchCopy
        '
        Me.Toolbar_Tool_TicketSearchCopy.Index = 9
        Me.Toolbar_Tool_TicketSearchCopy.Text = "Copy Results"
        '
        'Toolbar_Tool_ExportPoly
        '
        Me.Toolbar_Tool_ExportPoly.Index = 10
        Me.Toolbar_Tool_ExportPoly.Text = "Export Polygons"
        '
        'Toolbar_Tool_Delete
        '
        Me.Toolbar_Tool_Delete.Index = 11
        Me.Toolbar_Tool_Delete.Text = "Delete"
        '
        'Map_LabelTool_Zoom
        '
        Me.Map_LabelTool_Zoom.Index = 12
        Me.Map_LabelTool_Zoom.Text = "Zoom:"
        '
        'Map_Tool_Zoom_State
        '
        Me.Map_Tool_Zoom_State.Index = 13
        Me.Map_Tool_Zoom_State.Text = "State"
        '
        'Map_CheckTool_Zoom_County
        '
        Me.Map_CheckTool_Zoom_County.Index = 14
        Me.Map_CheckTool_Zoom_County.Text = "County"
        '
        'Map_MenuTool_Level
        '
        Me.Map_MenuTool_Level.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Map_MenuItem_Zoom1, Me.Map_MenuItem_Zoom2, Me.Map_MenuItem_Zoom3, Me.Map_MenuItem_Zoom4, Me.Map_MenuItem_Zoom5, Me.Map_MenuItem_Zoom6, Me.Map_MenuItem_Zoom7, Me.Map_MenuItem_Zoom8, Me.Map_MenuItem_Zoom9, Me.Map_MenuItem_Zoom10})
        Me.Map_MenuTool_Level.Index = 15
        Me.Map_MenuTool_Level.Text = "Level"
        '
        'Map_Tool_Layers
        '
        Me.Map_Tool_Layers.Index = 16
        Me.Map_Tool_Layers.Text = "Layers"
        '
        'Map_LabelTool_Mode
        '
        Me.Map_LabelTool_Mode.Index = 17
        Me.Map_LabelTool_Mode.Text = "Mode:"
        '
        'Map_CheckTool_Move
        '
        Me.Map_CheckTool_Move.Index = 18
        Me.Map_CheckTool_Move.Text = "Move"
        '
        'Map_CheckTool_Select
        '
        Me.Map_CheckTool_Select.Index = 19
        Me.Map_CheckTool_Select.Text = "Select"
        '
        'Map_CheckTool_Ticket
        '
        Me.Map_CheckTool_Ticket.Index = 20
        Me.Map_CheckTool_Ticket.Text = "Ticket"
        '
        'Map_MenuItem_Zoom1
        '
        Me.Map_MenuItem_Zoom1.Index = 0
        Me.Map_MenuItem_Zoom1.Text = "Level 1"
        '
        'Map_MenuItem_Zoom2
        '
        Me.Map_MenuItem_Zoom2.Index = 1
        Me.Map_MenuItem_Zoom2.Text = "Level 2"
        '
        'Map_MenuItem_Zoom3
        '
        Me.Map_MenuItem_Zoom3.Index = 2
        Me.Map_MenuItem_Zoom3.Text = "Level 3"
        '
        'Map_MenuItem_Zoom4
        '
        Me.Map_MenuItem_Zoom4.Index = 3
        Me.Map_MenuItem_Zoom4.Text = "Level 4"
        '
        'Map_MenuItem_Zoom5
        '
        Me.Map_MenuItem_Zoom5.Index = 4
        Me.Map_MenuItem_Zoom5.Text = "Level 5"
        '
        'Map_MenuItem_Zoom6
        '
        Me.Map_MenuItem_Zoom6.Index = 5
        Me.Map_MenuItem_Zoom6.Text = "Level 6"
        '
        'Map_MenuItem_Zoom7
        '
        Me.Map_MenuItem_Zoom7.Index = 6
        Me.Map_MenuItem_Zoom7.Text = "Level 7"
        '
        'Map_MenuItem_Zoom8
        '
        Me.Map_MenuItem_Zoom8.Index = 7
        Me.Map_MenuItem_Zoom8.Text = "Level 8"
        '
        'Map_MenuItem_Zoom9
        '
        Me.Map_MenuItem_Zoom9.Index = 8
        Me.Map_MenuItem_Zoom9.Text = "Level 9"
        '
        'Map_MenuItem_Zoom10
        '
        Me.Map_MenuItem_Zoom10.Index = 9
        Me.Map_MenuItem_Zoom10.Text = "Level 10"
        '
        'Panel_Status
        '
        Me.Panel_Status.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.Panel_Status.Name = "Panel_Status"
        Me.Panel_Status.Text = "Ready"
        Me.Panel_Status.Width = 300
        '
        'Panel_LatLong
        '
        Me.Panel_LatLong.Name = "Panel_LatLong"
        Me.Panel_LatLong.Width = 150
        '
        'Panel_County
        '
        Me.Panel_County.Name = "Panel_County"
        Me.Panel_County.Width = 150
        '
        'Panel_AutoRefreshTimer
        '
        Me.Panel_AutoRefreshTimer.Name = "Panel_AutoRefreshTimer"
        Me.Panel_AutoRefreshTimer.Width = 170
        '
        'Panel_AutoPrint
        '
        Me.Panel_AutoPrint.Name = "Panel_AutoPrint"
        Me.Panel_AutoPrint.Text = "Idle"
        Me.Panel_AutoPrint.ToolTipText = "Auto-Print (Idle)"
        Me.Panel_AutoPrint.Width = 110
        '
        'Panel_ONLINE
        '
        Me.Panel_ONLINE.Name = "Panel_ONLINE"
        Me.Panel_ONLINE.Text = "ONLINE"
        Me.Panel_ONLINE.Width = 100
        '
        'TaskTimer
        '
        Me.TaskTimer.Enabled = True
        Me.TaskTimer.Interval = 1000
        '
        'PrintDialog1
        '
        Me.PrintDialog1.Document = Me.PrintDocument1
        '
        'PrintDocument1
        '
        '
        'StatusBar1
        '
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.Panel_Status, Me.Panel_LatLong, Me.Panel_County, Me.Panel_AutoRefreshTimer, Me.Panel_AutoPrint, Me.Panel_ONLINE})
        Me.StatusBar1.Location = New System.Drawing.Point(0, 678)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(1000, 22)
        Me.StatusBar1.TabIndex = 1
        '
        'Panel_BASE
        '
        Me.Panel_BASE.Controls.Add(Me.Panel_WORKSPACE_FILL)
        Me.Panel_BASE.Controls.Add(Me.Panel_WORKSPACE_TOP_SPACER)
        Me.Panel_BASE.Controls.Add(Me.Panel_LEFT_MENU_BASE)
        Me.Panel_BASE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_BASE.Location = New System.Drawing.Point(0, 0)
        Me.Panel_BASE.Name = "Panel_BASE"
        Me.Panel_BASE.Size = New System.Drawing.Size(1000, 678)
        Me.Panel_BASE.TabIndex = 0
        '
        'Panel_WORKSPACE_FILL
        '
        Me.Panel_WORKSPACE_FILL.Controls.Add(Me.TabControl1)
        Me.Panel_WORKSPACE_FILL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_WORKSPACE_FILL.Location = New System.Drawing.Point(200, 4)
        Me.Panel_WORKSPACE_FILL.Name = "Panel_WORKSPACE_FILL"
        Me.Panel_WORKSPACE_FILL.Size = New System.Drawing.Size(800, 674)
        Me.Panel_WORKSPACE_FILL.TabIndex = 0
        '
        'Panel_WORKSPACE_TOP_SPACER
        '
        Me.Panel_WORKSPACE_TOP_SPACER.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_WORKSPACE_TOP_SPACER.Location = New System.Drawing.Point(200, 0)
        Me.Panel_WORKSPACE_TOP_SPACER.Name = "Panel_WORKSPACE_TOP_SPACER"
        Me.Panel_WORKSPACE_TOP_SPACER.Size = New System.Drawing.Size(800, 4)
        Me.Panel_WORKSPACE_TOP_SPACER.TabIndex = 1
        '
        'Panel_LEFT_MENU_BASE
        '
        Me.Panel_LEFT_MENU_BASE.Controls.Add(Me.Panel_LEFT_MENU_FILL)
        Me.Panel_LEFT_MENU_BASE.Controls.Add(Me.Panel_LEFT_MENU_TOP)
        Me.Panel_LEFT_MENU_BASE.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel_LEFT_MENU_BASE.Location = New System.Drawing.Point(0, 0)
        Me.Panel_LEFT_MENU_BASE.Name = "Panel_LEFT_MENU_BASE"
        Me.Panel_LEFT_MENU_BASE.Size = New System.Drawing.Size(200, 678)
        Me.Panel_LEFT_MENU_BASE.TabIndex = 2
        '
        'Panel_LEFT_MENU_TOP
        '
        Me.Panel_LEFT_MENU_TOP.Controls.Add(Me.Tool_ONLINE)
        Me.Panel_LEFT_MENU_TOP.Controls.Add(Me.Tool_SEND_ATTACHMENTS)
        Me.Panel_LEFT_MENU_TOP.Controls.Add(Me.Tool_EMERGENCY)
        Me.Panel_LEFT_MENU_TOP.BackColor = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.Panel_LEFT_MENU_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_LEFT_MENU_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_LEFT_MENU_TOP.Name = "Panel_LEFT_MENU_TOP"
        Me.Panel_LEFT_MENU_TOP.Size = New System.Drawing.Size(200, 31)
        Me.Panel_LEFT_MENU_TOP.TabIndex = 1
        '
        'Tool_ONLINE
        '
        Me.Tool_ONLINE.BackColor = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.Tool_ONLINE.ForeColor = System.Drawing.Color.White
        Me.Tool_ONLINE.Location = New System.Drawing.Point(4, 2)
        Me.Tool_ONLINE.Name = "Tool_ONLINE"
        Me.Tool_ONLINE.Size = New System.Drawing.Size(192, 26)
        Me.Tool_ONLINE.TabIndex = 0
        Me.Tool_ONLINE.Text = "WORK OFFLINE"
        '
        'Tool_SEND_ATTACHMENTS
        '
        Me.Tool_SEND_ATTACHMENTS.BackColor = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.Tool_SEND_ATTACHMENTS.ForeColor = System.Drawing.Color.Gold
        Me.Tool_SEND_ATTACHMENTS.Location = New System.Drawing.Point(4, 30)
        Me.Tool_SEND_ATTACHMENTS.Name = "Tool_SEND_ATTACHMENTS"
        Me.Tool_SEND_ATTACHMENTS.Size = New System.Drawing.Size(192, 26)
        Me.Tool_SEND_ATTACHMENTS.TabIndex = 1
        Me.Tool_SEND_ATTACHMENTS.Text = "Send Queued Attachments"
        Me.Tool_SEND_ATTACHMENTS.Visible = False
        '
        'Tool_EMERGENCY
        '
        Me.Tool_EMERGENCY.BackColor = System.Drawing.Color.Red
        Me.Tool_EMERGENCY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tool_EMERGENCY.ForeColor = System.Drawing.Color.White
        Me.Tool_EMERGENCY.Location = New System.Drawing.Point(4, 58)
        Me.Tool_EMERGENCY.Name = "Tool_EMERGENCY"
        Me.Tool_EMERGENCY.Size = New System.Drawing.Size(192, 26)
        Me.Tool_EMERGENCY.TabIndex = 2
        Me.Tool_EMERGENCY.Text = "EMERGENCY"
        Me.Tool_EMERGENCY.Visible = False
        '
        'Panel_LEFT_MENU_FILL
        '
        Me.Panel_LEFT_MENU_FILL.Controls.Add(Me.Group_TicketManagement)
        Me.Panel_LEFT_MENU_FILL.Controls.Add(Me.Group_StatusEvents)
        Me.Panel_LEFT_MENU_FILL.Controls.Add(Me.Group_Admin)
        Me.Panel_LEFT_MENU_FILL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_LEFT_MENU_FILL.Location = New System.Drawing.Point(0, 31)
        Me.Panel_LEFT_MENU_FILL.Name = "Panel_LEFT_MENU_FILL"
        Me.Panel_LEFT_MENU_FILL.Size = New System.Drawing.Size(200, 647)
        Me.Panel_LEFT_MENU_FILL.TabIndex = 0
        '
        'Task_TM_Welcome
        '
        Me.Task_TM_Welcome.BackColor = System.Drawing.Color.Transparent
        Me.Task_TM_Welcome.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_TM_Welcome.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_TM_Welcome.Location = New System.Drawing.Point(12, 30)
        Me.Task_TM_Welcome.Name = "Task_TM_Welcome"
        Me.Task_TM_Welcome.Size = New System.Drawing.Size(160, 18)
        Me.Task_TM_Welcome.TabIndex = 0
        Me.Task_TM_Welcome.TabStop = True
        Me.Task_TM_Welcome.Text = "Welcome"
        '
        'Label_HLINE1
        '
        Me.Label_HLINE1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_HLINE1.Location = New System.Drawing.Point(12, 52)
        Me.Label_HLINE1.Name = "Label_HLINE1"
        Me.Label_HLINE1.Size = New System.Drawing.Size(160, 2)
        Me.Label_HLINE1.TabIndex = 1
        '
        'Task_TM_OfflineResponses
        '
        Me.Task_TM_OfflineResponses.Controls.Add(Me.Label_CounterOfflineResponses)
        Me.Task_TM_OfflineResponses.BackColor = System.Drawing.Color.Transparent
        Me.Task_TM_OfflineResponses.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_TM_OfflineResponses.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_TM_OfflineResponses.Location = New System.Drawing.Point(12, 56)
        Me.Task_TM_OfflineResponses.Name = "Task_TM_OfflineResponses"
        Me.Task_TM_OfflineResponses.Size = New System.Drawing.Size(160, 18)
        Me.Task_TM_OfflineResponses.TabIndex = 2
        Me.Task_TM_OfflineResponses.TabStop = True
        Me.Task_TM_OfflineResponses.Text = "Offline Responses"
        '
        'Label_CounterOfflineResponses
        '
        Me.Label_CounterOfflineResponses.BackColor = System.Drawing.Color.Transparent
        Me.Label_CounterOfflineResponses.Location = New System.Drawing.Point(128, 2)
        Me.Label_CounterOfflineResponses.Name = "Label_CounterOfflineResponses"
        Me.Label_CounterOfflineResponses.Size = New System.Drawing.Size(32, 14)
        Me.Label_CounterOfflineResponses.TabIndex = 0
        '
        'Task_TM_IR
        '
        Me.Task_TM_IR.Controls.Add(Me.Label_CounterIR)
        Me.Task_TM_IR.BackColor = System.Drawing.Color.Transparent
        Me.Task_TM_IR.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_TM_IR.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_TM_IR.Location = New System.Drawing.Point(12, 76)
        Me.Task_TM_IR.Name = "Task_TM_IR"
        Me.Task_TM_IR.Size = New System.Drawing.Size(160, 18)
        Me.Task_TM_IR.TabIndex = 3
        Me.Task_TM_IR.TabStop = True
        Me.Task_TM_IR.Text = "IR (Initial Receive)"
        '
        'Label_CounterIR
        '
        Me.Label_CounterIR.BackColor = System.Drawing.Color.Transparent
        Me.Label_CounterIR.Location = New System.Drawing.Point(128, 2)
        Me.Label_CounterIR.Name = "Label_CounterIR"
        Me.Label_CounterIR.Size = New System.Drawing.Size(32, 14)
        Me.Label_CounterIR.TabIndex = 0
        '
        'Task_TM_AL
        '
        Me.Task_TM_AL.Controls.Add(Me.Label_CounterAL)
        Me.Task_TM_AL.BackColor = System.Drawing.Color.Transparent
        Me.Task_TM_AL.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_TM_AL.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_TM_AL.Location = New System.Drawing.Point(12, 96)
        Me.Task_TM_AL.Name = "Task_TM_AL"
        Me.Task_TM_AL.Size = New System.Drawing.Size(160, 18)
        Me.Task_TM_AL.TabIndex = 4
        Me.Task_TM_AL.TabStop = True
        Me.Task_TM_AL.Text = "AL (Assigned)"
        '
        'Label_CounterAL
        '
        Me.Label_CounterAL.BackColor = System.Drawing.Color.Transparent
        Me.Label_CounterAL.Location = New System.Drawing.Point(128, 2)
        Me.Label_CounterAL.Name = "Label_CounterAL"
        Me.Label_CounterAL.Size = New System.Drawing.Size(32, 14)
        Me.Label_CounterAL.TabIndex = 0
        '
        'Task_TM_Messages
        '
        Me.Task_TM_Messages.Controls.Add(Me.Label_CounterMessages)
        Me.Task_TM_Messages.BackColor = System.Drawing.Color.Transparent
        Me.Task_TM_Messages.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_TM_Messages.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_TM_Messages.Location = New System.Drawing.Point(12, 116)
        Me.Task_TM_Messages.Name = "Task_TM_Messages"
        Me.Task_TM_Messages.Size = New System.Drawing.Size(160, 18)
        Me.Task_TM_Messages.TabIndex = 5
        Me.Task_TM_Messages.TabStop = True
        Me.Task_TM_Messages.Text = "Messages"
        '
        'Label_CounterMessages
        '
        Me.Label_CounterMessages.BackColor = System.Drawing.Color.Transparent
        Me.Label_CounterMessages.Location = New System.Drawing.Point(128, 2)
        Me.Label_CounterMessages.Name = "Label_CounterMessages"
        Me.Label_CounterMessages.Size = New System.Drawing.Size(32, 14)
        Me.Label_CounterMessages.TabIndex = 0
        '
        'Task_TM_Clipboard
        '
        Me.Task_TM_Clipboard.Controls.Add(Me.Label_CounterClipboard)
        Me.Task_TM_Clipboard.BackColor = System.Drawing.Color.Transparent
        Me.Task_TM_Clipboard.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_TM_Clipboard.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_TM_Clipboard.Location = New System.Drawing.Point(12, 136)
        Me.Task_TM_Clipboard.Name = "Task_TM_Clipboard"
        Me.Task_TM_Clipboard.Size = New System.Drawing.Size(160, 18)
        Me.Task_TM_Clipboard.TabIndex = 6
        Me.Task_TM_Clipboard.TabStop = True
        Me.Task_TM_Clipboard.Text = "Clipboard"
        '
        'Label_CounterClipboard
        '
        Me.Label_CounterClipboard.BackColor = System.Drawing.Color.Transparent
        Me.Label_CounterClipboard.Location = New System.Drawing.Point(112, 1)
        Me.Label_CounterClipboard.Name = "Label_CounterClipboard"
        Me.Label_CounterClipboard.Size = New System.Drawing.Size(48, 16)
        Me.Label_CounterClipboard.TabIndex = 0
        '
        'Label_HLINE2
        '
        Me.Label_HLINE2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_HLINE2.Location = New System.Drawing.Point(12, 158)
        Me.Label_HLINE2.Name = "Label_HLINE2"
        Me.Label_HLINE2.Size = New System.Drawing.Size(160, 2)
        Me.Label_HLINE2.TabIndex = 7
        '
        'Task_TM_TicketSearch
        '
        Me.Task_TM_TicketSearch.BackColor = System.Drawing.Color.Transparent
        Me.Task_TM_TicketSearch.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_TM_TicketSearch.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_TM_TicketSearch.Location = New System.Drawing.Point(12, 162)
        Me.Task_TM_TicketSearch.Name = "Task_TM_TicketSearch"
        Me.Task_TM_TicketSearch.Size = New System.Drawing.Size(160, 18)
        Me.Task_TM_TicketSearch.TabIndex = 8
        Me.Task_TM_TicketSearch.TabStop = True
        Me.Task_TM_TicketSearch.Text = "Ticket Search"
        '
        'Task_TM_Map
        '
        Me.Task_TM_Map.BackColor = System.Drawing.Color.Transparent
        Me.Task_TM_Map.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_TM_Map.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_TM_Map.Location = New System.Drawing.Point(12, 182)
        Me.Task_TM_Map.Name = "Task_TM_Map"
        Me.Task_TM_Map.Size = New System.Drawing.Size(160, 18)
        Me.Task_TM_Map.TabIndex = 9
        Me.Task_TM_Map.TabStop = True
        Me.Task_TM_Map.Text = "Map"
        '
        'Label_HLINE3
        '
        Me.Label_HLINE3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_HLINE3.Location = New System.Drawing.Point(12, 204)
        Me.Label_HLINE3.Name = "Label_HLINE3"
        Me.Label_HLINE3.Size = New System.Drawing.Size(160, 2)
        Me.Label_HLINE3.TabIndex = 10
        '
        'Task_TM_Options
        '
        Me.Task_TM_Options.BackColor = System.Drawing.Color.Transparent
        Me.Task_TM_Options.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_TM_Options.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_TM_Options.Location = New System.Drawing.Point(12, 208)
        Me.Task_TM_Options.Name = "Task_TM_Options"
        Me.Task_TM_Options.Size = New System.Drawing.Size(160, 18)
        Me.Task_TM_Options.TabIndex = 11
        Me.Task_TM_Options.TabStop = True
        Me.Task_TM_Options.Text = "My Options"
        '
        'Group_TicketManagement
        '
        Me.Group_TicketManagement.Controls.Add(Me.Task_TM_Welcome)
        Me.Group_TicketManagement.Controls.Add(Me.Label_HLINE1)
        Me.Group_TicketManagement.Controls.Add(Me.Task_TM_OfflineResponses)
        Me.Group_TicketManagement.Controls.Add(Me.Task_TM_IR)
        Me.Group_TicketManagement.Controls.Add(Me.Task_TM_AL)
        Me.Group_TicketManagement.Controls.Add(Me.Task_TM_Messages)
        Me.Group_TicketManagement.Controls.Add(Me.Task_TM_Clipboard)
        Me.Group_TicketManagement.Controls.Add(Me.Label_HLINE2)
        Me.Group_TicketManagement.Controls.Add(Me.Task_TM_TicketSearch)
        Me.Group_TicketManagement.Controls.Add(Me.Task_TM_Map)
        Me.Group_TicketManagement.Controls.Add(Me.Label_HLINE3)
        Me.Group_TicketManagement.Controls.Add(Me.Task_TM_Options)
        Me.Group_TicketManagement.Location = New System.Drawing.Point(8, 8)
        Me.Group_TicketManagement.Name = "Group_TicketManagement"
        Me.Group_TicketManagement.Size = New System.Drawing.Size(184, 236)
        Me.Group_TicketManagement.TabIndex = 0
        Me.Group_TicketManagement.Text = "Ticket Management"
        '
        'Task_STATUS_PosResponseQueue
        '
        Me.Task_STATUS_PosResponseQueue.BackColor = System.Drawing.Color.Transparent
        Me.Task_STATUS_PosResponseQueue.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_STATUS_PosResponseQueue.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_STATUS_PosResponseQueue.Location = New System.Drawing.Point(12, 30)
        Me.Task_STATUS_PosResponseQueue.Name = "Task_STATUS_PosResponseQueue"
        Me.Task_STATUS_PosResponseQueue.Size = New System.Drawing.Size(160, 18)
        Me.Task_STATUS_PosResponseQueue.TabIndex = 0
        Me.Task_STATUS_PosResponseQueue.TabStop = True
        Me.Task_STATUS_PosResponseQueue.Text = "+Response Queue"
        '
        'Task_STATUS_EMailQueue
        '
        Me.Task_STATUS_EMailQueue.BackColor = System.Drawing.Color.Transparent
        Me.Task_STATUS_EMailQueue.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_STATUS_EMailQueue.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_STATUS_EMailQueue.Location = New System.Drawing.Point(12, 50)
        Me.Task_STATUS_EMailQueue.Name = "Task_STATUS_EMailQueue"
        Me.Task_STATUS_EMailQueue.Size = New System.Drawing.Size(160, 18)
        Me.Task_STATUS_EMailQueue.TabIndex = 1
        Me.Task_STATUS_EMailQueue.TabStop = True
        Me.Task_STATUS_EMailQueue.Text = "E-Mail Queue"
        '
        'Label_HLINE4
        '
        Me.Label_HLINE4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_HLINE4.Location = New System.Drawing.Point(12, 72)
        Me.Label_HLINE4.Name = "Label_HLINE4"
        Me.Label_HLINE4.Size = New System.Drawing.Size(160, 2)
        Me.Label_HLINE4.TabIndex = 2
        '
        'Task_STATUS_EOD_Audit
        '
        Me.Task_STATUS_EOD_Audit.BackColor = System.Drawing.Color.Transparent
        Me.Task_STATUS_EOD_Audit.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_STATUS_EOD_Audit.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_STATUS_EOD_Audit.Location = New System.Drawing.Point(12, 76)
        Me.Task_STATUS_EOD_Audit.Name = "Task_STATUS_EOD_Audit"
        Me.Task_STATUS_EOD_Audit.Size = New System.Drawing.Size(160, 18)
        Me.Task_STATUS_EOD_Audit.TabIndex = 3
        Me.Task_STATUS_EOD_Audit.TabStop = True
        Me.Task_STATUS_EOD_Audit.Text = "EOD Audits"
        '
        'Task_STATUS_EventLog
        '
        Me.Task_STATUS_EventLog.BackColor = System.Drawing.Color.Transparent
        Me.Task_STATUS_EventLog.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_STATUS_EventLog.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_STATUS_EventLog.Location = New System.Drawing.Point(12, 96)
        Me.Task_STATUS_EventLog.Name = "Task_STATUS_EventLog"
        Me.Task_STATUS_EventLog.Size = New System.Drawing.Size(160, 18)
        Me.Task_STATUS_EventLog.TabIndex = 4
        Me.Task_STATUS_EventLog.TabStop = True
        Me.Task_STATUS_EventLog.Text = "Event Log"
        '
        'Label_HLINE5
        '
        Me.Label_HLINE5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_HLINE5.Location = New System.Drawing.Point(12, 118)
        Me.Label_HLINE5.Name = "Label_HLINE5"
        Me.Label_HLINE5.Size = New System.Drawing.Size(160, 2)
        Me.Label_HLINE5.TabIndex = 5
        '
        'Task_RPT_Run
        '
        Me.Task_RPT_Run.BackColor = System.Drawing.Color.Transparent
        Me.Task_RPT_Run.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_RPT_Run.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_RPT_Run.Location = New System.Drawing.Point(12, 122)
        Me.Task_RPT_Run.Name = "Task_RPT_Run"
        Me.Task_RPT_Run.Size = New System.Drawing.Size(160, 18)
        Me.Task_RPT_Run.TabIndex = 6
        Me.Task_RPT_Run.TabStop = True
        Me.Task_RPT_Run.Text = "Reports"
        '
        'Group_StatusEvents
        '
        Me.Group_StatusEvents.Controls.Add(Me.Task_STATUS_PosResponseQueue)
        Me.Group_StatusEvents.Controls.Add(Me.Task_STATUS_EMailQueue)
        Me.Group_StatusEvents.Controls.Add(Me.Label_HLINE4)
        Me.Group_StatusEvents.Controls.Add(Me.Task_STATUS_EOD_Audit)
        Me.Group_StatusEvents.Controls.Add(Me.Task_STATUS_EventLog)
        Me.Group_StatusEvents.Controls.Add(Me.Label_HLINE5)
        Me.Group_StatusEvents.Controls.Add(Me.Task_RPT_Run)
        Me.Group_StatusEvents.Location = New System.Drawing.Point(8, 252)
        Me.Group_StatusEvents.Name = "Group_StatusEvents"
        Me.Group_StatusEvents.Size = New System.Drawing.Size(184, 150)
        Me.Group_StatusEvents.TabIndex = 1
        Me.Group_StatusEvents.Text = "Status & Events"
        '
        'Label_PrimarySetup
        '
        Me.Label_PrimarySetup.BackColor = System.Drawing.Color.Transparent
        Me.Label_PrimarySetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_PrimarySetup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.Label_PrimarySetup.Location = New System.Drawing.Point(8, 30)
        Me.Label_PrimarySetup.Name = "Label_PrimarySetup"
        Me.Label_PrimarySetup.Size = New System.Drawing.Size(164, 18)
        Me.Label_PrimarySetup.TabIndex = 0
        Me.Label_PrimarySetup.Text = "Primary Setup"
        '
        'Task_ADMIN_Users
        '
        Me.Task_ADMIN_Users.BackColor = System.Drawing.Color.Transparent
        Me.Task_ADMIN_Users.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_ADMIN_Users.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_ADMIN_Users.Location = New System.Drawing.Point(20, 50)
        Me.Task_ADMIN_Users.Name = "Task_ADMIN_Users"
        Me.Task_ADMIN_Users.Size = New System.Drawing.Size(152, 18)
        Me.Task_ADMIN_Users.TabIndex = 1
        Me.Task_ADMIN_Users.TabStop = True
        Me.Task_ADMIN_Users.Text = "Users"
        '
        'Task_ADMIN_MemberCodes
        '
        Me.Task_ADMIN_MemberCodes.BackColor = System.Drawing.Color.Transparent
        Me.Task_ADMIN_MemberCodes.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_ADMIN_MemberCodes.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_ADMIN_MemberCodes.Location = New System.Drawing.Point(20, 70)
        Me.Task_ADMIN_MemberCodes.Name = "Task_ADMIN_MemberCodes"
        Me.Task_ADMIN_MemberCodes.Size = New System.Drawing.Size(152, 18)
        Me.Task_ADMIN_MemberCodes.TabIndex = 2
        Me.Task_ADMIN_MemberCodes.TabStop = True
        Me.Task_ADMIN_MemberCodes.Text = "Member Codes"
        '
        'Task_ADMIN_RespCodes
        '
        Me.Task_ADMIN_RespCodes.BackColor = System.Drawing.Color.Transparent
        Me.Task_ADMIN_RespCodes.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_ADMIN_RespCodes.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_ADMIN_RespCodes.Location = New System.Drawing.Point(20, 90)
        Me.Task_ADMIN_RespCodes.Name = "Task_ADMIN_RespCodes"
        Me.Task_ADMIN_RespCodes.Size = New System.Drawing.Size(152, 18)
        Me.Task_ADMIN_RespCodes.TabIndex = 3
        Me.Task_ADMIN_RespCodes.TabStop = True
        Me.Task_ADMIN_RespCodes.Text = "Response Codes"
        '
        'Task_ADMIN_PosRespCodes
        '
        Me.Task_ADMIN_PosRespCodes.BackColor = System.Drawing.Color.Transparent
        Me.Task_ADMIN_PosRespCodes.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_ADMIN_PosRespCodes.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_ADMIN_PosRespCodes.Location = New System.Drawing.Point(20, 110)
        Me.Task_ADMIN_PosRespCodes.Name = "Task_ADMIN_PosRespCodes"
        Me.Task_ADMIN_PosRespCodes.Size = New System.Drawing.Size(152, 18)
        Me.Task_ADMIN_PosRespCodes.TabIndex = 4
        Me.Task_ADMIN_PosRespCodes.TabStop = True
        Me.Task_ADMIN_PosRespCodes.Text = "+Response Setup"
        '
        'Task_ADMIN_Options
        '
        Me.Task_ADMIN_Options.BackColor = System.Drawing.Color.Transparent
        Me.Task_ADMIN_Options.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_ADMIN_Options.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_ADMIN_Options.Location = New System.Drawing.Point(20, 130)
        Me.Task_ADMIN_Options.Name = "Task_ADMIN_Options"
        Me.Task_ADMIN_Options.Size = New System.Drawing.Size(152, 18)
        Me.Task_ADMIN_Options.TabIndex = 5
        Me.Task_ADMIN_Options.TabStop = True
        Me.Task_ADMIN_Options.Text = "Company Options"
        '
        'LabelTool_AutoComplete
        '
        Me.LabelTool_AutoComplete.BackColor = System.Drawing.Color.Transparent
        Me.LabelTool_AutoComplete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTool_AutoComplete.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.LabelTool_AutoComplete.Location = New System.Drawing.Point(8, 150)
        Me.LabelTool_AutoComplete.Name = "LabelTool_AutoComplete"
        Me.LabelTool_AutoComplete.Size = New System.Drawing.Size(164, 18)
        Me.LabelTool_AutoComplete.TabIndex = 6
        Me.LabelTool_AutoComplete.Text = "Auto-Complete"
        '
        'Task_ADMIN_AutoComplete
        '
        Me.Task_ADMIN_AutoComplete.BackColor = System.Drawing.Color.Transparent
        Me.Task_ADMIN_AutoComplete.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_ADMIN_AutoComplete.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_ADMIN_AutoComplete.Location = New System.Drawing.Point(20, 170)
        Me.Task_ADMIN_AutoComplete.Name = "Task_ADMIN_AutoComplete"
        Me.Task_ADMIN_AutoComplete.Size = New System.Drawing.Size(152, 18)
        Me.Task_ADMIN_AutoComplete.TabIndex = 7
        Me.Task_ADMIN_AutoComplete.TabStop = True
        Me.Task_ADMIN_AutoComplete.Text = "Auto-Complete Rules"
        '
        'LabelTool_LocalArea
        '
        Me.LabelTool_LocalArea.BackColor = System.Drawing.Color.Transparent
        Me.LabelTool_LocalArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTool_LocalArea.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.LabelTool_LocalArea.Location = New System.Drawing.Point(8, 190)
        Me.LabelTool_LocalArea.Name = "LabelTool_LocalArea"
        Me.LabelTool_LocalArea.Size = New System.Drawing.Size(164, 18)
        Me.LabelTool_LocalArea.TabIndex = 8
        Me.LabelTool_LocalArea.Text = "Local Areas"
        '
        'Task_ADMIN_LocalAreas
        '
        Me.Task_ADMIN_LocalAreas.BackColor = System.Drawing.Color.Transparent
        Me.Task_ADMIN_LocalAreas.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_ADMIN_LocalAreas.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_ADMIN_LocalAreas.Location = New System.Drawing.Point(20, 210)
        Me.Task_ADMIN_LocalAreas.Name = "Task_ADMIN_LocalAreas"
        Me.Task_ADMIN_LocalAreas.Size = New System.Drawing.Size(152, 18)
        Me.Task_ADMIN_LocalAreas.TabIndex = 9
        Me.Task_ADMIN_LocalAreas.TabStop = True
        Me.Task_ADMIN_LocalAreas.Text = "Local Areas"
        '
        'Task_ADMIN_AreaAssign
        '
        Me.Task_ADMIN_AreaAssign.BackColor = System.Drawing.Color.Transparent
        Me.Task_ADMIN_AreaAssign.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_ADMIN_AreaAssign.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_ADMIN_AreaAssign.Location = New System.Drawing.Point(20, 230)
        Me.Task_ADMIN_AreaAssign.Name = "Task_ADMIN_AreaAssign"
        Me.Task_ADMIN_AreaAssign.Size = New System.Drawing.Size(152, 18)
        Me.Task_ADMIN_AreaAssign.TabIndex = 10
        Me.Task_ADMIN_AreaAssign.TabStop = True
        Me.Task_ADMIN_AreaAssign.Text = "Area Assignment Rules"
        '
        'Task_ADMIN_AreaAssignGrids
        '
        Me.Task_ADMIN_AreaAssignGrids.BackColor = System.Drawing.Color.Transparent
        Me.Task_ADMIN_AreaAssignGrids.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_ADMIN_AreaAssignGrids.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_ADMIN_AreaAssignGrids.Location = New System.Drawing.Point(20, 250)
        Me.Task_ADMIN_AreaAssignGrids.Name = "Task_ADMIN_AreaAssignGrids"
        Me.Task_ADMIN_AreaAssignGrids.Size = New System.Drawing.Size(152, 18)
        Me.Task_ADMIN_AreaAssignGrids.TabIndex = 11
        Me.Task_ADMIN_AreaAssignGrids.TabStop = True
        Me.Task_ADMIN_AreaAssignGrids.Text = "Area Assignment Grids"
        '
        'LabelTool_AutoAssign
        '
        Me.LabelTool_AutoAssign.BackColor = System.Drawing.Color.Transparent
        Me.LabelTool_AutoAssign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTool_AutoAssign.ForeColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.LabelTool_AutoAssign.Location = New System.Drawing.Point(8, 270)
        Me.LabelTool_AutoAssign.Name = "LabelTool_AutoAssign"
        Me.LabelTool_AutoAssign.Size = New System.Drawing.Size(164, 18)
        Me.LabelTool_AutoAssign.TabIndex = 12
        Me.LabelTool_AutoAssign.Text = "Auto-Assign"
        '
        'Task_ADMIN_AutoAssign
        '
        Me.Task_ADMIN_AutoAssign.BackColor = System.Drawing.Color.Transparent
        Me.Task_ADMIN_AutoAssign.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_ADMIN_AutoAssign.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_ADMIN_AutoAssign.Location = New System.Drawing.Point(20, 290)
        Me.Task_ADMIN_AutoAssign.Name = "Task_ADMIN_AutoAssign"
        Me.Task_ADMIN_AutoAssign.Size = New System.Drawing.Size(152, 18)
        Me.Task_ADMIN_AutoAssign.TabIndex = 13
        Me.Task_ADMIN_AutoAssign.TabStop = True
        Me.Task_ADMIN_AutoAssign.Text = "Auto-Assign Rules"
        '
        'Task_ADMIN_AutoAssignGrids
        '
        Me.Task_ADMIN_AutoAssignGrids.BackColor = System.Drawing.Color.Transparent
        Me.Task_ADMIN_AutoAssignGrids.DisabledLinkColor = System.Drawing.Color.Red
        Me.Task_ADMIN_AutoAssignGrids.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.Task_ADMIN_AutoAssignGrids.Location = New System.Drawing.Point(20, 310)
        Me.Task_ADMIN_AutoAssignGrids.Name = "Task_ADMIN_AutoAssignGrids"
        Me.Task_ADMIN_AutoAssignGrids.Size = New System.Drawing.Size(152, 18)
        Me.Task_ADMIN_AutoAssignGrids.TabIndex = 14
        Me.Task_ADMIN_AutoAssignGrids.TabStop = True
        Me.Task_ADMIN_AutoAssignGrids.Text = "Auto-Assign Grids"
        '
        'Group_Admin
        '
        Me.Group_Admin.Controls.Add(Me.Label_PrimarySetup)
        Me.Group_Admin.Controls.Add(Me.Task_ADMIN_Users)
        Me.Group_Admin.Controls.Add(Me.Task_ADMIN_MemberCodes)
        Me.Group_Admin.Controls.Add(Me.Task_ADMIN_RespCodes)
        Me.Group_Admin.Controls.Add(Me.Task_ADMIN_PosRespCodes)
        Me.Group_Admin.Controls.Add(Me.Task_ADMIN_Options)
        Me.Group_Admin.Controls.Add(Me.LabelTool_AutoComplete)
        Me.Group_Admin.Controls.Add(Me.Task_ADMIN_AutoComplete)
        Me.Group_Admin.Controls.Add(Me.LabelTool_LocalArea)
        Me.Group_Admin.Controls.Add(Me.Task_ADMIN_LocalAreas)
        Me.Group_Admin.Controls.Add(Me.Task_ADMIN_AreaAssign)
        Me.Group_Admin.Controls.Add(Me.Task_ADMIN_AreaAssignGrids)
        Me.Group_Admin.Controls.Add(Me.LabelTool_AutoAssign)
        Me.Group_Admin.Controls.Add(Me.Task_ADMIN_AutoAssign)
        Me.Group_Admin.Controls.Add(Me.Task_ADMIN_AutoAssignGrids)
        Me.Group_Admin.Location = New System.Drawing.Point(8, 410)
        Me.Group_Admin.Name = "Group_Admin"
        Me.Group_Admin.Size = New System.Drawing.Size(184, 338)
        Me.Group_Admin.TabIndex = 2
        Me.Group_Admin.Text = "Admin"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Tab_TM_Welcome)
        Me.TabControl1.Controls.Add(Me.Tab_TM_IR)
        Me.TabControl1.Controls.Add(Me.Tab_TM_AL)
        Me.TabControl1.Controls.Add(Me.Tab_TM_Clipboard)
        Me.TabControl1.Controls.Add(Me.Tab_TM_Messages)
        Me.TabControl1.Controls.Add(Me.Tab_INQ)
        Me.TabControl1.Controls.Add(Me.Tab_MAP)
        Me.TabControl1.Controls.Add(Me.Tab_STATUS_PosRespQueue)
        Me.TabControl1.Controls.Add(Me.Tab_STATUS_MailQueue)
        Me.TabControl1.Controls.Add(Me.Tab_STATUS_EODAudit)
        Me.TabControl1.Controls.Add(Me.Tab_STATUS_EventLog)
        Me.TabControl1.Controls.Add(Me.TabPage_REPORT_List)
        Me.TabControl1.Controls.Add(Me.TabPage_REPORT_View)
        Me.TabControl1.ItemSize = New System.Drawing.Size(60, 18)
        Me.TabControl1.Location = New System.Drawing.Point(0, -22)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(800, 696)
        Me.TabControl1.TabIndex = 0
        '
        'Tab_TM_Welcome
        '
        Me.Tab_TM_Welcome.Controls.Add(Me.Panel_Welcome)
        Me.Tab_TM_Welcome.Location = New System.Drawing.Point(4, 22)
        Me.Tab_TM_Welcome.Name = "Tab_TM_Welcome"
        Me.Tab_TM_Welcome.Size = New System.Drawing.Size(792, 670)
        Me.Tab_TM_Welcome.TabIndex = 0
        Me.Tab_TM_Welcome.Text = "Welcome"
        '
        'Panel_Welcome
        '
        Me.Panel_Welcome.Controls.Add(Me.Label_OVERVIEW_CustomerName)
        Me.Panel_Welcome.Controls.Add(Me.Label_OVERVIEW_User)
        Me.Panel_Welcome.Controls.Add(Me.Label_OVERVIEW_Received)
        Me.Panel_Welcome.Controls.Add(Me.PictureBoxSystemOverview)
        Me.Panel_Welcome.Controls.Add(Me.Panel2)
        Me.Panel_Welcome.Controls.Add(Me.ListViewSummary)
        Me.Panel_Welcome.Controls.Add(Me.LabelOSVersion)
        Me.Panel_Welcome.Controls.Add(Me.Label_PRO)
        Me.Panel_Welcome.AutoScroll = True
        Me.Panel_Welcome.BackColor = System.Drawing.Color.White
        Me.Panel_Welcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Welcome.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Welcome.Name = "Panel_Welcome"
        Me.Panel_Welcome.Size = New System.Drawing.Size(792, 670)
        Me.Panel_Welcome.TabIndex = 0
        '
        'Label_OVERVIEW_CustomerName
        '
        Me.Label_OVERVIEW_CustomerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_OVERVIEW_CustomerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_OVERVIEW_CustomerName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(41, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.Label_OVERVIEW_CustomerName.Location = New System.Drawing.Point(8, 8)
        Me.Label_OVERVIEW_CustomerName.Name = "Label_OVERVIEW_CustomerName"
        Me.Label_OVERVIEW_CustomerName.Size = New System.Drawing.Size(776, 24)
        Me.Label_OVERVIEW_CustomerName.TabIndex = 0
        Me.Label_OVERVIEW_CustomerName.Text = ""
        '
        'Label_OVERVIEW_User
        '
        Me.Label_OVERVIEW_User.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_OVERVIEW_User.Location = New System.Drawing.Point(8, 36)
        Me.Label_OVERVIEW_User.Name = "Label_OVERVIEW_User"
        Me.Label_OVERVIEW_User.Size = New System.Drawing.Size(776, 16)
        Me.Label_OVERVIEW_User.TabIndex = 1
        Me.Label_OVERVIEW_User.Text = ""
        '
        'Label_OVERVIEW_Received
        '
        Me.Label_OVERVIEW_Received.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_OVERVIEW_Received.Location = New System.Drawing.Point(8, 56)
        Me.Label_OVERVIEW_Received.Name = "Label_OVERVIEW_Received"
        Me.Label_OVERVIEW_Received.Size = New System.Drawing.Size(776, 16)
        Me.Label_OVERVIEW_Received.TabIndex = 2
        Me.Label_OVERVIEW_Received.Text = ""
        '
        'PictureBoxSystemOverview
        '
        Me.PictureBoxSystemOverview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxSystemOverview.Location = New System.Drawing.Point(8, 76)
        Me.PictureBoxSystemOverview.Name = "PictureBoxSystemOverview"
        Me.PictureBoxSystemOverview.Size = New System.Drawing.Size(776, 150)
        Me.PictureBoxSystemOverview.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label_Welcome_LocalArea)
        Me.Panel2.Controls.Add(Me.ComboBox_Welcome_LocalAreaFilter)
        Me.Panel2.Controls.Add(Me.btnLocatorSettings)
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Location = New System.Drawing.Point(8, 232)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(776, 28)
        Me.Panel2.TabIndex = 4
        '
        'Label_Welcome_LocalArea
        '
        Me.Label_Welcome_LocalArea.Location = New System.Drawing.Point(0, 6)
        Me.Label_Welcome_LocalArea.Name = "Label_Welcome_LocalArea"
        Me.Label_Welcome_LocalArea.Size = New System.Drawing.Size(64, 16)
        Me.Label_Welcome_LocalArea.TabIndex = 0
        Me.Label_Welcome_LocalArea.Text = "Local Area:"
        '
        'ComboBox_Welcome_LocalAreaFilter
        '
        Me.ComboBox_Welcome_LocalAreaFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Welcome_LocalAreaFilter.Location = New System.Drawing.Point(68, 3)
        Me.ComboBox_Welcome_LocalAreaFilter.Name = "ComboBox_Welcome_LocalAreaFilter"
        Me.ComboBox_Welcome_LocalAreaFilter.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox_Welcome_LocalAreaFilter.TabIndex = 1
        '
        'btnLocatorSettings
        '
        Me.btnLocatorSettings.Location = New System.Drawing.Point(280, 2)
        Me.btnLocatorSettings.Name = "btnLocatorSettings"
        Me.btnLocatorSettings.Size = New System.Drawing.Size(120, 23)
        Me.btnLocatorSettings.TabIndex = 2
        Me.btnLocatorSettings.Text = "Locator Settings"
        '
        'ListViewSummary
        '
        Me.ListViewSummary.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewSummary.FullRowSelect = True
        Me.ListViewSummary.GridLines = True
        Me.ListViewSummary.HideSelection = False
        Me.ListViewSummary.Location = New System.Drawing.Point(8, 264)
        Me.ListViewSummary.MultiSelect = False
        Me.ListViewSummary.Name = "ListViewSummary"
        Me.ListViewSummary.Size = New System.Drawing.Size(776, 374)
        Me.ListViewSummary.TabIndex = 5
        Me.ListViewSummary.View = System.Windows.Forms.View.Details
        '
        'LabelOSVersion
        '
        Me.LabelOSVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelOSVersion.ForeColor = System.Drawing.Color.Gray
        Me.LabelOSVersion.Location = New System.Drawing.Point(8, 646)
        Me.LabelOSVersion.Name = "LabelOSVersion"
        Me.LabelOSVersion.Size = New System.Drawing.Size(300, 16)
        Me.LabelOSVersion.TabIndex = 6
        Me.LabelOSVersion.Text = ""
        '
        'Label_PRO
        '
        Me.Label_PRO.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_PRO.ForeColor = System.Drawing.Color.Gray
        Me.Label_PRO.Location = New System.Drawing.Point(728, 646)
        Me.Label_PRO.Name = "Label_PRO"
        Me.Label_PRO.Size = New System.Drawing.Size(56, 16)
        Me.Label_PRO.TabIndex = 7
        Me.Label_PRO.Text = ""
        Me.Label_PRO.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Tab_TM_IR
        '
        Me.Tab_TM_IR.Controls.Add(Me.Panel_IR_MIDDLE)
        Me.Tab_TM_IR.Controls.Add(Me.Panel_IR_BOTTOM)
        Me.Tab_TM_IR.Controls.Add(Me.Panel_IR_TOP)
        Me.Tab_TM_IR.Location = New System.Drawing.Point(4, 22)
        Me.Tab_TM_IR.Name = "Tab_TM_IR"
        Me.Tab_TM_IR.Size = New System.Drawing.Size(792, 670)
        Me.Tab_TM_IR.TabIndex = 1
        Me.Tab_TM_IR.Text = "IR (Initial Receive)"
        '
        'Panel_IR_TOP
        '
        Me.Panel_IR_TOP.Controls.Add(Me.LabelCenter_IR)
        Me.Panel_IR_TOP.Controls.Add(Me.ComboBoxCenter_IR)
        Me.Panel_IR_TOP.Controls.Add(Me.LabelMemberCode_IR)
        Me.Panel_IR_TOP.Controls.Add(Me.ComboBoxMemberCode_IR)
        Me.Panel_IR_TOP.Controls.Add(Me.Label_Tickets_IR)
        Me.Panel_IR_TOP.Controls.Add(Me.Label_IR_F1)
        Me.Panel_IR_TOP.Controls.Add(Me.btnIR_F1)
        Me.Panel_IR_TOP.Controls.Add(Me.Label_IR_F2)
        Me.Panel_IR_TOP.Controls.Add(Me.btnIR_F2)
        Me.Panel_IR_TOP.Controls.Add(Me.Label_IR_F3)
        Me.Panel_IR_TOP.Controls.Add(Me.btnIR_F3)
        Me.Panel_IR_TOP.Controls.Add(Me.Label_IR_F4)
        Me.Panel_IR_TOP.Controls.Add(Me.btnIR_F4)
        Me.Panel_IR_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_IR_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_IR_TOP.Name = "Panel_IR_TOP"
        Me.Panel_IR_TOP.Size = New System.Drawing.Size(792, 64)
        Me.Panel_IR_TOP.TabIndex = 2
        '
        'LabelCenter_IR
        '
        Me.LabelCenter_IR.Location = New System.Drawing.Point(8, 9)
        Me.LabelCenter_IR.Name = "LabelCenter_IR"
        Me.LabelCenter_IR.Size = New System.Drawing.Size(44, 16)
        Me.LabelCenter_IR.TabIndex = 0
        Me.LabelCenter_IR.Text = "Center:"
        '
        'ComboBoxCenter_IR
        '
        Me.ComboBoxCenter_IR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCenter_IR.Location = New System.Drawing.Point(56, 6)
        Me.ComboBoxCenter_IR.Name = "ComboBoxCenter_IR"
        Me.ComboBoxCenter_IR.Size = New System.Drawing.Size(120, 21)
        Me.ComboBoxCenter_IR.TabIndex = 1
        '
        'LabelMemberCode_IR
        '
        Me.LabelMemberCode_IR.Location = New System.Drawing.Point(188, 9)
        Me.LabelMemberCode_IR.Name = "LabelMemberCode_IR"
        Me.LabelMemberCode_IR.Size = New System.Drawing.Size(76, 16)
        Me.LabelMemberCode_IR.TabIndex = 2
        Me.LabelMemberCode_IR.Text = "Member Code:"
        '
        'ComboBoxMemberCode_IR
        '
        Me.ComboBoxMemberCode_IR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMemberCode_IR.Location = New System.Drawing.Point(268, 6)
        Me.ComboBoxMemberCode_IR.Name = "ComboBoxMemberCode_IR"
        Me.ComboBoxMemberCode_IR.Size = New System.Drawing.Size(140, 21)
        Me.ComboBoxMemberCode_IR.TabIndex = 3
        '
        'Label_Tickets_IR
        '
        Me.Label_Tickets_IR.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Tickets_IR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Tickets_IR.Location = New System.Drawing.Point(640, 9)
        Me.Label_Tickets_IR.Name = "Label_Tickets_IR"
        Me.Label_Tickets_IR.Size = New System.Drawing.Size(144, 16)
        Me.Label_Tickets_IR.TabIndex = 4
        Me.Label_Tickets_IR.Text = "No Tickets"
        Me.Label_Tickets_IR.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_IR_F1
        '
        Me.Label_IR_F1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_IR_F1.Location = New System.Drawing.Point(8, 40)
        Me.Label_IR_F1.Name = "Label_IR_F1"
        Me.Label_IR_F1.Size = New System.Drawing.Size(20, 16)
        Me.Label_IR_F1.TabIndex = 5
        Me.Label_IR_F1.Text = "F1"
        '
        'btnIR_F1
        '
        Me.btnIR_F1.BackColor = System.Drawing.Color.Silver
        Me.btnIR_F1.Enabled = False
        Me.btnIR_F1.Location = New System.Drawing.Point(32, 35)
        Me.btnIR_F1.Name = "btnIR_F1"
        Me.btnIR_F1.Size = New System.Drawing.Size(60, 23)
        Me.btnIR_F1.TabIndex = 6
        Me.btnIR_F1.Text = "F1"
        '
        'Label_IR_F2
        '
        Me.Label_IR_F2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_IR_F2.Location = New System.Drawing.Point(96, 40)
        Me.Label_IR_F2.Name = "Label_IR_F2"
        Me.Label_IR_F2.Size = New System.Drawing.Size(20, 16)
        Me.Label_IR_F2.TabIndex = 7
        Me.Label_IR_F2.Text = "F2"
        '
        'btnIR_F2
        '
        Me.btnIR_F2.BackColor = System.Drawing.Color.Silver
        Me.btnIR_F2.Enabled = False
        Me.btnIR_F2.Location = New System.Drawing.Point(120, 35)
        Me.btnIR_F2.Name = "btnIR_F2"
        Me.btnIR_F2.Size = New System.Drawing.Size(60, 23)
        Me.btnIR_F2.TabIndex = 8
        Me.btnIR_F2.Text = "F2"
        '
        'Label_IR_F3
        '
        Me.Label_IR_F3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_IR_F3.Location = New System.Drawing.Point(184, 40)
        Me.Label_IR_F3.Name = "Label_IR_F3"
        Me.Label_IR_F3.Size = New System.Drawing.Size(20, 16)
        Me.Label_IR_F3.TabIndex = 9
        Me.Label_IR_F3.Text = "F3"
        '
        'btnIR_F3
        '
        Me.btnIR_F3.BackColor = System.Drawing.Color.Silver
        Me.btnIR_F3.Enabled = False
        Me.btnIR_F3.Location = New System.Drawing.Point(208, 35)
        Me.btnIR_F3.Name = "btnIR_F3"
        Me.btnIR_F3.Size = New System.Drawing.Size(60, 23)
        Me.btnIR_F3.TabIndex = 10
        Me.btnIR_F3.Text = "F3"
        '
        'Label_IR_F4
        '
        Me.Label_IR_F4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_IR_F4.Location = New System.Drawing.Point(272, 40)
        Me.Label_IR_F4.Name = "Label_IR_F4"
        Me.Label_IR_F4.Size = New System.Drawing.Size(20, 16)
        Me.Label_IR_F4.TabIndex = 11
        Me.Label_IR_F4.Text = "F4"
        '
        'btnIR_F4
        '
        Me.btnIR_F4.BackColor = System.Drawing.Color.Silver
        Me.btnIR_F4.Enabled = False
        Me.btnIR_F4.Location = New System.Drawing.Point(296, 35)
        Me.btnIR_F4.Name = "btnIR_F4"
        Me.btnIR_F4.Size = New System.Drawing.Size(60, 23)
        Me.btnIR_F4.TabIndex = 12
        Me.btnIR_F4.Text = "F4"
        '
        'Panel_IR_MIDDLE
        '
        Me.Panel_IR_MIDDLE.Controls.Add(Me.ListView_IR)
        Me.Panel_IR_MIDDLE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_IR_MIDDLE.Location = New System.Drawing.Point(0, 64)
        Me.Panel_IR_MIDDLE.Name = "Panel_IR_MIDDLE"
        Me.Panel_IR_MIDDLE.Size = New System.Drawing.Size(792, 476)
        Me.Panel_IR_MIDDLE.TabIndex = 0
        '
        'ListView_IR
        '
        Me.ListView_IR.AllowColumnReorder = True
        Me.ListView_IR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView_IR.FullRowSelect = True
        Me.ListView_IR.GridLines = True
        Me.ListView_IR.HideSelection = False
        Me.ListView_IR.Location = New System.Drawing.Point(0, 0)
        Me.ListView_IR.MultiSelect = True
        Me.ListView_IR.Name = "ListView_IR"
        Me.ListView_IR.Size = New System.Drawing.Size(792, 400)
        Me.ListView_IR.TabIndex = 0
        Me.ListView_IR.View = System.Windows.Forms.View.Details
        '
        'Panel_IR_BOTTOM
        '
        Me.Panel_IR_BOTTOM.Controls.Add(Me.ListView_IR_DETAILS)
        Me.Panel_IR_BOTTOM.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_IR_BOTTOM.Location = New System.Drawing.Point(0, 540)
        Me.Panel_IR_BOTTOM.Name = "Panel_IR_BOTTOM"
        Me.Panel_IR_BOTTOM.Size = New System.Drawing.Size(792, 130)
        Me.Panel_IR_BOTTOM.TabIndex = 1
        '
        'ListView_IR_DETAILS
        '
        Me.ListView_IR_DETAILS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView_IR_DETAILS.FullRowSelect = True
        Me.ListView_IR_DETAILS.GridLines = True
        Me.ListView_IR_DETAILS.HideSelection = False
        Me.ListView_IR_DETAILS.Location = New System.Drawing.Point(0, 0)
        Me.ListView_IR_DETAILS.MultiSelect = False
        Me.ListView_IR_DETAILS.Name = "ListView_IR_DETAILS"
        Me.ListView_IR_DETAILS.Size = New System.Drawing.Size(792, 400)
        Me.ListView_IR_DETAILS.TabIndex = 0
        Me.ListView_IR_DETAILS.View = System.Windows.Forms.View.Details
        '
        'Tab_TM_AL
        '
        Me.Tab_TM_AL.Controls.Add(Me.Panel_AL_MIDDLE)
        Me.Tab_TM_AL.Controls.Add(Me.Panel_AL_BOTTOM)
        Me.Tab_TM_AL.Controls.Add(Me.Panel_AL_TOP)
        Me.Tab_TM_AL.Location = New System.Drawing.Point(4, 22)
        Me.Tab_TM_AL.Name = "Tab_TM_AL"
        Me.Tab_TM_AL.Size = New System.Drawing.Size(792, 670)
        Me.Tab_TM_AL.TabIndex = 2
        Me.Tab_TM_AL.Text = "AL (Assigned)"
        '
        'Panel_AL_TOP
        '
        Me.Panel_AL_TOP.Controls.Add(Me.LabelCenter_AL)
        Me.Panel_AL_TOP.Controls.Add(Me.ComboBoxCenter_AL)
        Me.Panel_AL_TOP.Controls.Add(Me.LabelMemberCode_AL)
        Me.Panel_AL_TOP.Controls.Add(Me.ComboBoxMemberCode_AL)
        Me.Panel_AL_TOP.Controls.Add(Me.LabelLocator_AL)
        Me.Panel_AL_TOP.Controls.Add(Me.ComboBoxLocator_AL)
        Me.Panel_AL_TOP.Controls.Add(Me.Label_Tickets_AL)
        Me.Panel_AL_TOP.Controls.Add(Me.Label_AL_F1)
        Me.Panel_AL_TOP.Controls.Add(Me.btnAL_F1)
        Me.Panel_AL_TOP.Controls.Add(Me.Label_AL_F2)
        Me.Panel_AL_TOP.Controls.Add(Me.btnAL_F2)
        Me.Panel_AL_TOP.Controls.Add(Me.Label_AL_F3)
        Me.Panel_AL_TOP.Controls.Add(Me.btnAL_F3)
        Me.Panel_AL_TOP.Controls.Add(Me.Label_AL_F4)
        Me.Panel_AL_TOP.Controls.Add(Me.btnAL_F4)
        Me.Panel_AL_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_AL_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_AL_TOP.Name = "Panel_AL_TOP"
        Me.Panel_AL_TOP.Size = New System.Drawing.Size(792, 64)
        Me.Panel_AL_TOP.TabIndex = 2
        '
        'LabelCenter_AL
        '
        Me.LabelCenter_AL.Location = New System.Drawing.Point(8, 9)
        Me.LabelCenter_AL.Name = "LabelCenter_AL"
        Me.LabelCenter_AL.Size = New System.Drawing.Size(44, 16)
        Me.LabelCenter_AL.TabIndex = 0
        Me.LabelCenter_AL.Text = "Center:"
        '
        'ComboBoxCenter_AL
        '
        Me.ComboBoxCenter_AL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCenter_AL.Location = New System.Drawing.Point(56, 6)
        Me.ComboBoxCenter_AL.Name = "ComboBoxCenter_AL"
        Me.ComboBoxCenter_AL.Size = New System.Drawing.Size(120, 21)
        Me.ComboBoxCenter_AL.TabIndex = 1
        '
        'LabelMemberCode_AL
        '
        Me.LabelMemberCode_AL.Location = New System.Drawing.Point(188, 9)
        Me.LabelMemberCode_AL.Name = "LabelMemberCode_AL"
        Me.LabelMemberCode_AL.Size = New System.Drawing.Size(76, 16)
        Me.LabelMemberCode_AL.TabIndex = 2
        Me.LabelMemberCode_AL.Text = "Member Code:"
        '
        'ComboBoxMemberCode_AL
        '
        Me.ComboBoxMemberCode_AL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMemberCode_AL.Location = New System.Drawing.Point(268, 6)
        Me.ComboBoxMemberCode_AL.Name = "ComboBoxMemberCode_AL"
        Me.ComboBoxMemberCode_AL.Size = New System.Drawing.Size(140, 21)
        Me.ComboBoxMemberCode_AL.TabIndex = 3
        '
        'LabelLocator_AL
        '
        Me.LabelLocator_AL.Location = New System.Drawing.Point(420, 9)
        Me.LabelLocator_AL.Name = "LabelLocator_AL"
        Me.LabelLocator_AL.Size = New System.Drawing.Size(48, 16)
        Me.LabelLocator_AL.TabIndex = 4
        Me.LabelLocator_AL.Text = "Locator:"
        '
        'ComboBoxLocator_AL
        '
        Me.ComboBoxLocator_AL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLocator_AL.Location = New System.Drawing.Point(472, 6)
        Me.ComboBoxLocator_AL.Name = "ComboBoxLocator_AL"
        Me.ComboBoxLocator_AL.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxLocator_AL.TabIndex = 5
        '
        'Label_Tickets_AL
        '
        Me.Label_Tickets_AL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Tickets_AL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Tickets_AL.Location = New System.Drawing.Point(640, 9)
        Me.Label_Tickets_AL.Name = "Label_Tickets_AL"
        Me.Label_Tickets_AL.Size = New System.Drawing.Size(144, 16)
        Me.Label_Tickets_AL.TabIndex = 6
        Me.Label_Tickets_AL.Text = "No Tickets"
        Me.Label_Tickets_AL.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_AL_F1
        '
        Me.Label_AL_F1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_AL_F1.Location = New System.Drawing.Point(8, 40)
        Me.Label_AL_F1.Name = "Label_AL_F1"
        Me.Label_AL_F1.Size = New System.Drawing.Size(20, 16)
        Me.Label_AL_F1.TabIndex = 7
        Me.Label_AL_F1.Text = "F1"
        '
        'btnAL_F1
        '
        Me.btnAL_F1.BackColor = System.Drawing.Color.Silver
        Me.btnAL_F1.Enabled = False
        Me.btnAL_F1.Location = New System.Drawing.Point(32, 35)
        Me.btnAL_F1.Name = "btnAL_F1"
        Me.btnAL_F1.Size = New System.Drawing.Size(60, 23)
        Me.btnAL_F1.TabIndex = 8
        Me.btnAL_F1.Text = "F1"
        '
        'Label_AL_F2
        '
        Me.Label_AL_F2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_AL_F2.Location = New System.Drawing.Point(96, 40)
        Me.Label_AL_F2.Name = "Label_AL_F2"
        Me.Label_AL_F2.Size = New System.Drawing.Size(20, 16)
        Me.Label_AL_F2.TabIndex = 9
        Me.Label_AL_F2.Text = "F2"
        '
        'btnAL_F2
        '
        Me.btnAL_F2.BackColor = System.Drawing.Color.Silver
        Me.btnAL_F2.Enabled = False
        Me.btnAL_F2.Location = New System.Drawing.Point(120, 35)
        Me.btnAL_F2.Name = "btnAL_F2"
        Me.btnAL_F2.Size = New System.Drawing.Size(60, 23)
        Me.btnAL_F2.TabIndex = 10
        Me.btnAL_F2.Text = "F2"
        '
        'Label_AL_F3
        '
        Me.Label_AL_F3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_AL_F3.Location = New System.Drawing.Point(184, 40)
        Me.Label_AL_F3.Name = "Label_AL_F3"
        Me.Label_AL_F3.Size = New System.Drawing.Size(20, 16)
        Me.Label_AL_F3.TabIndex = 11
        Me.Label_AL_F3.Text = "F3"
        '
        'btnAL_F3
        '
        Me.btnAL_F3.BackColor = System.Drawing.Color.Silver
        Me.btnAL_F3.Enabled = False
        Me.btnAL_F3.Location = New System.Drawing.Point(208, 35)
        Me.btnAL_F3.Name = "btnAL_F3"
        Me.btnAL_F3.Size = New System.Drawing.Size(60, 23)
        Me.btnAL_F3.TabIndex = 12
        Me.btnAL_F3.Text = "F3"
        '
        'Label_AL_F4
        '
        Me.Label_AL_F4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_AL_F4.Location = New System.Drawing.Point(272, 40)
        Me.Label_AL_F4.Name = "Label_AL_F4"
        Me.Label_AL_F4.Size = New System.Drawing.Size(20, 16)
        Me.Label_AL_F4.TabIndex = 13
        Me.Label_AL_F4.Text = "F4"
        '
        'btnAL_F4
        '
        Me.btnAL_F4.BackColor = System.Drawing.Color.Silver
        Me.btnAL_F4.Enabled = False
        Me.btnAL_F4.Location = New System.Drawing.Point(296, 35)
        Me.btnAL_F4.Name = "btnAL_F4"
        Me.btnAL_F4.Size = New System.Drawing.Size(60, 23)
        Me.btnAL_F4.TabIndex = 14
        Me.btnAL_F4.Text = "F4"
        '
        'Panel_AL_MIDDLE
        '
        Me.Panel_AL_MIDDLE.Controls.Add(Me.ListView_AL)
        Me.Panel_AL_MIDDLE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_AL_MIDDLE.Location = New System.Drawing.Point(0, 64)
        Me.Panel_AL_MIDDLE.Name = "Panel_AL_MIDDLE"
        Me.Panel_AL_MIDDLE.Size = New System.Drawing.Size(792, 476)
        Me.Panel_AL_MIDDLE.TabIndex = 0
        '
        'ListView_AL
        '
        Me.ListView_AL.AllowColumnReorder = True
        Me.ListView_AL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView_AL.FullRowSelect = True
        Me.ListView_AL.GridLines = True
        Me.ListView_AL.HideSelection = False
        Me.ListView_AL.Location = New System.Drawing.Point(0, 0)
        Me.ListView_AL.MultiSelect = True
        Me.ListView_AL.Name = "ListView_AL"
        Me.ListView_AL.Size = New System.Drawing.Size(792, 400)
        Me.ListView_AL.TabIndex = 0
        Me.ListView_AL.View = System.Windows.Forms.View.Details
        '
        'Panel_AL_BOTTOM
        '
        Me.Panel_AL_BOTTOM.Controls.Add(Me.ListView_AL_DETAILS)
        Me.Panel_AL_BOTTOM.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_AL_BOTTOM.Location = New System.Drawing.Point(0, 540)
        Me.Panel_AL_BOTTOM.Name = "Panel_AL_BOTTOM"
        Me.Panel_AL_BOTTOM.Size = New System.Drawing.Size(792, 130)
        Me.Panel_AL_BOTTOM.TabIndex = 1
        '
        'ListView_AL_DETAILS
        '
        Me.ListView_AL_DETAILS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView_AL_DETAILS.FullRowSelect = True
        Me.ListView_AL_DETAILS.GridLines = True
        Me.ListView_AL_DETAILS.HideSelection = False
        Me.ListView_AL_DETAILS.Location = New System.Drawing.Point(0, 0)
        Me.ListView_AL_DETAILS.MultiSelect = False
        Me.ListView_AL_DETAILS.Name = "ListView_AL_DETAILS"
        Me.ListView_AL_DETAILS.Size = New System.Drawing.Size(792, 400)
        Me.ListView_AL_DETAILS.TabIndex = 0
        Me.ListView_AL_DETAILS.View = System.Windows.Forms.View.Details
        '
        'Tab_TM_Clipboard
        '
        Me.Tab_TM_Clipboard.Controls.Add(Me.Panel_Clipboard_FILL)
        Me.Tab_TM_Clipboard.Controls.Add(Me.Splitter_Clipboard)
        Me.Tab_TM_Clipboard.Controls.Add(Me.Panel_Clipboard_BOTTOM)
        Me.Tab_TM_Clipboard.Controls.Add(Me.Panel_Clipboard_TOP)
        Me.Tab_TM_Clipboard.Location = New System.Drawing.Point(4, 22)
        Me.Tab_TM_Clipboard.Name = "Tab_TM_Clipboard"
        Me.Tab_TM_Clipboard.Size = New System.Drawing.Size(792, 670)
        Me.Tab_TM_Clipboard.TabIndex = 3
        Me.Tab_TM_Clipboard.Text = "Clipboard"
        '
        'Panel_Clipboard_TOP
        '
        Me.Panel_Clipboard_TOP.Controls.Add(Me.Label_Tickets_Clipboard)
        Me.Panel_Clipboard_TOP.Controls.Add(Me.btnClipboard_MoveTop)
        Me.Panel_Clipboard_TOP.Controls.Add(Me.btnClipboard_MoveUp)
        Me.Panel_Clipboard_TOP.Controls.Add(Me.btnClipboard_MoveDown)
        Me.Panel_Clipboard_TOP.Controls.Add(Me.btnClipboard_MoveBottom)
        Me.Panel_Clipboard_TOP.Controls.Add(Me.btnClipboard_GoogleMap)
        Me.Panel_Clipboard_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Clipboard_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Clipboard_TOP.Name = "Panel_Clipboard_TOP"
        Me.Panel_Clipboard_TOP.Size = New System.Drawing.Size(792, 32)
        Me.Panel_Clipboard_TOP.TabIndex = 3
        '
        'Label_Tickets_Clipboard
        '
        Me.Label_Tickets_Clipboard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Tickets_Clipboard.Location = New System.Drawing.Point(8, 9)
        Me.Label_Tickets_Clipboard.Name = "Label_Tickets_Clipboard"
        Me.Label_Tickets_Clipboard.Size = New System.Drawing.Size(120, 16)
        Me.Label_Tickets_Clipboard.TabIndex = 0
        Me.Label_Tickets_Clipboard.Text = "No Tickets"
        '
        'btnClipboard_MoveTop
        '
        Me.btnClipboard_MoveTop.BackColor = System.Drawing.Color.Silver
        Me.btnClipboard_MoveTop.Enabled = False
        Me.btnClipboard_MoveTop.Location = New System.Drawing.Point(136, 4)
        Me.btnClipboard_MoveTop.Name = "btnClipboard_MoveTop"
        Me.btnClipboard_MoveTop.Size = New System.Drawing.Size(64, 23)
        Me.btnClipboard_MoveTop.TabIndex = 1
        Me.btnClipboard_MoveTop.Text = "Top"
        '
        'btnClipboard_MoveUp
        '
        Me.btnClipboard_MoveUp.BackColor = System.Drawing.Color.Silver
        Me.btnClipboard_MoveUp.Enabled = False
        Me.btnClipboard_MoveUp.Location = New System.Drawing.Point(204, 4)
        Me.btnClipboard_MoveUp.Name = "btnClipboard_MoveUp"
        Me.btnClipboard_MoveUp.Size = New System.Drawing.Size(64, 23)
        Me.btnClipboard_MoveUp.TabIndex = 2
        Me.btnClipboard_MoveUp.Text = "Up"
        '
        'btnClipboard_MoveDown
        '
        Me.btnClipboard_MoveDown.BackColor = System.Drawing.Color.Silver
        Me.btnClipboard_MoveDown.Enabled = False
        Me.btnClipboard_MoveDown.Location = New System.Drawing.Point(272, 4)
        Me.btnClipboard_MoveDown.Name = "btnClipboard_MoveDown"
        Me.btnClipboard_MoveDown.Size = New System.Drawing.Size(64, 23)
        Me.btnClipboard_MoveDown.TabIndex = 3
        Me.btnClipboard_MoveDown.Text = "Down"
        '
        'btnClipboard_MoveBottom
        '
        Me.btnClipboard_MoveBottom.BackColor = System.Drawing.Color.Silver
        Me.btnClipboard_MoveBottom.Enabled = False
        Me.btnClipboard_MoveBottom.Location = New System.Drawing.Point(340, 4)
        Me.btnClipboard_MoveBottom.Name = "btnClipboard_MoveBottom"
        Me.btnClipboard_MoveBottom.Size = New System.Drawing.Size(64, 23)
        Me.btnClipboard_MoveBottom.TabIndex = 4
        Me.btnClipboard_MoveBottom.Text = "Bottom"
        '
        'btnClipboard_GoogleMap
        '
        Me.btnClipboard_GoogleMap.BackColor = System.Drawing.Color.Silver
        Me.btnClipboard_GoogleMap.Enabled = False
        Me.btnClipboard_GoogleMap.Location = New System.Drawing.Point(416, 4)
        Me.btnClipboard_GoogleMap.Name = "btnClipboard_GoogleMap"
        Me.btnClipboard_GoogleMap.Size = New System.Drawing.Size(96, 23)
        Me.btnClipboard_GoogleMap.TabIndex = 5
        Me.btnClipboard_GoogleMap.Text = "Google Map"
        '
        'Panel_Clipboard_FILL
        '
        Me.Panel_Clipboard_FILL.Controls.Add(Me.ListView_Clipboard)
        Me.Panel_Clipboard_FILL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Clipboard_FILL.Location = New System.Drawing.Point(0, 32)
        Me.Panel_Clipboard_FILL.Name = "Panel_Clipboard_FILL"
        Me.Panel_Clipboard_FILL.Size = New System.Drawing.Size(792, 435)
        Me.Panel_Clipboard_FILL.TabIndex = 0
        '
        'ListView_Clipboard
        '
        Me.ListView_Clipboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView_Clipboard.FullRowSelect = True
        Me.ListView_Clipboard.GridLines = True
        Me.ListView_Clipboard.HideSelection = False
        Me.ListView_Clipboard.Location = New System.Drawing.Point(0, 0)
        Me.ListView_Clipboard.MultiSelect = True
        Me.ListView_Clipboard.Name = "ListView_Clipboard"
        Me.ListView_Clipboard.Size = New System.Drawing.Size(792, 400)
        Me.ListView_Clipboard.TabIndex = 0
        Me.ListView_Clipboard.View = System.Windows.Forms.View.Details
        '
        'Splitter_Clipboard
        '
        Me.Splitter_Clipboard.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter_Clipboard.Location = New System.Drawing.Point(0, 467)
        Me.Splitter_Clipboard.Name = "Splitter_Clipboard"
        Me.Splitter_Clipboard.Size = New System.Drawing.Size(792, 3)
        Me.Splitter_Clipboard.TabIndex = 1
        Me.Splitter_Clipboard.TabStop = False
        '
        'Panel_Clipboard_BOTTOM
        '
        Me.Panel_Clipboard_BOTTOM.Controls.Add(Me.txtClipboardTicketText)
        Me.Panel_Clipboard_BOTTOM.Controls.Add(Me.CheckBoxClipboardSticky)
        Me.Panel_Clipboard_BOTTOM.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_Clipboard_BOTTOM.Location = New System.Drawing.Point(0, 470)
        Me.Panel_Clipboard_BOTTOM.Name = "Panel_Clipboard_BOTTOM"
        Me.Panel_Clipboard_BOTTOM.Size = New System.Drawing.Size(792, 200)
        Me.Panel_Clipboard_BOTTOM.TabIndex = 2
        '
        'txtClipboardTicketText
        '
        Me.txtClipboardTicketText.BackColor = System.Drawing.Color.White
        Me.txtClipboardTicketText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtClipboardTicketText.Font = New System.Drawing.Font("Courier New", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClipboardTicketText.Location = New System.Drawing.Point(0, 24)
        Me.txtClipboardTicketText.Multiline = True
        Me.txtClipboardTicketText.Name = "txtClipboardTicketText"
        Me.txtClipboardTicketText.ReadOnly = True
        Me.txtClipboardTicketText.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtClipboardTicketText.Size = New System.Drawing.Size(792, 176)
        Me.txtClipboardTicketText.TabIndex = 0
        Me.txtClipboardTicketText.Text = "  (No Ticket Selected)"
        Me.txtClipboardTicketText.WordWrap = False
        '
        'CheckBoxClipboardSticky
        '
        Me.CheckBoxClipboardSticky.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxClipboardSticky.Enabled = False
        Me.CheckBoxClipboardSticky.Location = New System.Drawing.Point(0, 0)
        Me.CheckBoxClipboardSticky.Name = "CheckBoxClipboardSticky"
        Me.CheckBoxClipboardSticky.Size = New System.Drawing.Size(792, 24)
        Me.CheckBoxClipboardSticky.TabIndex = 1
        Me.CheckBoxClipboardSticky.Text = "Keep on Clipboard"
        '
        'Tab_TM_Messages
        '
        Me.Tab_TM_Messages.Controls.Add(Me.Panel_MSG_BOTTOM)
        Me.Tab_TM_Messages.Controls.Add(Me.Panel_MSG_TOP)
        Me.Tab_TM_Messages.Location = New System.Drawing.Point(4, 22)
        Me.Tab_TM_Messages.Name = "Tab_TM_Messages"
        Me.Tab_TM_Messages.Size = New System.Drawing.Size(792, 670)
        Me.Tab_TM_Messages.TabIndex = 4
        Me.Tab_TM_Messages.Text = "Messages"
        '
        'Panel_MSG_TOP
        '
        Me.Panel_MSG_TOP.Controls.Add(Me.PictureBox_MSG)
        Me.Panel_MSG_TOP.Controls.Add(Me.Label1)
        Me.Panel_MSG_TOP.Controls.Add(Me.ComboBoxMessages)
        Me.Panel_MSG_TOP.Controls.Add(Me.Label_Message_Count)
        Me.Panel_MSG_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_MSG_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_MSG_TOP.Name = "Panel_MSG_TOP"
        Me.Panel_MSG_TOP.Size = New System.Drawing.Size(792, 32)
        Me.Panel_MSG_TOP.TabIndex = 1
        '
        'PictureBox_MSG
        '
        Me.PictureBox_MSG.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox_MSG.Name = "PictureBox_MSG"
        Me.PictureBox_MSG.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox_MSG.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(32, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Month:"
        '
        'ComboBoxMessages
        '
        Me.ComboBoxMessages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMessages.Location = New System.Drawing.Point(76, 6)
        Me.ComboBoxMessages.Name = "ComboBoxMessages"
        Me.ComboBoxMessages.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxMessages.TabIndex = 2
        '
        'Label_Message_Count
        '
        Me.Label_Message_Count.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Message_Count.Location = New System.Drawing.Point(248, 9)
        Me.Label_Message_Count.Name = "Label_Message_Count"
        Me.Label_Message_Count.Size = New System.Drawing.Size(200, 16)
        Me.Label_Message_Count.TabIndex = 3
        Me.Label_Message_Count.Text = "0 Message(s)"
        '
        'Panel_MSG_BOTTOM
        '
        Me.Panel_MSG_BOTTOM.Controls.Add(Me.ListView_MSG)
        Me.Panel_MSG_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_MSG_BOTTOM.Location = New System.Drawing.Point(0, 32)
        Me.Panel_MSG_BOTTOM.Name = "Panel_MSG_BOTTOM"
        Me.Panel_MSG_BOTTOM.Size = New System.Drawing.Size(792, 638)
        Me.Panel_MSG_BOTTOM.TabIndex = 0
        '
        'ListView_MSG
        '
        Me.ListView_MSG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView_MSG.FullRowSelect = True
        Me.ListView_MSG.GridLines = True
        Me.ListView_MSG.HideSelection = False
        Me.ListView_MSG.Location = New System.Drawing.Point(0, 0)
        Me.ListView_MSG.MultiSelect = False
        Me.ListView_MSG.Name = "ListView_MSG"
        Me.ListView_MSG.Size = New System.Drawing.Size(792, 400)
        Me.ListView_MSG.TabIndex = 0
        Me.ListView_MSG.View = System.Windows.Forms.View.Details
        '
        'Tab_INQ
        '
        Me.Tab_INQ.Controls.Add(Me.Panel_SEARCH_BOTTOM)
        Me.Tab_INQ.Controls.Add(Me.Panel_SEARCH_TOP)
        Me.Tab_INQ.Location = New System.Drawing.Point(4, 22)
        Me.Tab_INQ.Name = "Tab_INQ"
        Me.Tab_INQ.Size = New System.Drawing.Size(792, 670)
        Me.Tab_INQ.TabIndex = 5
        Me.Tab_INQ.Text = "Ticket Search"
        '
        'Panel_SEARCH_TOP
        '
        Me.Panel_SEARCH_TOP.Controls.Add(Me.PictureBox2)
        Me.Panel_SEARCH_TOP.Controls.Add(Me.Label_TicketSearch_Count)
        Me.Panel_SEARCH_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_SEARCH_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_SEARCH_TOP.Name = "Panel_SEARCH_TOP"
        Me.Panel_SEARCH_TOP.Size = New System.Drawing.Size(792, 32)
        Me.Panel_SEARCH_TOP.TabIndex = 1
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 0
        '
        'Label_TicketSearch_Count
        '
        Me.Label_TicketSearch_Count.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_TicketSearch_Count.Location = New System.Drawing.Point(32, 9)
        Me.Label_TicketSearch_Count.Name = "Label_TicketSearch_Count"
        Me.Label_TicketSearch_Count.Size = New System.Drawing.Size(200, 16)
        Me.Label_TicketSearch_Count.TabIndex = 1
        Me.Label_TicketSearch_Count.Text = "0 Ticket(s)"
        '
        'Panel_SEARCH_BOTTOM
        '
        Me.Panel_SEARCH_BOTTOM.Controls.Add(Me.ListView_TicketSearch)
        Me.Panel_SEARCH_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_SEARCH_BOTTOM.Location = New System.Drawing.Point(0, 32)
        Me.Panel_SEARCH_BOTTOM.Name = "Panel_SEARCH_BOTTOM"
        Me.Panel_SEARCH_BOTTOM.Size = New System.Drawing.Size(792, 638)
        Me.Panel_SEARCH_BOTTOM.TabIndex = 0
        '
        'ListView_TicketSearch
        '
        Me.ListView_TicketSearch.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView_TicketSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView_TicketSearch.FullRowSelect = True
        Me.ListView_TicketSearch.GridLines = True
        Me.ListView_TicketSearch.HideSelection = False
        Me.ListView_TicketSearch.Location = New System.Drawing.Point(0, 0)
        Me.ListView_TicketSearch.MultiSelect = True
        Me.ListView_TicketSearch.Name = "ListView_TicketSearch"
        Me.ListView_TicketSearch.Size = New System.Drawing.Size(792, 400)
        Me.ListView_TicketSearch.TabIndex = 0
        Me.ListView_TicketSearch.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Ticket"
        Me.ColumnHeader1.Width = 80
        '
        'Tab_MAP
        '
        Me.Tab_MAP.Controls.Add(Me.Panel_MAP_BOTTOM)
        Me.Tab_MAP.Controls.Add(Me.Panel_MAP_TOP)
        Me.Tab_MAP.Location = New System.Drawing.Point(4, 22)
        Me.Tab_MAP.Name = "Tab_MAP"
        Me.Tab_MAP.Size = New System.Drawing.Size(792, 670)
        Me.Tab_MAP.TabIndex = 6
        Me.Tab_MAP.Text = "Map"
        '
        'Panel_MAP_TOP
        '
        Me.Panel_MAP_TOP.Controls.Add(Me.Label13)
        Me.Panel_MAP_TOP.Controls.Add(Me.ComboBoxMAP_Center)
        Me.Panel_MAP_TOP.Controls.Add(Me.Label12)
        Me.Panel_MAP_TOP.Controls.Add(Me.ComboBoxMAP_Source)
        Me.Panel_MAP_TOP.Controls.Add(Me.Label11)
        Me.Panel_MAP_TOP.Controls.Add(Me.ComboBoxMAP_SourceScope)
        Me.Panel_MAP_TOP.Controls.Add(Me.Label15)
        Me.Panel_MAP_TOP.Controls.Add(Me.btnMapSelectedTickets)
        Me.Panel_MAP_TOP.Controls.Add(Me.Label3)
        Me.Panel_MAP_TOP.Controls.Add(Me.ComboBoxMAP_LocalArea)
        Me.Panel_MAP_TOP.Controls.Add(Me.Label9)
        Me.Panel_MAP_TOP.Controls.Add(Me.ComboBoxMAP_Member)
        Me.Panel_MAP_TOP.Controls.Add(Me.Label10)
        Me.Panel_MAP_TOP.Controls.Add(Me.ComboBoxMAP_Locator)
        Me.Panel_MAP_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_MAP_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_MAP_TOP.Name = "Panel_MAP_TOP"
        Me.Panel_MAP_TOP.Size = New System.Drawing.Size(792, 60)
        Me.Panel_MAP_TOP.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 9)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(44, 16)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Center:"
        '
        'ComboBoxMAP_Center
        '
        Me.ComboBoxMAP_Center.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMAP_Center.Location = New System.Drawing.Point(56, 6)
        Me.ComboBoxMAP_Center.Name = "ComboBoxMAP_Center"
        Me.ComboBoxMAP_Center.Size = New System.Drawing.Size(80, 21)
        Me.ComboBoxMAP_Center.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(148, 9)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(44, 16)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Source:"
        '
        'ComboBoxMAP_Source
        '
        Me.ComboBoxMAP_Source.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMAP_Source.Location = New System.Drawing.Point(196, 6)
        Me.ComboBoxMAP_Source.Name = "ComboBoxMAP_Source"
        Me.ComboBoxMAP_Source.Size = New System.Drawing.Size(90, 21)
        Me.ComboBoxMAP_Source.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(298, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 16)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Scope:"
        '
        'ComboBoxMAP_SourceScope
        '
        Me.ComboBoxMAP_SourceScope.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMAP_SourceScope.Location = New System.Drawing.Point(342, 6)
        Me.ComboBoxMAP_SourceScope.Name = "ComboBoxMAP_SourceScope"
        Me.ComboBoxMAP_SourceScope.Size = New System.Drawing.Size(110, 21)
        Me.ComboBoxMAP_SourceScope.TabIndex = 5
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(464, 9)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 16)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "Selected:"
        '
        'btnMapSelectedTickets
        '
        Me.btnMapSelectedTickets.Enabled = False
        Me.btnMapSelectedTickets.Location = New System.Drawing.Point(520, 5)
        Me.btnMapSelectedTickets.Name = "btnMapSelectedTickets"
        Me.btnMapSelectedTickets.Size = New System.Drawing.Size(64, 23)
        Me.btnMapSelectedTickets.TabIndex = 7
        Me.btnMapSelectedTickets.Text = "None"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Local Area:"
        '
        'ComboBoxMAP_LocalArea
        '
        Me.ComboBoxMAP_LocalArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMAP_LocalArea.Location = New System.Drawing.Point(72, 34)
        Me.ComboBoxMAP_LocalArea.Name = "ComboBoxMAP_LocalArea"
        Me.ComboBoxMAP_LocalArea.Size = New System.Drawing.Size(150, 21)
        Me.ComboBoxMAP_LocalArea.TabIndex = 9
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(234, 37)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 16)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Member:"
        '
        'ComboBoxMAP_Member
        '
        Me.ComboBoxMAP_Member.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMAP_Member.Location = New System.Drawing.Point(286, 34)
        Me.ComboBoxMAP_Member.Name = "ComboBoxMAP_Member"
        Me.ComboBoxMAP_Member.Size = New System.Drawing.Size(150, 21)
        Me.ComboBoxMAP_Member.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(448, 37)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 16)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Locator:"
        '
        'ComboBoxMAP_Locator
        '
        Me.ComboBoxMAP_Locator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMAP_Locator.Location = New System.Drawing.Point(500, 34)
        Me.ComboBoxMAP_Locator.Name = "ComboBoxMAP_Locator"
        Me.ComboBoxMAP_Locator.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxMAP_Locator.TabIndex = 13
        '
        'Panel_MAP_BOTTOM
        '
        Me.Panel_MAP_BOTTOM.Controls.Add(Me.PictureBoxMap)
        Me.Panel_MAP_BOTTOM.BackColor = System.Drawing.Color.White
        Me.Panel_MAP_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_MAP_BOTTOM.Location = New System.Drawing.Point(0, 60)
        Me.Panel_MAP_BOTTOM.Name = "Panel_MAP_BOTTOM"
        Me.Panel_MAP_BOTTOM.Size = New System.Drawing.Size(792, 610)
        Me.Panel_MAP_BOTTOM.TabIndex = 0
        '
        'PictureBoxMap
        '
        Me.PictureBoxMap.BackColor = System.Drawing.Color.White
        Me.PictureBoxMap.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxMap.Name = "PictureBoxMap"
        Me.PictureBoxMap.Size = New System.Drawing.Size(792, 610)
        Me.PictureBoxMap.TabIndex = 0
        '
        'Tab_STATUS_PosRespQueue
        '
        Me.Tab_STATUS_PosRespQueue.Controls.Add(Me.Panel_PosResp_BOTTOM)
        Me.Tab_STATUS_PosRespQueue.Controls.Add(Me.Panel_PosResp_TOP)
        Me.Tab_STATUS_PosRespQueue.Location = New System.Drawing.Point(4, 22)
        Me.Tab_STATUS_PosRespQueue.Name = "Tab_STATUS_PosRespQueue"
        Me.Tab_STATUS_PosRespQueue.Size = New System.Drawing.Size(792, 670)
        Me.Tab_STATUS_PosRespQueue.TabIndex = 7
        Me.Tab_STATUS_PosRespQueue.Text = "+Response Queue"
        '
        'Panel_PosResp_TOP
        '
        Me.Panel_PosResp_TOP.Controls.Add(Me.PictureBoxPosResp)
        Me.Panel_PosResp_TOP.Controls.Add(Me.Label14)
        Me.Panel_PosResp_TOP.Controls.Add(Me.Label_PosRespQueueSize)
        Me.Panel_PosResp_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_PosResp_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_PosResp_TOP.Name = "Panel_PosResp_TOP"
        Me.Panel_PosResp_TOP.Size = New System.Drawing.Size(792, 32)
        Me.Panel_PosResp_TOP.TabIndex = 1
        '
        'PictureBoxPosResp
        '
        Me.PictureBoxPosResp.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxPosResp.Name = "PictureBoxPosResp"
        Me.PictureBoxPosResp.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxPosResp.TabIndex = 0
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(32, 9)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(150, 16)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Positive Response Queue:"
        '
        'Label_PosRespQueueSize
        '
        Me.Label_PosRespQueueSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_PosRespQueueSize.Location = New System.Drawing.Point(186, 9)
        Me.Label_PosRespQueueSize.Name = "Label_PosRespQueueSize"
        Me.Label_PosRespQueueSize.Size = New System.Drawing.Size(200, 16)
        Me.Label_PosRespQueueSize.TabIndex = 2
        Me.Label_PosRespQueueSize.Text = "0 In Queue"
        '
        'Panel_PosResp_BOTTOM
        '
        Me.Panel_PosResp_BOTTOM.Controls.Add(Me.ListView_PosRespQueue)
        Me.Panel_PosResp_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_PosResp_BOTTOM.Location = New System.Drawing.Point(0, 32)
        Me.Panel_PosResp_BOTTOM.Name = "Panel_PosResp_BOTTOM"
        Me.Panel_PosResp_BOTTOM.Size = New System.Drawing.Size(792, 638)
        Me.Panel_PosResp_BOTTOM.TabIndex = 0
        '
        'ListView_PosRespQueue
        '
        Me.ListView_PosRespQueue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView_PosRespQueue.FullRowSelect = True
        Me.ListView_PosRespQueue.GridLines = True
        Me.ListView_PosRespQueue.HideSelection = False
        Me.ListView_PosRespQueue.Location = New System.Drawing.Point(0, 0)
        Me.ListView_PosRespQueue.MultiSelect = False
        Me.ListView_PosRespQueue.Name = "ListView_PosRespQueue"
        Me.ListView_PosRespQueue.Size = New System.Drawing.Size(792, 400)
        Me.ListView_PosRespQueue.TabIndex = 0
        Me.ListView_PosRespQueue.View = System.Windows.Forms.View.Details
        '
        'Tab_STATUS_MailQueue
        '
        Me.Tab_STATUS_MailQueue.Controls.Add(Me.ListView_MailQueue)
        Me.Tab_STATUS_MailQueue.Controls.Add(Me.Panel_STATUS_MailQueue_TOP)
        Me.Tab_STATUS_MailQueue.Location = New System.Drawing.Point(4, 22)
        Me.Tab_STATUS_MailQueue.Name = "Tab_STATUS_MailQueue"
        Me.Tab_STATUS_MailQueue.Size = New System.Drawing.Size(792, 670)
        Me.Tab_STATUS_MailQueue.TabIndex = 8
        Me.Tab_STATUS_MailQueue.Text = "E-Mail Queue"
        '
        'Panel_STATUS_MailQueue_TOP
        '
        Me.Panel_STATUS_MailQueue_TOP.Controls.Add(Me.PictureBox3)
        Me.Panel_STATUS_MailQueue_TOP.Controls.Add(Me.Label_MailQueueSize)
        Me.Panel_STATUS_MailQueue_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_STATUS_MailQueue_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_STATUS_MailQueue_TOP.Name = "Panel_STATUS_MailQueue_TOP"
        Me.Panel_STATUS_MailQueue_TOP.Size = New System.Drawing.Size(792, 32)
        Me.Panel_STATUS_MailQueue_TOP.TabIndex = 1
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.TabIndex = 0
        '
        'Label_MailQueueSize
        '
        Me.Label_MailQueueSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_MailQueueSize.Location = New System.Drawing.Point(32, 9)
        Me.Label_MailQueueSize.Name = "Label_MailQueueSize"
        Me.Label_MailQueueSize.Size = New System.Drawing.Size(200, 16)
        Me.Label_MailQueueSize.TabIndex = 1
        Me.Label_MailQueueSize.Text = "0 In Queue"
        '
        'ListView_MailQueue
        '
        Me.ListView_MailQueue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView_MailQueue.FullRowSelect = True
        Me.ListView_MailQueue.GridLines = True
        Me.ListView_MailQueue.HideSelection = False
        Me.ListView_MailQueue.Location = New System.Drawing.Point(0, 32)
        Me.ListView_MailQueue.MultiSelect = True
        Me.ListView_MailQueue.Name = "ListView_MailQueue"
        Me.ListView_MailQueue.Size = New System.Drawing.Size(792, 638)
        Me.ListView_MailQueue.TabIndex = 0
        Me.ListView_MailQueue.View = System.Windows.Forms.View.Details
        '
        'Tab_STATUS_EODAudit
        '
        Me.Tab_STATUS_EODAudit.Controls.Add(Me.PictureBoxEOD)
        Me.Tab_STATUS_EODAudit.Controls.Add(Me.Label2)
        Me.Tab_STATUS_EODAudit.Controls.Add(Me.ComboBoxEODAuditMonth)
        Me.Tab_STATUS_EODAudit.Controls.Add(Me.btnPrintEODAudits)
        Me.Tab_STATUS_EODAudit.Controls.Add(Me.Label_EOD_Audits)
        Me.Tab_STATUS_EODAudit.Controls.Add(Me.Panel_EODAudits_BOTTOM)
        Me.Tab_STATUS_EODAudit.Location = New System.Drawing.Point(4, 22)
        Me.Tab_STATUS_EODAudit.Name = "Tab_STATUS_EODAudit"
        Me.Tab_STATUS_EODAudit.Size = New System.Drawing.Size(792, 670)
        Me.Tab_STATUS_EODAudit.TabIndex = 9
        Me.Tab_STATUS_EODAudit.Text = "EOD Audits"
        '
        'PictureBoxEOD
        '
        Me.PictureBoxEOD.Location = New System.Drawing.Point(8, 8)
        Me.PictureBoxEOD.Name = "PictureBoxEOD"
        Me.PictureBoxEOD.Size = New System.Drawing.Size(16, 16)
        Me.PictureBoxEOD.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Month:"
        '
        'ComboBoxEODAuditMonth
        '
        Me.ComboBoxEODAuditMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEODAuditMonth.Location = New System.Drawing.Point(76, 6)
        Me.ComboBoxEODAuditMonth.Name = "ComboBoxEODAuditMonth"
        Me.ComboBoxEODAuditMonth.Size = New System.Drawing.Size(200, 21)
        Me.ComboBoxEODAuditMonth.TabIndex = 2
        '
        'btnPrintEODAudits
        '
        Me.btnPrintEODAudits.Enabled = False
        Me.btnPrintEODAudits.Location = New System.Drawing.Point(288, 5)
        Me.btnPrintEODAudits.Name = "btnPrintEODAudits"
        Me.btnPrintEODAudits.Size = New System.Drawing.Size(72, 23)
        Me.btnPrintEODAudits.TabIndex = 3
        Me.btnPrintEODAudits.Text = "Print"
        '
        'Label_EOD_Audits
        '
        Me.Label_EOD_Audits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EOD_Audits.Location = New System.Drawing.Point(372, 9)
        Me.Label_EOD_Audits.Name = "Label_EOD_Audits"
        Me.Label_EOD_Audits.Size = New System.Drawing.Size(200, 16)
        Me.Label_EOD_Audits.TabIndex = 4
        Me.Label_EOD_Audits.Text = "0 EOD Audit(s)"
        '
        'Panel_EODAudits_BOTTOM
        '
        Me.Panel_EODAudits_BOTTOM.Controls.Add(Me.ListView_EOD_Audits)
        Me.Panel_EODAudits_BOTTOM.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_EODAudits_BOTTOM.Location = New System.Drawing.Point(0, 32)
        Me.Panel_EODAudits_BOTTOM.Name = "Panel_EODAudits_BOTTOM"
        Me.Panel_EODAudits_BOTTOM.Size = New System.Drawing.Size(792, 638)
        Me.Panel_EODAudits_BOTTOM.TabIndex = 5
        '
        'ListView_EOD_Audits
        '
        Me.ListView_EOD_Audits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView_EOD_Audits.FullRowSelect = True
        Me.ListView_EOD_Audits.GridLines = True
        Me.ListView_EOD_Audits.HideSelection = False
        Me.ListView_EOD_Audits.Location = New System.Drawing.Point(0, 0)
        Me.ListView_EOD_Audits.MultiSelect = True
        Me.ListView_EOD_Audits.Name = "ListView_EOD_Audits"
        Me.ListView_EOD_Audits.Size = New System.Drawing.Size(792, 400)
        Me.ListView_EOD_Audits.TabIndex = 0
        Me.ListView_EOD_Audits.View = System.Windows.Forms.View.Details
        '
        'Tab_STATUS_EventLog
        '
        Me.Tab_STATUS_EventLog.Controls.Add(Me.Panel_Events_BOTTOM)
        Me.Tab_STATUS_EventLog.Controls.Add(Me.Panel_Events_TOP)
        Me.Tab_STATUS_EventLog.Location = New System.Drawing.Point(4, 22)
        Me.Tab_STATUS_EventLog.Name = "Tab_STATUS_EventLog"
        Me.Tab_STATUS_EventLog.Size = New System.Drawing.Size(792, 670)
        Me.Tab_STATUS_EventLog.TabIndex = 10
        Me.Tab_STATUS_EventLog.Text = "Event Log"
        '
        'Panel_Events_TOP
        '
        Me.Panel_Events_TOP.Controls.Add(Me.PictureBox1)
        Me.Panel_Events_TOP.Controls.Add(Me.Label4)
        Me.Panel_Events_TOP.Controls.Add(Me.ComboBoxEvents)
        Me.Panel_Events_TOP.Controls.Add(Me.Label_Events_Count)
        Me.Panel_Events_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Events_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Events_TOP.Name = "Panel_Events_TOP"
        Me.Panel_Events_TOP.Size = New System.Drawing.Size(792, 32)
        Me.Panel_Events_TOP.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(32, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Day:"
        '
        'ComboBoxEvents
        '
        Me.ComboBoxEvents.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEvents.Location = New System.Drawing.Point(68, 6)
        Me.ComboBoxEvents.Name = "ComboBoxEvents"
        Me.ComboBoxEvents.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxEvents.TabIndex = 2
        '
        'Label_Events_Count
        '
        Me.Label_Events_Count.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Events_Count.Location = New System.Drawing.Point(240, 9)
        Me.Label_Events_Count.Name = "Label_Events_Count"
        Me.Label_Events_Count.Size = New System.Drawing.Size(200, 16)
        Me.Label_Events_Count.TabIndex = 3
        Me.Label_Events_Count.Text = "0 Event(s)"
        '
        'Panel_Events_BOTTOM
        '
        Me.Panel_Events_BOTTOM.Controls.Add(Me.ListViewEventLog)
        Me.Panel_Events_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Events_BOTTOM.Location = New System.Drawing.Point(0, 32)
        Me.Panel_Events_BOTTOM.Name = "Panel_Events_BOTTOM"
        Me.Panel_Events_BOTTOM.Size = New System.Drawing.Size(792, 638)
        Me.Panel_Events_BOTTOM.TabIndex = 0
        '
        'ListViewEventLog
        '
        Me.ListViewEventLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewEventLog.FullRowSelect = True
        Me.ListViewEventLog.GridLines = True
        Me.ListViewEventLog.HideSelection = False
        Me.ListViewEventLog.Location = New System.Drawing.Point(0, 0)
        Me.ListViewEventLog.MultiSelect = False
        Me.ListViewEventLog.Name = "ListViewEventLog"
        Me.ListViewEventLog.Size = New System.Drawing.Size(792, 400)
        Me.ListViewEventLog.TabIndex = 0
        Me.ListViewEventLog.View = System.Windows.Forms.View.Details
        '
        'TabPage_REPORT_List
        '
        Me.TabPage_REPORT_List.Controls.Add(Me.Panel_REPORT_LIST_BOTTOM)
        Me.TabPage_REPORT_List.Controls.Add(Me.Panel3)
        Me.TabPage_REPORT_List.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_REPORT_List.Name = "TabPage_REPORT_List"
        Me.TabPage_REPORT_List.Size = New System.Drawing.Size(792, 670)
        Me.TabPage_REPORT_List.TabIndex = 11
        Me.TabPage_REPORT_List.Text = "Reports"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.PictureBox4)
        Me.Panel3.Controls.Add(Me.Label_REPORTS_COUNT)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(792, 32)
        Me.Panel3.TabIndex = 1
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.TabIndex = 0
        '
        'Label_REPORTS_COUNT
        '
        Me.Label_REPORTS_COUNT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_REPORTS_COUNT.Location = New System.Drawing.Point(32, 9)
        Me.Label_REPORTS_COUNT.Name = "Label_REPORTS_COUNT"
        Me.Label_REPORTS_COUNT.Size = New System.Drawing.Size(200, 16)
        Me.Label_REPORTS_COUNT.TabIndex = 1
        Me.Label_REPORTS_COUNT.Text = "0 Report(s)"
        '
        'Panel_REPORT_LIST_BOTTOM
        '
        Me.Panel_REPORT_LIST_BOTTOM.Controls.Add(Me.ListViewReports)
        Me.Panel_REPORT_LIST_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_REPORT_LIST_BOTTOM.Location = New System.Drawing.Point(0, 32)
        Me.Panel_REPORT_LIST_BOTTOM.Name = "Panel_REPORT_LIST_BOTTOM"
        Me.Panel_REPORT_LIST_BOTTOM.Size = New System.Drawing.Size(792, 638)
        Me.Panel_REPORT_LIST_BOTTOM.TabIndex = 0
        '
        'ListViewReports
        '
        Me.ListViewReports.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewReports.FullRowSelect = True
        Me.ListViewReports.GridLines = True
        Me.ListViewReports.HideSelection = False
        Me.ListViewReports.Location = New System.Drawing.Point(0, 0)
        Me.ListViewReports.MultiSelect = False
        Me.ListViewReports.Name = "ListViewReports"
        Me.ListViewReports.Size = New System.Drawing.Size(792, 400)
        Me.ListViewReports.TabIndex = 0
        Me.ListViewReports.View = System.Windows.Forms.View.Details
        '
        'TabPage_REPORT_View
        '
        Me.TabPage_REPORT_View.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_REPORT_View.Name = "TabPage_REPORT_View"
        Me.TabPage_REPORT_View.Size = New System.Drawing.Size(792, 670)
        Me.TabPage_REPORT_View.TabIndex = 12
        Me.TabPage_REPORT_View.Text = "Run Reports"
        '
        'WebTMSUI4
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.Panel_BASE)
        Me.Controls.Add(Me.StatusBar1)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(800, 560)
        Me.Name = "WebTMSUI4"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "WebTMS"
        CType(Me.Panel_Status, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel_LatLong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel_County, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel_AutoRefreshTimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel_AutoPrint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Panel_ONLINE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_BASE.ResumeLayout(False)
        Me.Panel_WORKSPACE_FILL.ResumeLayout(False)
        Me.Panel_LEFT_MENU_BASE.ResumeLayout(False)
        Me.Panel_LEFT_MENU_TOP.ResumeLayout(False)
        Me.Panel_LEFT_MENU_FILL.ResumeLayout(False)
        Me.Task_TM_OfflineResponses.ResumeLayout(False)
        Me.Task_TM_IR.ResumeLayout(False)
        Me.Task_TM_AL.ResumeLayout(False)
        Me.Task_TM_Messages.ResumeLayout(False)
        Me.Task_TM_Clipboard.ResumeLayout(False)
        Me.Group_TicketManagement.ResumeLayout(False)
        Me.Group_StatusEvents.ResumeLayout(False)
        Me.Group_Admin.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.Tab_TM_Welcome.ResumeLayout(False)
        Me.Panel_Welcome.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Tab_TM_IR.ResumeLayout(False)
        Me.Panel_IR_TOP.ResumeLayout(False)
        Me.Panel_IR_MIDDLE.ResumeLayout(False)
        Me.Panel_IR_BOTTOM.ResumeLayout(False)
        Me.Tab_TM_AL.ResumeLayout(False)
        Me.Panel_AL_TOP.ResumeLayout(False)
        Me.Panel_AL_MIDDLE.ResumeLayout(False)
        Me.Panel_AL_BOTTOM.ResumeLayout(False)
        Me.Tab_TM_Clipboard.ResumeLayout(False)
        Me.Panel_Clipboard_TOP.ResumeLayout(False)
        Me.Panel_Clipboard_FILL.ResumeLayout(False)
        Me.Panel_Clipboard_BOTTOM.ResumeLayout(False)
        Me.Tab_TM_Messages.ResumeLayout(False)
        Me.Panel_MSG_TOP.ResumeLayout(False)
        Me.Panel_MSG_BOTTOM.ResumeLayout(False)
        Me.Tab_INQ.ResumeLayout(False)
        Me.Panel_SEARCH_TOP.ResumeLayout(False)
        Me.Panel_SEARCH_BOTTOM.ResumeLayout(False)
        Me.Tab_MAP.ResumeLayout(False)
        Me.Panel_MAP_TOP.ResumeLayout(False)
        Me.Panel_MAP_BOTTOM.ResumeLayout(False)
        Me.Tab_STATUS_PosRespQueue.ResumeLayout(False)
        Me.Panel_PosResp_TOP.ResumeLayout(False)
        Me.Panel_PosResp_BOTTOM.ResumeLayout(False)
        Me.Tab_STATUS_MailQueue.ResumeLayout(False)
        Me.Panel_STATUS_MailQueue_TOP.ResumeLayout(False)
        Me.Tab_STATUS_EODAudit.ResumeLayout(False)
        Me.Panel_EODAudits_BOTTOM.ResumeLayout(False)
        Me.Tab_STATUS_EventLog.ResumeLayout(False)
        Me.Panel_Events_TOP.ResumeLayout(False)
        Me.Panel_Events_BOTTOM.ResumeLayout(False)
        Me.TabPage_REPORT_List.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel_REPORT_LIST_BOTTOM.ResumeLayout(False)
        Me.TabPage_REPORT_View.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
