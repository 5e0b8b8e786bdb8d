' Declares the state behind a map form for editing grid selections. It holds the form's controls,
' public fields for a caller to fill, and private drawing and interaction state that the rest of
' the partial class shares. The constructor builds the controls through InitializeComponent, and
' Dispose releases the component container. Selected grids are kept in a Hashtable. Map mode, zoom
' history, measured lines and highlight lists are kept in separate fields. Pens, brushes, a font
' and graphics paths are created once per form instance.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports WebTMS.PolyMap

Partial Public Class FormAssignmentGridPolyEditor
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Field initializers below run after MyBase.New and before InitializeComponent, so the pens,
    ''' brushes, collections and stacks exist before any control is created.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True; on the finalizer path only
        ' the base class cleanup runs.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths, so the base form always releases its own handle and controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls; each field stays Nothing until
    ''' InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel_LEFT As System.Windows.Forms.Panel
    Friend WithEvents Panel_MAP As System.Windows.Forms.Panel
    Friend WithEvents TabControlMapSearch As System.Windows.Forms.TabControl
    Friend WithEvents TabPageMap_Search As System.Windows.Forms.TabPage
    Friend WithEvents btnMapSearch_Cross As System.Windows.Forms.Button
    Friend WithEvents btnMapSearch_Street As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnMapSearch_IntersectionSearch As System.Windows.Forms.Button
    Friend WithEvents btnMapSearch_IntersectionFind As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btnMapFind_Cross As System.Windows.Forms.Button
    Friend WithEvents btnMapFind_Street As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtSearch_Cross As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtSearch_Street As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtSearch_Address As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtSearch_Place As System.Windows.Forms.TextBox
    Friend WithEvents txtSearch_County As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtSearch_State As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
#End Region

    ''' <summary>
    ''' These public references start as Nothing, so any code that reads them needs them assigned
    ''' first or must check for Nothing.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    Public m_CENTER As CTM_Centers = Nothing
    Public m_COUNTY As CCounties = Nothing

    ''' <summary>
    ''' No DataSet exists until one is assigned; reading its tables before then raises a
    ''' NullReferenceException.
    ''' </summary>
    Public m_DS_GRIDS As System.Data.DataSet = Nothing

    ''' <summary>
    ''' The 1024 is only an initial capacity, and the table grows past it; as with any Hashtable,
    ''' adding a key that already exists throws, while assigning through the indexer overwrites.
    ''' </summary>
    Public m_SELECTION As Hashtable = New Hashtable(1024)
    ''' <summary>
    ''' Starts at UNDEFINED rather than a real target.
    ''' </summary>
    Public m_EditTarget As AssignmentEditTarget = AssignmentEditTarget.UNDEFINED

    Public m_LOCAL_AREA As CCustomer_LocalAreas = Nothing
    Public m_USER As CUsers = Nothing

    Private m_bWarnedDupeGrids As Boolean = False

    Private m_MemberCodes As ArrayList = New ArrayList(16)
    ''' <summary>
    ''' Starts with the all-codes value, so no member code filter applies until another code is
    ''' chosen.
    ''' </summary>
    Private m_szMemberCodeAssign As String = "*"   ' "*" means all
    Friend WithEvents ComboBoxMemberCode As System.Windows.Forms.ComboBox
    Private m_bGridSelectMouse_Selecting As Boolean = False
    Private m_bGridSelectActive As Boolean = False

    Private m_szSelectionGridPrev As String = ""
    ''' <summary>
    ''' Both counters start at zero and the previous selection name starts empty.
    ''' </summary>
    Private m_nGridsTotal As Integer = 0
    Private m_nGridsMemberCode As Integer = 0

    Private m_bMapTabInitialized As Boolean = False
    ''' <summary>
    ''' The map begins in move mode.
    ''' </summary>
    Private m_MAP_MODE As MapMode = MapMode.Mode_Move
    Private m_Map As PictureBox = Nothing
    Private m_MapCoords As PolyMap.MapCoordinates = Nothing
    ''' <summary>
    ''' Starts at -1 rather than zero.
    ''' </summary>
    Private m_nAltitude As Integer = -1
    ''' <summary>
    ''' Both tables stay Nothing until they are built, so lookups need a Nothing check first.
    ''' </summary>
    Private m_MAP_CountyGrids As Hashtable = Nothing
    Private m_MAP_CountyGridsDupe As Hashtable = Nothing
    Private m_szState As String = ""
    Private m_szCounty As String = ""
    ''' <summary>
    ''' Created once for the form instance instead of inside each drawing call.
    ''' </summary>
    Private m_Brush_Black As Brush = New SolidBrush(Color.Black)
    Private m_Font_MapLabels As Font = New Font("Arial", 8.0F, FontStyle.Bold)
    Private m_Abbr As Abbr = New Abbr()
    ''' <summary>
    ''' These are Visual Basic Collection objects, which index from 1, not 0, and accept optional
    ''' string keys.
    ''' </summary>
    Private m_StreetsList As Collection = New Collection()
    Private m_AllOfStreet As Collection = New Collection()
    Private m_AllOfCross As Collection = New Collection()
    Private m_Highlighted As Collection = New Collection()
    Private m_Intersection_Points As Collection = New Collection()
    ''' <summary>
    ''' One shared MapLine instance rather than a new one per use.
    ''' </summary>
    Private m_DistanceDraw As PolyMap.MapLine = New PolyMap.MapLine()
    Private m_Bullseye As Collection = New Collection()
    Private m_Blocks As Collection = New Collection()
    ''' <summary>
    ''' Both paths start empty, so drawing them before points are added renders nothing.
    ''' </summary>
    Private m_FlashLn As GraphicsPath = New GraphicsPath()
    Private m_FlashPt As GraphicsPath = New GraphicsPath()
    Private m_MapCursor_Bullseye As Cursor = Nothing
    Private m_MapCursor_Measure As Cursor = Nothing
    Private m_MapCursor_Near As Cursor = Nothing
    Private m_MapCursor_Place As Cursor = Nothing
    Private m_MapCursor_InterGet As Cursor = Nothing
    Private m_MapCursor_ZoomIn As Cursor = Nothing
    Private m_MapCursor_ZoomOut As Cursor = Nothing
    Private m_MapCursor_GridSelect As Cursor = Nothing
    ''' <summary>
    ''' A width-1 red pen is the default Pen width, so this pen and the one on the next line draw
    ''' lines of the same thickness.
    ''' </summary>
    Private m_Pen_CountyGrids As Pen = New Pen(Color.Red)
    Private m_Pen_AltGridSelection As Pen = New Pen(Color.Red, 1.0F)
    ''' <summary>
    ''' Percent05 draws 5 percent of the pixels in red over a transparent background, so the map
    ''' underneath stays visible through the fill.
    ''' </summary>
    Private m_Brush_AltGridSelection As Brush = New HatchBrush(HatchStyle.Percent05, Color.Red, Color.Transparent)
    Private m_Brush_GetPlace As Brush = New HatchBrush(HatchStyle.Percent10, Color.Red, Color.Transparent)
    ''' <summary>
    ''' Uses the same sparse pattern as the place brush but at 10 percent blue, so these selections
    ''' look different from red fills.
    ''' </summary>
    Private m_Brush_GridSelection As Brush = New HatchBrush(HatchStyle.Percent10, Color.Blue, Color.Transparent)
    Private m_Pen_GridSelection As Pen = New Pen(Color.Blue)
    ''' <summary>
    ''' No Graphics exists until one is assigned, and GDI+ objects obtained from a control are valid
    ''' only while that control exists.
    ''' </summary>
    Private m_pGRAPHICS As Graphics = Nothing
    Private m_bDrawing As Boolean = False
    Private m_Distances As Collection = New Collection()
    ''' <summary>
    ''' Last in, first out: Pop returns the most recently pushed line, and Pop on an empty Stack
    ''' throws InvalidOperationException.
    ''' </summary>
    Private m_LastLine As Stack = New Stack()
    Private m_bZooming As Boolean = False
    ''' <summary>
    ''' Point is a structure, so Nothing here gives Point.Empty at coordinates (0, 0), not a null
    ''' reference.
    ''' </summary>
    Private m_ZoomStart As Point = Nothing
    ''' <summary>
    ''' Pop returns the most recently pushed zoom state, so zoom states come back in reverse order,
    ''' and popping an empty stack throws.
    ''' </summary>
    Private m_ZoomLast As Stack = New Stack()

    ''' <summary>
    ''' Uses the classic MainMenu and MenuItem types; their events are bound by Handles through
    ''' these WithEvents fields.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem_Label_ACTION As System.Windows.Forms.MenuItem
    Friend WithEvents Tool_ACTION_Save As System.Windows.Forms.MenuItem
    Friend WithEvents Tool_ACTION_Cancel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Label_ZOOM As System.Windows.Forms.MenuItem
    Friend WithEvents Tool_Zoom_County As System.Windows.Forms.MenuItem
    Friend WithEvents MenuToolZoomLevel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Zoom1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Zoom2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Zoom3 As System.Windows.Forms.MenuItem
    Friend WithEvents CheckBoxShowCountyGrids As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem_Zoom4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Zoom5 As System.Windows.Forms.MenuItem
    Friend WithEvents Label_Grids_MemberCode As System.Windows.Forms.Label
    Friend WithEvents Label_Grids_Total As System.Windows.Forms.Label
    ''' <summary>
    ''' The checkbox fields are Nothing until InitializeComponent runs, like the other controls.
    ''' </summary>
    Friend WithEvents CheckBoxShowAllGridSelections As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBoxMap As System.Windows.Forms.PictureBox
    Friend WithEvents ListBoxIntersections As System.Windows.Forms.ListBox
    Friend WithEvents TabPageMap_Intersection As System.Windows.Forms.TabPage
    Friend WithEvents ListBoxStreets As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPageMap_Streets As System.Windows.Forms.TabPage

    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxHideGridLabels As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem_Zoom6 As System.Windows.Forms.MenuItem
    Friend WithEvents Label_LatLong As System.Windows.Forms.Label
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents MenuItem_Label_MODE As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Zoom7 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Each CheckTool item is a separate menu entry.
    ''' </summary>
    Friend WithEvents CheckTool_Bullseye As System.Windows.Forms.MenuItem
    Friend WithEvents CheckTool_Measure As System.Windows.Forms.MenuItem
    Friend WithEvents CheckTool_Inter As System.Windows.Forms.MenuItem
    Friend WithEvents CheckTool_Place As System.Windows.Forms.MenuItem
    Friend WithEvents CheckTool_Near As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Zoom8 As System.Windows.Forms.MenuItem
    Friend WithEvents CheckTool_Move As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Zoom9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Zoom10 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The last of the mode entries, alongside the move, bullseye, measure, intersection, place and
    ''' near entries.
    ''' </summary>
    Friend WithEvents CheckTool_GridSelect As System.Windows.Forms.MenuItem
End Class
