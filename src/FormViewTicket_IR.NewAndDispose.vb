Option Strict Off
Option Explicit On 
Imports Microsoft.VisualBasic.ControlChars
Partial Public Class FormViewTicket_IR
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code"
    ''' <summary>
    ''' Every field is set before InitializeComponent is called. Any event handler that runs while
    ''' the controls are being built therefore finds the collections, stacks and paths already
    ''' created instead of Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        m_AppData = Nothing
        m_DR_Ticket = Nothing
        m_DS_TicketData = Nothing
        m_bReadOnly = False
        m_bArchive = False
        m_FormWebTMSUI = Nothing
        m_bResponsesUpdated = False
        m_ClipboardTicket = Nothing
        m_PrintTicketParam = Nothing
        m_bMapTabInitialized = False
        ' The map starts in move mode.
        m_MAP_MODE = MapMode.Mode_Move
        m_Map = Nothing
        m_MapCoords = New PolyMap.MapCoordinates()
        m_nAltitude = -1
        m_MAP_CountyGrids = Nothing
        m_MAP_CountyGridsDupe = Nothing
        m_MAP_UNCC_NAME2 = Nothing
        ' 16 is only the starting capacity. The list grows past it as items are added.
        m_TICKET_GRIDS = New ArrayList(16)
        m_TICKET_Polygon = Nothing
        m_Ticket_GeoLatLong = Nothing
        m_Ticket_MinMaxLatLong = Nothing
        ' These are empty strings rather than Nothing, so string calls and comparisons work before
        ' real values are assigned.
        m_szState = ""
        m_szCounty = ""
        m_Brush_Black = New SolidBrush(Color.Black)
        m_Font_MapLabels = New Font("Arial", 8.0F, FontStyle.Bold)
        m_Abbr = New Abbr()
        ' These are Microsoft.VisualBasic.Collection objects, whose indexes start at 1, not 0.
        m_StreetsList = New Collection()
        m_AllOfStreet = New Collection()
        m_AllOfCross = New Collection()
        m_Highlighted = New Collection()
        m_Intersection_Points = New Collection()
        m_DistanceDraw = New PolyMap.MapLine()
        m_Bullseye = New Collection()
        m_Blocks = New Collection()
        ' The paths start empty, so figures can be added to them with no Nothing check.
        m_FlashLn = New System.Drawing.Drawing2D.GraphicsPath()
        m_FlashPt = New System.Drawing.Drawing2D.GraphicsPath()
        m_FlashPoly = New System.Drawing.Drawing2D.GraphicsPath()
        m_NEAR_Target = Nothing
        m_LOCAL_Shapefiles_Image = Nothing
        m_MapCursor_Bullseye = Nothing
        m_MapCursor_Measure = Nothing
        m_MapCursor_Near = Nothing
        m_MapCursor_Place = Nothing
        m_MapCursor_InterGet = Nothing
        m_MapCursor_ZoomIn = Nothing
        m_MapCursor_ZoomOut = Nothing
        m_MapCursor_Hand = Nothing
        m_pGRAPHICS = Nothing
        m_bDrawing = False
        m_Distances = New Collection()
        ' This is a Stack, so the entry pushed most recently is the first one popped back off. The
        ' same holds for m_ZoomLast.
        m_LastLine = New Stack()
        m_bZooming = False
        ' A new Point is (0,0).
        m_ZoomStart = New Point()
        m_ZoomLast = New Stack()
        m_bHandPanning = False
        m_HandPanImage = Nothing
        m_HandPanStart = Nothing
        m_bWarnedAboutDuplicateGrids = False
        m_szTemp_AttachmentAddApplyToRest_Name = String.Empty
        m_szTemp_AttachmentAddApplyToRest_Comment = String.Empty

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ' Mono's auto-scaling (AutoScaleBaseSize) sizes TabControlMain's pages to the scaled form
        ' before it scales their controls, so a page laid out then moves its right-anchored buttons by
        ' the growth, the scaling moves them again and they stay off the page. The pages are laid out
        ' in Load, after the scaling.
        For Each P As TabPage In TabControlMain.TabPages : P.SuspendLayout() : Next

    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose. On the finalizer path, where
        ' disposing is False, other managed objects may already have been finalized, so they are
        ' left alone.
        If disposing Then
            ' This check covers the case where components was never created.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed on both paths, and last, after this form's own resources.
        MyBase.Dispose(disposing)
    End Sub

#End Region
End Class
