' Declares the state of a ticket-viewing Windows Forms window, as one part of a partial class that
' every other part shares. It holds the WithEvents controls for the ticket, history, notes,
' responses and map tabs, and the ticket data as a DataRow and a DataSet. It also keeps map
' geometry and lookup tables, cursors, highlight paths and the flags for the map's measuring,
' zooming and hand-panning modes. Every field is declared without an initializer, so each one
' starts as Nothing, False or 0 until code in the class assigns it.
Partial Public Class FormViewTicket_IR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods in this class bind to each control's events with Handles clauses,
    ''' and Friend makes the controls reachable from anywhere in the same assembly.
    ''' </summary>
    Friend WithEvents btnEditResponse As System.Windows.Forms.Button
    Friend WithEvents TabPage_Responses As System.Windows.Forms.TabPage
    Friend WithEvents btnMAP_Zoom2 As System.Windows.Forms.Button
    Friend WithEvents btnMAP_Zoom1 As System.Windows.Forms.Button
    Friend WithEvents Label_Map_Info As System.Windows.Forms.Label
    Friend WithEvents Label_Map_LatLong As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnMAP_MODE_Move As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btnMAP_MODE_Bullseye As System.Windows.Forms.Button
    Friend WithEvents btnMAP_MODE_Near As System.Windows.Forms.Button
    Friend WithEvents btnMAP_MODE_Place As System.Windows.Forms.Button
    Friend WithEvents btnMAP_MODE_Measure As System.Windows.Forms.Button
    Friend WithEvents TabControlMain As System.Windows.Forms.TabControl
    Friend WithEvents Panel_MAP_LEFT As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Panel_MAP_TOP As System.Windows.Forms.Panel
    Friend WithEvents TabPage_MAP As System.Windows.Forms.TabPage
    Friend WithEvents ListViewResponses As System.Windows.Forms.ListView
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label_TicketStage As System.Windows.Forms.Label
    Friend WithEvents ListViewNotes As System.Windows.Forms.ListView
    Friend WithEvents TabPage_Notes As System.Windows.Forms.TabPage
    Friend WithEvents ListViewHistory As System.Windows.Forms.ListView
    Friend WithEvents TabPage_History As System.Windows.Forms.TabPage
    Friend WithEvents txtTicketText As System.Windows.Forms.TextBox
    Friend WithEvents TabPage_Ticket As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Panel_MAP As System.Windows.Forms.Panel
    Friend WithEvents TabControlMapSearch As System.Windows.Forms.TabControl
    Friend WithEvents TabPageMap_Search As System.Windows.Forms.TabPage
    Friend WithEvents btnMapSearch_IntersectionSearch As System.Windows.Forms.Button
    Friend WithEvents btnMapSearch_IntersectionFind As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtSearch_Cross As System.Windows.Forms.TextBox
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Panel_BOTTOM As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtSearch_Street As System.Windows.Forms.TextBox
    Friend WithEvents txtSearch_Address As System.Windows.Forms.TextBox
    Friend WithEvents txtSearch_Place As System.Windows.Forms.TextBox
    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents txtSearch_County As System.Windows.Forms.TextBox
    Friend WithEvents txtSearch_State As System.Windows.Forms.TextBox
    Friend WithEvents TabPageMap_Streets As System.Windows.Forms.TabPage
    Friend WithEvents TabPageMap_Intersection As System.Windows.Forms.TabPage
    Friend WithEvents PictureBoxMap As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' These public fields start as Nothing, so code that reads them must handle Nothing until the
    ''' form's creator sets them.
    ''' </summary>
    Public m_AppData As AppData
    Public m_DR_Ticket As DataRow
    Public m_DS_TicketData As DataSet

    Public m_szArea As String
    ''' <summary>
    ''' Both flags default to False, so a form whose creator never sets them is neither read-only
    ''' nor archive.
    ''' </summary>
    Public m_bReadOnly As Boolean
    Public m_bArchive As Boolean

    Public m_FormWebTMSUI As WebTMSUI4

    ''' <summary>
    ''' It is public, so code outside the form can read it after the form closes, and it starts
    ''' False for each new instance.
    ''' </summary>
    Public m_bResponsesUpdated As Boolean

    Private m_ClipboardTicket As CClipboardTicket

    Private m_PrintTicketParam As CPrintTicketParam

    Private m_bMapTabInitialized As Boolean

    '*****************************************
    'MAP
    '*****************************************
    Private m_MAP_MODE As MapMode

    Private m_Map As PictureBox
    Private m_MapCoords As WebTMS.PolyMap.MapCoordinates
    Private m_nAltitude As Integer
    ''' <summary>
    ''' Hashtable and ArrayList are untyped, so each lookup returns Object and needs a cast, and a
    ''' wrong element type surfaces only at run time as an InvalidCastException.
    ''' </summary>
    Private m_MAP_CountyGrids As Hashtable 'Of String, Hashtable(Of String, PolyMap.MapRectangle)
    ''' <summary>
    ''' A second Add with an existing key throws ArgumentException, while assigning through the
    ''' indexer replaces the earlier value without warning.
    ''' </summary>
    Private m_MAP_CountyGridsDupe As Hashtable
    Private m_MAP_UNCC_NAME2 As Hashtable 'Of String, Hashtable(Of String, PolyMap.MapRectangle)
    Private m_TICKET_GRIDS As ArrayList 'Of String, PolyMap.MapRectangle
    Private m_TICKET_Polygon As WebTMS.PolyMap.MapPoly
    Private m_Ticket_GeoLatLong As WebTMS.PolyMap.MapPoint
    Private m_Ticket_MinMaxLatLong As WebTMS.PolyMap.MapPoly
    Private m_szState As String
    Private m_szCounty As String

    Private m_Brush_Black As System.Drawing.Brush
    Private m_Font_MapLabels As Font
    Private m_Abbr As Abbr

    ''' <summary>
    ''' A VB Collection indexes from 1, while the ArrayList in m_TICKET_GRIDS indexes from 0, so
    ''' moving a loop between them needs its bounds shifted by one.
    ''' </summary>
    Private m_StreetsList As Collection
    Private m_AllOfStreet As Collection
    Private m_AllOfCross As Collection
    Private m_Highlighted As Collection

    Private m_Intersection_Points As Collection
    Private m_DistanceDraw As WebTMS.PolyMap.MapLine

    Private m_Bullseye As Collection

    Private m_Blocks As Collection 'show Streets

    ''' <summary>
    ''' GraphicsPath implements IDisposable, as do the Brush, Font, Image, Cursor and Graphics
    ''' fields here. Replacing one without disposing the old object leaves its GDI+ resources alive
    ''' until finalization.
    ''' </summary>
    Private m_FlashLn As System.Drawing.Drawing2D.GraphicsPath 'Flash linear results such as street or fiberroute
    Private m_FlashPt As System.Drawing.Drawing2D.GraphicsPath 'Flash point results for intersection or fiber lightpath
    Private m_FlashPoly As System.Drawing.Drawing2D.GraphicsPath 'Flash polygon results such as grid

    Private m_NEAR_Target As CShapefileLayer
    Private m_LOCAL_Shapefiles_Image As System.Drawing.Image
    Private m_MapCursor_Bullseye As System.Windows.Forms.Cursor
    Private m_MapCursor_Measure As System.Windows.Forms.Cursor
    Private m_MapCursor_Near As System.Windows.Forms.Cursor
    Private m_MapCursor_Place As System.Windows.Forms.Cursor
    Private m_MapCursor_InterGet As System.Windows.Forms.Cursor
    Private m_MapCursor_ZoomIn As System.Windows.Forms.Cursor
    Private m_MapCursor_ZoomOut As System.Windows.Forms.Cursor
    Private m_MapCursor_Hand As System.Windows.Forms.Cursor

    '************************************
    'MAP - Measurements
    '************************************
    Private m_pGRAPHICS As System.Drawing.Graphics
    ''' <summary>
    ''' A Boolean field starts False, so no drawing is considered in progress until code sets it.
    ''' </summary>
    Private m_bDrawing As Boolean


    Private m_Distances As Collection
    ''' <summary>
    ''' A Stack returns items in reverse order: after pushing A and then B, Pop gives B first. It is
    ''' untyped, so popped items need a cast.
    ''' </summary>
    Private m_LastLine As Stack

    '************************************
    'MAP - Zooming
    '************************************
    Private m_bZooming As Boolean
    ''' <summary>
    ''' System.Drawing.Point is a structure, so it starts at (0, 0) and is copied on assignment
    ''' rather than shared.
    ''' </summary>
    Private m_ZoomStart As Point
    ''' <summary>
    ''' Pop or Peek on an empty Stack throws InvalidOperationException, so Count must be checked
    ''' first.
    ''' </summary>
    Private m_ZoomLast As Stack

    '************************************
    'MAP - Hand Panning
    '************************************
    Private m_bHandPanning As Boolean
    Private m_HandPanImage As Image
    Private m_HandPanStart As Point
    ''' <summary>
    ''' This is an instance field, so each newly opened form starts again at False.
    ''' </summary>
    Private m_bWarnedAboutDuplicateGrids As Boolean

    '************************************
    'Attachments
    '************************************
    Private m_szTemp_AttachmentAddApplyToRest_Name As String
    ''' <summary>
    ''' Both strings start as Nothing, and VB's = operator treats Nothing as equal to "", so a
    ''' comparison with "" is True before anything is stored.
    ''' </summary>
    Private m_szTemp_AttachmentAddApplyToRest_Comment As String

    ''' <summary>
    ''' Disposing an IContainer disposes every component added to it, so components placed in it
    ''' need no separate cleanup.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

End Class
