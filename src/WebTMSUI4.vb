#Region " Imports "

Imports System.Threading
Imports System.Web.HttpUtility
Imports System.Text

#End Region

Partial Public Class WebTMSUI4
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
	Friend WithEvents Map_MenuItem_Zoom9 As System.Windows.Forms.MenuItem
	Friend WithEvents Map_MenuItem_Zoom10 As System.Windows.Forms.MenuItem
	Friend WithEvents Label_IR_F4 As System.Windows.Forms.Label
	Friend WithEvents Map_LabelTool_Mode As System.Windows.Forms.MenuItem
	Friend WithEvents btnIR_F4 As System.Windows.Forms.Button
	Friend WithEvents Map_CheckTool_Move As System.Windows.Forms.MenuItem
	Friend WithEvents Label_IR_F3 As System.Windows.Forms.Label
	Friend WithEvents Map_CheckTool_Select As System.Windows.Forms.MenuItem
	Friend WithEvents btnIR_F3 As System.Windows.Forms.Button
	Friend WithEvents Map_CheckTool_Ticket As System.Windows.Forms.MenuItem
	Friend WithEvents Label_IR_F2 As System.Windows.Forms.Label
	Friend WithEvents Toolbar_Tool_Delete As System.Windows.Forms.MenuItem
	Friend WithEvents btnIR_F2 As System.Windows.Forms.Button
	Friend WithEvents Toolbar_Tool_TicketSearchCopy As System.Windows.Forms.MenuItem
	Friend WithEvents Label_IR_F1 As System.Windows.Forms.Label
	Friend WithEvents Task_TM_Welcome As System.Windows.Forms.LinkLabel
	Friend WithEvents btnIR_F1 As System.Windows.Forms.Button
	Friend WithEvents Label_HLINE1 As System.Windows.Forms.Label
	Friend WithEvents Task_TM_OfflineResponses As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_TM_IR As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_TM_AL As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_TM_Messages As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_TM_Clipboard As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_TM_TicketSearch As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_RPT_Run As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_TM_Map As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_TM_Options As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_STATUS_PosResponseQueue As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_STATUS_EMailQueue As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_STATUS_EOD_Audit As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_STATUS_EventLog As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_ADMIN_Users As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_ADMIN_MemberCodes As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_ADMIN_RespCodes As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_ADMIN_PosRespCodes As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_ADMIN_Options As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_ADMIN_AutoComplete As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_ADMIN_LocalAreas As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_ADMIN_AreaAssign As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_ADMIN_AreaAssignGrids As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_ADMIN_AutoAssign As System.Windows.Forms.LinkLabel
	Friend WithEvents Task_ADMIN_AutoAssignGrids As System.Windows.Forms.LinkLabel
	Friend WithEvents Label_HLINE5 As System.Windows.Forms.Label
	Friend WithEvents Label_HLINE4 As System.Windows.Forms.Label
	Friend WithEvents Label_HLINE3 As System.Windows.Forms.Label
	Friend WithEvents Label_HLINE2 As System.Windows.Forms.Label
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents Tab_TM_Welcome As System.Windows.Forms.TabPage
	Friend WithEvents Panel_Welcome As System.Windows.Forms.Panel
	Friend WithEvents LabelOSVersion As System.Windows.Forms.Label
	Friend WithEvents ComboBox_Welcome_LocalAreaFilter As System.Windows.Forms.ComboBox
	Friend WithEvents Label_Welcome_LocalArea As System.Windows.Forms.Label
	Friend WithEvents btnLocatorSettings As System.Windows.Forms.Button
	Friend WithEvents ListViewSummary As System.Windows.Forms.ListView
	Friend WithEvents Label_OVERVIEW_Received As System.Windows.Forms.Label
	Friend WithEvents Label_OVERVIEW_User As System.Windows.Forms.Label
	Friend WithEvents PictureBoxSystemOverview As System.Windows.Forms.PictureBox
	Friend WithEvents Label_OVERVIEW_CustomerName As System.Windows.Forms.Label
	Friend WithEvents Tab_TM_IR As System.Windows.Forms.TabPage
	Friend WithEvents Panel_IR_MIDDLE As System.Windows.Forms.Panel
	Friend WithEvents ListView_IR As System.Windows.Forms.ListView
	Friend WithEvents Panel_IR_BOTTOM As System.Windows.Forms.Panel
	Friend WithEvents ListView_IR_DETAILS As System.Windows.Forms.ListView
	Friend WithEvents Panel_IR_TOP As System.Windows.Forms.Panel
	Friend WithEvents Label_Tickets_IR As System.Windows.Forms.Label
	Friend WithEvents ComboBoxCenter_IR As System.Windows.Forms.ComboBox
	Friend WithEvents LabelMemberCode_IR As System.Windows.Forms.Label
	Friend WithEvents ComboBoxMemberCode_IR As System.Windows.Forms.ComboBox
	Friend WithEvents Tab_STATUS_MailQueue As System.Windows.Forms.TabPage
	Friend WithEvents ListView_MailQueue As System.Windows.Forms.ListView
	Friend WithEvents Panel_STATUS_MailQueue_TOP As System.Windows.Forms.Panel
	Friend WithEvents Label_MailQueueSize As System.Windows.Forms.Label
	Friend WithEvents Tab_STATUS_EventLog As System.Windows.Forms.TabPage
	Friend WithEvents Panel_Events_BOTTOM As System.Windows.Forms.Panel
	Friend WithEvents ListViewEventLog As System.Windows.Forms.ListView
	Friend WithEvents Panel_Events_TOP As System.Windows.Forms.Panel
	Friend WithEvents ComboBoxEvents As System.Windows.Forms.ComboBox
	Friend WithEvents Label_Events_Count As System.Windows.Forms.Label
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
	Friend WithEvents Tab_STATUS_EODAudit As System.Windows.Forms.TabPage
	Friend WithEvents Panel_EODAudits_BOTTOM As System.Windows.Forms.Panel
	Friend WithEvents ListView_EOD_Audits As System.Windows.Forms.ListView
	Friend WithEvents btnPrintEODAudits As System.Windows.Forms.Button
	Friend WithEvents ComboBoxEODAuditMonth As System.Windows.Forms.ComboBox
	Friend WithEvents PictureBoxEOD As System.Windows.Forms.PictureBox
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents Label_EOD_Audits As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Tab_INQ As System.Windows.Forms.TabPage
	Friend WithEvents Panel_SEARCH_BOTTOM As System.Windows.Forms.Panel
	Friend WithEvents ListView_TicketSearch As System.Windows.Forms.ListView
	Friend WithEvents Splitter_Clipboard As System.Windows.Forms.Splitter
	Friend WithEvents Panel_Clipboard_BOTTOM As System.Windows.Forms.Panel
	Friend WithEvents CheckBoxClipboardSticky As System.Windows.Forms.CheckBox
	Friend WithEvents txtClipboardTicketText As System.Windows.Forms.TextBox
	Friend WithEvents Panel_Clipboard_TOP As System.Windows.Forms.Panel
	Friend WithEvents btnClipboard_MoveBottom As System.Windows.Forms.Button
	Friend WithEvents btnClipboard_MoveTop As System.Windows.Forms.Button
	Friend WithEvents btnClipboard_MoveDown As System.Windows.Forms.Button
	Friend WithEvents Panel_SEARCH_TOP As System.Windows.Forms.Panel
	Friend WithEvents btnClipboard_MoveUp As System.Windows.Forms.Button
	Friend WithEvents btnClipboard_GoogleMap As System.Windows.Forms.Button
	Friend WithEvents Label_Tickets_Clipboard As System.Windows.Forms.Label
	Friend WithEvents Tab_TM_Messages As System.Windows.Forms.TabPage
	Friend WithEvents Panel_MSG_BOTTOM As System.Windows.Forms.Panel
	Friend WithEvents ListView_MSG As System.Windows.Forms.ListView
	Friend WithEvents Panel_MSG_TOP As System.Windows.Forms.Panel
	Friend WithEvents ComboBoxMessages As System.Windows.Forms.ComboBox
	Friend WithEvents Label_Message_Count As System.Windows.Forms.Label
	Friend WithEvents PictureBox_MSG As System.Windows.Forms.PictureBox
	Friend WithEvents Panel_LatLong As System.Windows.Forms.StatusBarPanel
	Friend WithEvents Label_TicketSearch_Count As System.Windows.Forms.Label
	Friend WithEvents Panel_County As System.Windows.Forms.StatusBarPanel
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents Panel_AutoPrint As System.Windows.Forms.StatusBarPanel
	Friend WithEvents Panel_AutoRefreshTimer As System.Windows.Forms.StatusBarPanel
	Friend WithEvents Panel_ONLINE As System.Windows.Forms.StatusBarPanel
	Friend WithEvents Panel_Status As System.Windows.Forms.StatusBarPanel
	Friend WithEvents LabelTool_AutoComplete As System.Windows.Forms.Label
	Friend WithEvents LabelTool_AutoAssign As System.Windows.Forms.Label
	Friend WithEvents LabelTool_LocalArea As System.Windows.Forms.Label
	Friend WithEvents Label15 As System.Windows.Forms.Label
	''' <summary>
	''' A Windows Forms Timer raises Tick on the UI thread. Its handler can touch controls directly,
	''' but the form is frozen for as long as the handler runs, and a slow handler delays the next
	''' tick rather than running beside it.
	''' </summary>
	Friend WithEvents TaskTimer As System.Windows.Forms.Timer
	Friend WithEvents Label_CounterOfflineResponses As System.Windows.Forms.Label
	Friend WithEvents Tab_STATUS_PosRespQueue As System.Windows.Forms.TabPage
	Friend WithEvents Label_CounterIR As System.Windows.Forms.Label
	Friend WithEvents Label_CounterAL As System.Windows.Forms.Label
	Friend WithEvents Label_CounterMessages As System.Windows.Forms.Label
	Friend WithEvents Label_CounterClipboard As System.Windows.Forms.Label
	Friend WithEvents Label_PRO As System.Windows.Forms.Label
	Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
	Friend WithEvents Label_PrimarySetup As System.Windows.Forms.Label
	''' <summary>
	''' PrintDocument raises PrintPage once per page and keeps going only while the handler sets
	''' HasMorePages to True. Any read position carried from one page to the next has to live in a
	''' field, not a local.
	''' </summary>
	Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
	Friend WithEvents LabelCenter_IR As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Panel_PosResp_BOTTOM As System.Windows.Forms.Panel
	Friend WithEvents Label14 As System.Windows.Forms.Label
#End Region

#Region " MEMBER DECLARATIONS "

    ''' <summary>
    ''' As a Public field, any code holding a reference to the form can read or replace it. It is
    ''' Nothing until something assigns it.
    ''' </summary>
    Public m_AppData As AppData

#End Region

#Region " TICKET MANAGEMENT TAB VARIABLES "

	Private m_TASK As LinkLabel    ' we active this when rolling over a task.....

#Region " INQUIRY REQUESTS VARIABLES "

	Private m_lvcsIR As ListViewColumnSorter


#End Region

#Region " AUDIT LISTS VARIABLES "

	Private m_lvcsAL As ListViewColumnSorter

#End Region

#Region " CLIPBOARD VARIABLES "

	Private m_lvcsTickets As ListViewColumnSorter

#End Region

#Region " MAP VARIABLES "

	Private m_TicketSearchCriteria As TicketSearchCriteria
	''' <summary>
	''' This stays Nothing until a search result is assigned, so code reading it before the first
	''' search gets Nothing rather than an empty DataSet.
	''' </summary>
	Private m_TicketSearch_DataSet As DataSet

#End Region

	Private m_TaskForeColor_Default As Color
	Private m_TaskForeColor_Highlight As Color

	''' <summary>
	''' Font wraps a GDI handle. Replacing one of these fonts without disposing the old value keeps
	''' that handle alive until the finalizer runs.
	''' </summary>
	Private m_TaskOverFont As Font
	Private m_TaskFont As Font
	Private m_CounterFont As Font

	''' <summary>
	''' Image also wraps a GDI handle. Replacing one of these images without disposing the old one
	''' keeps it alive until finalization.
	''' </summary>
	Private m_Image_OLR As Image
	Private m_Image_IR As Image
	Private m_Image_AL As Image
	Private m_Image_Messages As Image
	Private m_Image_Clipboard As Image

	''' <summary>
	''' Icon holds a GDI handle too, so the same rule applies: dispose the old icon when replacing
	''' it.
	''' </summary>
	Private m_Icon_Clipboard As Icon
	Private m_Icon_STATUS_ONLINE As Icon
	Private m_Icon_STATUS_OFFLINE As Icon

	Private m_Icon_Printer As Icon

	Private m_ImageListSmall As ImageList

#End Region

#Region " WORKSPACE AUTO REFRESH VARIABLES "

	''' <summary>
	''' Both flags start as False, meaning auto refresh is neither held nor in progress until code
	''' changes them.
	''' </summary>
	Private m_bHoldAutoRefresh As Boolean
	Private m_bInAutoRefresh As Boolean

	''' <summary>
	''' Until it is first assigned this holds DateTime.MinValue. Any elapsed time measured against
	''' it before the first refresh is many centuries long, so an "is it time yet" test passes at
	''' once.
	''' </summary>
	Private m_timeLastRefresh As DateTime

	''' this is used to ignore UI controls from firing while populating controls as part of a
	''' loading or refresh process.  By setting it to true, the individual UI controls can put
	''' code in their change handler that checks this flag.  If its true, then dont do anything
	''' and just exit.
	''' It is currently used with the UpdateUIComboBox_IR_Centers & UpdateUIComboBox_IR_MemberCodes procs
	''' when they are active...
	Private m_bIgnoreUpdateUI As Boolean

#End Region

    Private m_Thread_AutoPrintTickets_Param As CAutoPrintThreadParam

    ''' <summary>
    ''' A StringReader only moves forward and keeps its position between calls. Once ReadLine
    ''' returns Nothing, reading the same text again needs a new reader built from the text.
    ''' </summary>
    Private m_StringReaderEODAudit As System.IO.StringReader

    Private m_EMER_ALERT As CEmergencyAlert
    Private m_EMER_TID As CEmergencyTID

    ''' <summary>
    ''' This also starts at DateTime.MinValue, so the first age check against it always reports the
    ''' graph as out of date.
    ''' </summary>
    Private m_GraphLastUpdate As DateTime

    ' Welcome Page Stuff

    ' These variables are used by the OVERVIEW GRAPH...
    Private m_GraphToday As DateTime
    ' these dont change on startup...

    Private m_GraphImage As Image

    ''' <summary>
    ''' This graph font holds a GDI handle like the task fonts above.
    ''' </summary>
    Private m_GraphFont As Font

    Private m_GraphFontHeight As Single
    ' height in pixels of the default font for GRAPH use...

    Private m_GraphLabels() As String

    ' Map Stuff
    Private m_Font_MapText As Font
    ''' <summary>
    ''' Map fonts hold GDI handles like the other fonts in this form.
    ''' </summary>
    Private m_Font_MapCountyNames As Font

	' the base coordinate structure is a single object class that simply references the current zoom level.
	' this level is passed to the PolyMap control to help it figure out what data it is reading from the
	' disk to present the user...
	Private m_MapCoords As PolyMap.MapCoordinates
	''' <summary>
	''' this represents the current zoom leval of the application as set by the user, or as automatically
	''' set by the desktop map in counties
	''' </summary>
	Private m_ZoomStage As ZoomStage

	Private m_nAltitude As Integer

	' control that holds polygon map...
	Private m_Map As PictureBox

	''' <summary>
	''' This starts as False, so map drawing reads as disabled until code turns it on.
	''' </summary>
	Private m_MAP_ENABLED As Boolean
	''' <summary>
	''' ArrayList stores Object, so every read needs a cast, and an item of the wrong type only
	''' fails at run time when it is cast.
	''' </summary>
	Private m_MAP_CountyPoly As ArrayList
	''' <summary>
	''' Hashtable keys match by Equals and GetHashCode, so string keys are case sensitive. Add
	''' throws on a duplicate key while the indexer overwrites it, and reading a missing key returns
	''' Nothing instead of throwing.
	''' </summary>
	Private m_MAP_CountyGrids As Hashtable
	''' <summary>
	''' Integer fields start at 0, so this reads 0 until a center is chosen.
	''' </summary>
	Private m_nMAP_CenterID As Integer
	''' <summary>
	''' String fields start as Nothing, not an empty string. A test with String.IsNullOrEmpty covers
	''' both, while a plain = "" test behaves differently for Nothing only in some comparisons.
	''' </summary>
	Private m_szMAP_State As String
	Private m_szMAP_County As String

	' these variables are used to draw the boundary lines of the
	' selected region...
	Private m_Pen_StateView As Pen
	''' <summary>
	''' Pen holds a GDI handle. A pen replaced without Dispose lingers until finalization.
	''' </summary>
	Private m_Pen_MAP_SELECTED As Pen
	Private m_Pen_MAP_UNSELECTED As Pen

	Private m_bShiftKeyDown As Boolean
	' determines whether shift key is down or not...

	' we use the menu item to update the UI...
	Private m_MAP_MODE As MenuItem

	Private m_MAP_USER_LAYERS As ArrayList
	' list of best user layers...

	Private m_LOCAL_Shapefiles_Image As Image

	' determines whether we are showing standard or local layers...
	' (default is FALSE)
	Private m_bShowLocalLayers As Boolean

	''' <summary>
	''' Same Hashtable rules apply here: Add throws on a duplicate key, the indexer overwrites, and
	''' a missing key reads as Nothing.
	''' </summary>
	Private m_MAP_SOURCE_DATA As Hashtable
	' hashtable of all tickets that should be passed to the map

	Private m_nMapSelectedTickets As Integer
	' When we update the map with data, this integer tells us how many tickets
	' were selected for mapping...

	' to determine if in ZOOM MODE...
	Private m_Zooming As Boolean

	' this is a stack of our last 10 zoomed locations...
	Private m_ZoomLast As Stack

	' these variables aid in zooming and panning the map...
	' used also for hand mode...
	Private m_ZoomStart As Point
	Private m_bHandPanning As Boolean
	''' <summary>
	''' This pan snapshot is an Image. Replacing it on each new pan without disposing the previous
	''' one keeps every old snapshot's memory until the finalizer runs.
	''' </summary>
	Private m_HandPanImage As Image
	Private m_HandPanStart As Point
	' starting point of user pan click...

	Private m_MapCursor_ZoomIn As Cursor
	''' <summary>
	''' Cursor wraps a Windows handle. Replacing one of these cursors without disposing the old one
	''' keeps that handle alive.
	''' </summary>
	Private m_MapCursor_ZoomOut As Cursor
	Private m_MapCursor_Hand As Cursor

	Private m_UCD_LastMatch As CCountyPolyData

	''' <summary>
	''' The pin image holds a GDI handle like the other images here.
	''' </summary>
	Private m_Image_MapPins As Image

	''' <summary>
	''' Boolean fields start as False, so this reads False until code sets it explicitly.
	''' </summary>
	Private m_bInitialStartup As Boolean

#Region " INQUIRY REQUESTS TICKET GRID COLUMNS "

	''' <summary>
	''' This builder is shared scratch space for the whole form. Its text survives between uses, so
	''' each use has to clear it first, and it must not be filled from two threads at once.
	''' </summary>
	Private m_SB_TEMP As Text.StringBuilder

	Private m_szColumns_IR_Current As String
	Private m_szColumns_AL_Current As String

	Private m_szColumnOrder_IR As String
	Private m_szColumnOrder_AL As String

#End Region


#Region " DATA MEMBERS "

	''' <summary>
	''' Same Hashtable rules apply here. Adding a key that is already selected throws, while setting
	''' it through the indexer does not.
	''' </summary>
	Private m_HASH_TID_SELECTION As Hashtable

#End Region


#Region " COMPONENTS "

    ''' <summary>
    ''' Container.Dispose disposes every component added to it, so components registered here are
    ''' released together with the container.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

End Class
