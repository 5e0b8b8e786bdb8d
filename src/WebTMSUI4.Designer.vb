Imports System.ComponentModel
Imports System.Timers
Imports System.Text

Imports Microsoft.Win32

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

    Private WithEvents m_Thread_AutoPrintTickets As CAutoPrintThread
        'initialized in the sub New
    Private WithEvents m_Thread_OnlineMonitor As COnlineMonitorThread
        'initialized in the sub New

#Region " Windows Form Designer generated code "

    Public Sub New()
        m_AppData = Nothing
        m_TASK = Nothing
        m_lvcsIR = New ListViewColumnSorter
        m_lvcsAL = New ListViewColumnSorter
        m_lvcsTickets = New ListViewColumnSorter
        m_TicketSearchCriteria = Nothing
        m_TicketSearch_DataSet = Nothing
        m_TaskForeColor_Default = Nothing
        m_TaskForeColor_Highlight = System.Drawing.Color.Red
        m_TaskOverFont = Nothing
        m_TaskFont = Nothing
        m_CounterFont = New System.Drawing.Font("Courier New", 8.0F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        m_Image_OLR = Nothing
        m_Image_IR = Nothing
        m_Image_AL = Nothing
        m_Image_Messages = Nothing
        m_Image_Clipboard = Nothing
        m_Icon_Clipboard = Nothing
        m_Icon_STATUS_ONLINE = Nothing
        m_Icon_STATUS_OFFLINE = Nothing
        m_Icon_Printer = Nothing
        m_ImageListSmall = New System.Windows.Forms.ImageList
        m_bHoldAutoRefresh = False
        m_bInAutoRefresh = False
        m_timeLastRefresh = System.DateTime.Now
        m_bIgnoreUpdateUI = False
        m_Thread_AutoPrintTickets_Param = Nothing
        m_Thread_AutoPrintTickets = Nothing
        m_StringReaderEODAudit = Nothing
        m_Thread_OnlineMonitor = Nothing
        m_EMER_ALERT = Nothing
        m_EMER_TID = New CEmergencyTID
        m_GraphLastUpdate = Now
        m_GraphToday = Now
        m_GraphImage = Nothing
        m_GraphFont = Nothing
        m_GraphLabels = New String() {"12AM", "3AM", "6AM", "9AM", "12PM", "3PM", "6PM", "9PM"}
        m_Font_MapText = New System.Drawing.Font("Courier New", 10.0F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        m_Font_MapCountyNames = New System.Drawing.Font("Courier New", 8.0F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        m_MapCoords = Nothing
        m_ZoomStage = ZoomStage.StateView
        m_nAltitude = -1
        m_Map = Nothing
        m_MAP_ENABLED = False
        m_MAP_CountyPoly = New System.Collections.ArrayList(192)
        m_MAP_CountyGrids = Nothing
        m_nMAP_CenterID = -1
        m_szMAP_State = ""
        m_szMAP_County = ""
        m_Pen_StateView = System.Drawing.Pens.Black
        m_Pen_MAP_SELECTED = New System.Drawing.Pen(System.Drawing.Color.Navy, 3.0F)
        m_Pen_MAP_UNSELECTED = System.Drawing.Pens.Black
        m_bShiftKeyDown = False
        m_MAP_MODE = Nothing
        m_MAP_USER_LAYERS = New System.Collections.ArrayList
        m_LOCAL_Shapefiles_Image = Nothing
        m_bShowLocalLayers = True
        m_MAP_SOURCE_DATA = New System.Collections.Hashtable(1024)
        m_nMapSelectedTickets = 0
        m_Zooming = False
        m_ZoomLast = New System.Collections.Stack
        m_bHandPanning = False
        m_HandPanImage = Nothing
        m_HandPanStart = Nothing
        m_MapCursor_ZoomIn = New System.Windows.Forms.Cursor(Me.GetType(), "curZoomIn.cur")
        m_MapCursor_ZoomOut = New System.Windows.Forms.Cursor(Me.GetType(), "curZoomOut.cur")
        m_MapCursor_Hand = New System.Windows.Forms.Cursor(Me.GetType(), "curHand.cur")
        m_UCD_LastMatch = Nothing
        m_Image_MapPins = Nothing
        m_bInitialStartup = True
        m_SB_TEMP = New StringBuilder(1024)
        m_szColumns_IR_Current = ""
        m_szColumns_AL_Current = ""
        m_szColumnOrder_IR = ""
        m_szColumnOrder_AL = ""
        m_HASH_TID_SELECTION = Nothing

        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Panel_BASE As System.Windows.Forms.Panel
    Friend WithEvents Panel_LEFT_MENU_BASE As System.Windows.Forms.Panel
    Friend WithEvents Panel_LEFT_MENU_FILL As CollapsiblePanelBar
    Friend WithEvents Group_Admin As CollapsiblePanel
    Friend WithEvents Group_StatusEvents As CollapsiblePanel
    Friend WithEvents Group_TicketManagement As CollapsiblePanel
    Friend WithEvents Panel_LEFT_MENU_TOP As System.Windows.Forms.Panel
    Friend WithEvents Tool_EMERGENCY As System.Windows.Forms.Button
    Friend WithEvents Tool_SEND_ATTACHMENTS As System.Windows.Forms.Button
    Friend WithEvents Tool_ONLINE As System.Windows.Forms.Button 'ARE YOU ALIVE
    Friend WithEvents Panel_WORKSPACE_TOP_SPACER As System.Windows.Forms.Panel
    Friend WithEvents Panel_WORKSPACE_FILL As System.Windows.Forms.Panel
    Friend WithEvents Toolbar_Tool_ShowTaskPane As System.Windows.Forms.MenuItem
    Friend WithEvents Toolbar_Tool_LABEL As System.Windows.Forms.MenuItem
    Friend WithEvents Toolbar_Tool_TicketSearch As System.Windows.Forms.MenuItem
    Friend WithEvents Toolbar_Tool_AssignLocator As System.Windows.Forms.MenuItem
    Friend WithEvents Toolbar_Tool_PostResponse As System.Windows.Forms.MenuItem
    Friend WithEvents Toolbar_Tool_View As System.Windows.Forms.MenuItem
    Friend WithEvents Toolbar_Tool_Print As System.Windows.Forms.MenuItem
    Friend WithEvents Toolbar_Tool_Clipboard As System.Windows.Forms.MenuItem
    Friend WithEvents Toolbar_Tool_ExportPoly As System.Windows.Forms.MenuItem

#End Region

#Region " map GUI "

    Friend WithEvents Map_Tool_Layers As System.Windows.Forms.MenuItem
    Friend WithEvents Toolbar_Tool_Refresh As System.Windows.Forms.MenuItem
    Friend WithEvents Map_LabelTool_Zoom As System.Windows.Forms.MenuItem
    Friend WithEvents Map_Tool_Zoom_State As System.Windows.Forms.MenuItem
    Friend WithEvents Map_CheckTool_Zoom_County As System.Windows.Forms.MenuItem
    Friend WithEvents Map_MenuTool_Level As System.Windows.Forms.MenuItem
    Friend WithEvents Map_MenuItem_Zoom1 As System.Windows.Forms.MenuItem
    Friend WithEvents Map_MenuItem_Zoom2 As System.Windows.Forms.MenuItem
    Friend WithEvents Map_MenuItem_Zoom3 As System.Windows.Forms.MenuItem
    Friend WithEvents Map_MenuItem_Zoom4 As System.Windows.Forms.MenuItem
    Friend WithEvents Map_MenuItem_Zoom5 As System.Windows.Forms.MenuItem
    Friend WithEvents Map_MenuItem_Zoom6 As System.Windows.Forms.MenuItem
    Friend WithEvents Map_MenuItem_Zoom7 As System.Windows.Forms.MenuItem
    Friend WithEvents Map_MenuItem_Zoom8 As System.Windows.Forms.MenuItem

#End Region

End Class
