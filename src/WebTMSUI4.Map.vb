' Drives an interactive map on a form: it draws a state-wide county outline view and a zoomed map
' view, plots ticket locations as coloured pins, and turns mouse clicks into ticket lookups and
' area selections. HELPER_MAP_LoadCenter fills the county polygon list from a per-state cache file
' and enables the map. MAP_RESIZE rebuilds the backing bitmap and redraws through
' HELPER_MAP_Zoom_State or HELPER_MAP_QuickMapZoom. HELPER_MAP_ZoomCounty loads grid polygons for
' the county last matched by UpdateCountyDisplay and switches to the map view. Paint then layers
' the user shapefile overlay and the ticket pins over the picture box image.
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports System.Collections
Imports Microsoft.Win32
Imports WebTMS.InfoTree
Imports WebTMS.ListviewColumnSort
Imports WebTMS.PolyMap

Imports System.Web.Mail.MailMessage
Imports System.Web.Mail.MailAttachment
Imports System.Web.Mail.MailFormat
Imports <xmlns:asm="urn:schemas-microsoft-com:asm.v1">

Imports System.ComponentModel

Partial Public Class WebTMSUI4
  Inherits Form

#Region " Windows Form Designer generated code "

#End Region

#Region "GUI Definations"
#End Region

#Region "Client Event Functions"

#End Region

#Region "Map Functions"
  'GeoMap Rendering Utility
#End Region

#Region "GEOTM MAP DISPLAY"

  '==================================================================================================
  ' MAP DISPLAY DATA
  '==================================================================================================

  'Geography Data for Centers

#Region "MAP CONTROLS"


  '==================================================================================================
#End Region

#Region "User-Loaded Shapefile Layers"

#End Region

  Private Sub PictureBoxMap_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxMap.MouseDown
    ' The MapPoint is built from the cursor's current position in the picture box, not from
    ' e.Location; all three mouse handlers do nothing until a center has been loaded.
    If m_MAP_ENABLED Then ON_MAP_MOUSE_DOWN(New MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords, ""), e)
  End Sub

  Private Sub PictureBoxMap_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxMap.MouseMove
    If m_MAP_ENABLED Then ON_MAP_MOUSE_MOVE(New MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords, ""), e)
  End Sub

  Private Sub PictureBoxMap_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxMap.MouseUp
    If m_MAP_ENABLED Then ON_MAP_MOUSE_UP(New MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords, ""), e)
  End Sub


  Private Sub PictureBoxMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxMap.Paint
    If Not m_MAP_ENABLED Then Exit Sub
    If m_MapCoords Is Nothing Then Exit Sub

    ' The user-layer overlay only applies in map view; in state view the county outlines are
    ' already in the picture box image. Pins are drawn after the overlay so they stay on top.
    If m_ZoomStage = ZoomStage.MapView AndAlso Not m_LOCAL_Shapefiles_Image Is Nothing Then
      e.Graphics.DrawImage(m_LOCAL_Shapefiles_Image, 0, 0)
    End If

    HELPER_MAP_RENDER_SOURCE_DATA(e.Graphics)
  End Sub

  Private Sub PictureBoxMap_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBoxMap.MouseLeave
    ' Clears the coordinate and county read-outs so they don't show stale values once the cursor
    ' is off the map.
    Panel_LatLong.Text = String.Empty
    Panel_County.Text = String.Empty
  End Sub

  Private Sub btnMapSelectedTickets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMapSelectedTickets.Click
    ' The button shows how many tickets the select tool picked. It lists them, and the chosen one
    ' is opened as a click on it in ticket mode would.
    Dim listTickets As New ArrayList(m_nMapSelectedTickets)
    ' Rebuilds the list from the Selected flags rather than from a stored list; the count from
    ' HELPER_MAP_SELECT_TICKETS is used only as the initial capacity.
    For Each de As DictionaryEntry In m_MAP_SOURCE_DATA
      If CType(de.Value, CMapViewDisplayData).Selected Then listTickets.Add(CType(de.Value, CMapViewDisplayData).m_DataRow)
    Next
    If listTickets.Count = 0 Then Exit Sub

    Dim drFinal As DataRow = Nothing
    Dim TicketSelector As New FormMapSelectTicket
    TicketSelector.m_AppData = m_AppData
    TicketSelector.m_TICKETS = listTickets
    ' Auto-refresh is held for the whole modal dialog and ticket view, then released.
    m_bHoldAutoRefresh = True
    If TicketSelector.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then drFinal = TicketSelector.m_SELECTED_TICKET
    TicketSelector.Dispose()
    If Not drFinal Is Nothing Then VIEW_TICKET_IR(drFinal, "MAP")
    m_bHoldAutoRefresh = False
  End Sub

  Private Sub SET_MAP_MODE_CHECKED(ByVal mode As MenuItem)
    ' DefaultItem shows the item in bold, so clearing all four tool items first leaves exactly one
    ' marked as the active tool.
    Map_CheckTool_Move.DefaultItem = False
    Map_CheckTool_Select.DefaultItem = False
    Map_CheckTool_Ticket.DefaultItem = False
    Map_CheckTool_Zoom_County.DefaultItem = False

    If Not mode Is Nothing Then
      mode.DefaultItem = True
    End If
  End Sub

  Private Sub SET_MAP_MODE(ByVal TOOL As MenuItem)
    SET_MAP_MODE_CHECKED(Nothing)
    m_MAP_MODE = TOOL
    SET_MAP_MODE_CHECKED(m_MAP_MODE)

    ' Each tool gets its own cursor so the user can tell the mode from the pointer; the select
    ' tool also repaints at once.
    If m_MAP_MODE Is Map_CheckTool_Move Then
      m_Map.Cursor = Cursors.NoMove2D
    ElseIf m_MAP_MODE Is Map_CheckTool_Select Then
      m_Map.Cursor = Cursors.Cross
      m_Map.Refresh()
    ElseIf m_MAP_MODE Is Map_CheckTool_Zoom_County Then
      m_Map.Cursor = Cursors.Hand
    ElseIf m_MAP_MODE Is Map_CheckTool_Ticket Then
      m_Map.Cursor = Cursors.Help
    End If

    m_Map.Invalidate()
  End Sub

  Private Function HELPER_MAP_QuickMapZoom(ByVal bBackground As Boolean, _
  ByVal szState As String, ByVal szCounty As String, _
  ByVal dblLatitude As Double, ByVal dblLongitude As Double, ByVal szAltitude As String, _
  ByRef theMap As System.Windows.Forms.PictureBox, _
  ByRef theMapCoords As MapCoordinates) As String
    Dim szMapResult As String

    ' The background path runs the zoom inside a modal FormQuickMapZoom; it passes inputs and
    ' reads the result through the shared QuickMapZoomData object after the dialog closes. The
    ' foreground path calls the same zoom service directly.
    If bBackground Then
      Dim PARAM As New QuickMapZoomData
      PARAM.m_AppData = m_AppData
      PARAM.m_szState = szState
      PARAM.m_szCounty = szCounty
      PARAM.m_dblLatitude = dblLatitude
      PARAM.m_dblLongitude = dblLongitude
      PARAM.m_szAltitude = szAltitude
      PARAM.m_PictureBox = theMap
      PARAM.m_MapCoord = theMapCoords

      Dim frm As New FormQuickMapZoom()
      frm.m_PARAM = PARAM
      frm.ShowDialog(Me)
      szMapResult = PARAM.m_szQuickMapZoomResult
      frm.Dispose()
    Else 'foreground zoom
      szMapResult = m_AppData.LANLETRA_QuickMapZoom(szState, szCounty, dblLatitude, dblLongitude, szAltitude, theMap, theMapCoords)
    End If

    ' The altitude is stored only when the reply starts with "OK". For example, "3000" becomes
    ' 3000 and "-1" becomes -1; a failed zoom keeps the previous value.
    If szMapResult.StartsWith("OK") Then
      m_nAltitude = CInt(Single.Parse(szAltitude))
    End If

    ' Both paths redraw the user-layer overlay for the new coordinates and size, so it stays
    ' aligned with the zoomed base map.
    HELPER_MAP_RenderLocalLayersImage(theMap.Size, theMapCoords)
    theMap.Invalidate()

    Return szMapResult
  End Function


  Private Sub MAP_HELPER_ZoomToLevel(ByVal nZoomLevel As Integer)
    Dim nOld As Integer = m_nAltitude
    ' The zoom level is scaled to an altitude, e.g. level 3 asks for 3000. The zoom stays centered
    ' on the current map center, and the old altitude is restored if the service does not answer
    ' "OK".
    m_nAltitude = nZoomLevel * 1000

    Dim szMapResult As String = HELPER_MAP_QuickMapZoom(False, m_szMAP_State, m_szMAP_County, m_MapCoords.CenterY, m_MapCoords.CenterX, m_nAltitude.ToString(), m_Map, m_MapCoords)

    If Not szMapResult.StartsWith("OK") Then m_nAltitude = nOld
  End Sub

  Private Sub HELPER_MAP_ComputeStateMapCoords()
    Dim c As Double
    Dim d As Double
    Dim h As Double
    Dim w As Double

    Dim ed As MapRect = Nothing
    Dim p As MapPoint
    Dim ed_d As MapPoly = Nothing

    ed = New MapRect

    Dim CCD As CCountyPolyData
    For Each CCD In m_MAP_CountyPoly
      ' A zero Bottom marks the extent as still empty, so the first county's extent replaces it
      ' and each later one is merged in with Add.
      If ed.Bottom = 0 Then
        ed = CCD.m_Poly.Extent(Nothing)
      Else
        ed = ed.Add(CCD.m_Poly.Extent(Nothing))
      End If
    Next
    c = ed.Center.Y : d = ed.Center.X : h = m_Map.Height : w = m_Map.Width
    ' Takes the larger of the real height and the height the map's aspect ratio needs to fit the
    ' width, converts miles to meters, and adds 10%. Example: a 50 mi tall, 80 mi wide extent on
    ' an 800x400 map gives max(50, 80*400/800=40) = 50 mi, which is 50*1609.344*1.1 ≈ 88514 m.
    h = Math.Max(ed.HeightInMiles, ed.WidthInMiles * m_Map.Height / m_Map.Width) * _
        1609.344 * 1.1 'mi to m, pad out 10% on each side
    h = Math.Max(100, h) ' no less than 100 meters
    m_MapCoords = HelperFunc.GetMapCoordsFromMinData(CInt(h), c, d, CInt(w), m_Map.Height)
  End Sub

#Region "LOADING LOCAL LAYERS"
  Public Sub HELPER_MAP_RenderLocalLayersImage(ByRef theSize As Size, ByRef theMapCoords As MapCoordinates)
    ' With layers hidden or none loaded, the overlay bitmap is released, and Paint skips it
    ' because it is Nothing.
    If Not m_bShowLocalLayers Or m_MAP_USER_LAYERS.Count = 0 Then
      If Not m_LOCAL_Shapefiles_Image Is Nothing Then
        m_LOCAL_Shapefiles_Image.Dispose()
        m_LOCAL_Shapefiles_Image = Nothing
      End If
      Exit Sub
    End If

    ' The bitmap is reused across renders and reallocated only when the map size changes.
    If Not m_LOCAL_Shapefiles_Image Is Nothing AndAlso _
       ((Not m_LOCAL_Shapefiles_Image.Width = theSize.Width) Or _
       (Not m_LOCAL_Shapefiles_Image.Height = theSize.Height)) Then
      m_LOCAL_Shapefiles_Image.Dispose()
      m_LOCAL_Shapefiles_Image = Nothing
    End If

    If m_LOCAL_Shapefiles_Image Is Nothing Then
      m_LOCAL_Shapefiles_Image = New Bitmap(theSize.Width, theSize.Height, Imaging.PixelFormat.Format32bppArgb)
    End If


    Dim G As Graphics = Graphics.FromImage(m_LOCAL_Shapefiles_Image)
    ' Cleared to transparent so only the layer shapes cover the base map when Paint draws this
    ' image over it.
    G.Clear(Color.Transparent)


    HelperFunc.DebugWriteMapCoords("HELPER_MAP_RenderLocalLayersImage", theMapCoords)

    Dim DebugCounter As New Hashtable
    Dim pc As Boolean
    Dim sl As CShapefileLayer
    For Each sl In m_MAP_USER_LAYERS
      ' The flag passed to each layer is true only for altitudes from 1 to 3000, i.e. zoom levels
      ' 1 to 3. The -1 altitude of the county view gives false.
      pc = If(m_nAltitude > 0 AndAlso m_nAltitude <= 3000, True, False)
      sl.Render(G, theMapCoords, m_nAltitude, m_LOCAL_Shapefiles_Image.Width, m_LOCAL_Shapefiles_Image.Height, pc, DebugCounter)
    Next

    G.Dispose()
    G = Nothing
  End Sub

#End Region

  Public Sub HELPER_MAP_Zoom_State(ByVal bFullState As Boolean)
    Dim polyarea As MapPoly

    If bFullState Then
      ' Only a full-state request recomputes the coordinates from the county extents; otherwise
      ' the current m_MapCoords are reused.
      HELPER_MAP_ComputeStateMapCoords()
    End If

    ' Needs the backing bitmap that MAP_RESIZE creates; without it nothing is drawn and the zoom
    ' stage is left unchanged.
    If m_Map.Image Is Nothing Then Exit Sub
    m_ZoomStage = ZoomStage.StateView 'State view

    Dim CCD As CCountyPolyData
    Dim P As MapPoints
    Dim G As Graphics = Graphics.FromImage(m_Map.Image)
    G.Clear(Color.LightGoldenrodYellow)

    Dim sl As New SortedList(m_MAP_CountyPoly.Count)

    For Each CCD In m_MAP_CountyPoly
      For Each P In CCD.m_Poly.Parts.Part
        Dim pt As PointF() = P.ToPixPointF(m_MapCoords)
        G.FillPolygon(Brushes.LemonChiffon, pt)
        G.DrawPolygon(m_Pen_StateView, pt)
      Next

      ' Areas are negated so the ascending SortedList yields the largest counties first, giving
      ' them first claim on label space. Example: areas 600 and 400 become keys -600 and -400, so
      ' the 600 county is labeled first. A county whose area exactly equals an earlier one's is
      ' outlined but never labeled.
      Dim area As Double = CCD.m_Poly.AreaInMiles * -1
      If Not sl.ContainsKey(area) Then sl.Add(area, CCD)
    Next

    Dim drawn As New ArrayList

    For Each de As DictionaryEntry In sl
      CCD = CType(de.Value, CCountyPolyData)

      'Now Drop in the Text!
      Dim pC As PointF = CCD.m_Poly.Centroid.ToPixPointF(m_MapCoords)
      Dim sz As SizeF = G.MeasureString(CCD.m_Poly.Name, m_Font_MapCountyNames)
      ' The label is centered on the county centroid in pixels. Its box becomes a pixel-space
      ' polygon, and any overlap with an already placed label suppresses this one.
      Dim ptP As New PointF(pC.X - sz.Width / 2, pC.Y - sz.Height / 2)

      'CREATE A TEXT POLYGON in Screen Coords...
      Dim pp As PointF = ptP
      Dim x1 As Single = pp.X : Dim x2 As Single = pp.X + sz.Width
      Dim y1 As Single = pp.Y : Dim y2 As Single = pp.Y + sz.Height

      polyarea = New MapPoly(String.Format("{0},{1},{2},{3},{4},{5},{6},{7}", _
       x1, y1, x2, y1, x2, y2, x1, y2), CCD.m_szFIPS)

      Dim pxx As MapPoly
      For Each pxx In drawn
        If polyarea.Intersects(pxx) Then
          polyarea = Nothing
          Exit For
        End If
      Next
      If Not polyarea Is Nothing Then
        drawn.Add(polyarea)
        G.DrawString(CCD.m_Poly.Name, m_Font_MapCountyNames, Brushes.Black, pp.X, pp.Y)
      End If
    Next

    G.Dispose()
    m_Map.Invalidate()
  End Sub

  Private Sub HELPER_MAP_RENDER_SOURCE_DATA(ByRef G As Graphics)
    Dim de As DictionaryEntry
    Dim pD As CMapViewDisplayData
    Dim nNotGeocoded As Integer = 0
    Dim pt As PointF 'Pixel Coords
    Dim zz As Rectangle

    For Each de In m_MAP_SOURCE_DATA
      pD = CType(de.Value, CMapViewDisplayData)
      If pD.m_GeoPoint Is Nothing Then
        nNotGeocoded += 1
      Else
        pt = pD.m_GeoPoint.ToPixPointF(m_MapCoords)
        ' Each pin is an 11x11 pixel square centered on the point (offsets -5 to +5). ON_MAP_CLICK
        ' uses the same ±5 pixel hit test.
        zz.X = CInt(pt.X) - 5
        zz.Y = CInt(pt.Y) - 5
        zz.Width = 11
        zz.Height = 11

        ' Colour priority is emergency (red), then short (yellow), then damage (orange), otherwise
        ' lime; a ticket with several flags shows the first match.
        If pD.m_bEmergency Then
          G.FillRectangle(Brushes.Red, zz)
        ElseIf pD.m_bShort Then
          G.FillRectangle(Brushes.Yellow, zz)
        ElseIf pD.m_bDamage Then
          G.FillRectangle(Brushes.Orange, zz)
        Else
          G.FillRectangle(Brushes.Lime, zz)
        End If

        If pD.Selected Then
          G.DrawRectangle(m_Pen_MAP_SELECTED, zz)
        Else
          G.DrawRectangle(m_Pen_MAP_UNSELECTED, zz)
        End If

        G.DrawString("1", m_Font_MapText, Brushes.Black, pt.X - 5, pt.Y - 7)
      End If
    Next
    If nNotGeocoded > 0 Then
      ' Tickets without a geocoded point can't be plotted, so only their count is shown in the
      ' top-left corner.
      G.DrawString(String.Format("Not Geocoded: {0} Tickets", nNotGeocoded), m_Font_MapText, Brushes.Black, 8, 8)
    End If
  End Sub


  Private Sub HELPER_MAP_SELECT_TICKETS(ByRef PolyArea As MapPoly, ByVal bAddToCurrentSelection As Boolean)
    ' The count is rebuilt from zero on every selection and ends up as the total selected,
    ' including tickets kept from an earlier selection.
    m_nMapSelectedTickets = 0

    Dim de As DictionaryEntry
    Dim pD As CMapViewDisplayData
    'Update the Selection State for each map pin based on the selection area
    For Each de In m_MAP_SOURCE_DATA
      pD = CType(de.Value, CMapViewDisplayData)
      If Not pD.m_GeoPoint Is Nothing Then
        If PolyArea.IsPointIn(pD.m_GeoPoint) Then
          pD.Selected = True
        Else
          ' Adding to the selection never clears pins outside the area. Tickets without a point
          ' are always deselected because they can't fall inside any area.
          If Not bAddToCurrentSelection Then
            pD.Selected = False
          End If
        End If
      Else
        pD.Selected = False
      End If

      If pD.Selected Then m_nMapSelectedTickets += 1
    Next
  End Sub

  Private Sub UpdateCountyDisplay(ByRef pt_clicked As MapPoint)
    m_UCD_LastMatch = Nothing
    Dim CCD As CCountyPolyData
    For Each CCD In m_MAP_CountyPoly
      ' A point can lie in more than one county polygon. The tie goes to the match whose FIPS
      ' string compares greater, e.g. "51540" wins over "51003". The winner is kept in
      ' m_UCD_LastMatch, which HELPER_MAP_ZoomCounty relies on.
      If CCD.m_Poly.IsPointIn(pt_clicked) Then
        'resolve ties (VA counties inside cities)
        If m_UCD_LastMatch Is Nothing Then
          m_UCD_LastMatch = CCD
        Else
          If m_UCD_LastMatch.m_szFIPS < CCD.m_szFIPS Then m_UCD_LastMatch = CCD
        End If
      End If
    Next

    If m_UCD_LastMatch Is Nothing Then
      Panel_County.Text = ""
    Else
      Panel_County.Text = String.Format("{0} [{1}]", m_UCD_LastMatch.m_Poly.Name, m_UCD_LastMatch.m_szFIPS)
    End If
  End Sub

  Private Function HELPER_MAP_ZoomCounty(ByVal szState As String, ByVal szCounty As String) As Boolean
    Dim szResult As String
    Dim bFetchFromServer As Boolean = True
    Dim szLines() As String
    Try
      ' The cache file is named per state and county in the application data folder.
      Dim szCacheFile As String = String.Format("{0}\CGCACHE_{1}_{2}.tmp", m_AppData.m_szAppDataFolder, szState, szCounty)

      If File.Exists(szCacheFile) Then
        szResult = CMUtility.ReadFile(szCacheFile)

        ' An unreadable cache file is deleted and replaced by a fresh fetch.
        If szResult Is Nothing Then
          bFetchFromServer = True
          Try : File.Delete(szCacheFile) : Catch ex As Exception : End Try
        Else
          bFetchFromServer = False
        End If
      End If

      If bFetchFromServer Then
        ' The request uses the state and name of the county last matched by UpdateCountyDisplay,
        ' so that match must be set before this runs. Only "OK" replies are written to the cache.
        szResult = m_AppData.LANLETRA_GetCommand("QMbulk;searchshapes;" & m_szMAP_State & ";" & m_UCD_LastMatch.m_Poly.Name & ";Grids;name;;False")
        If szResult.StartsWith("OK") Then
          CMUtility.WriteFile(szCacheFile, False, False, szResult)
        End If
      End If

      ' The reply is ';'-separated: the first token is the status, and each later token is one
      ' grid polygon's text.
      szLines = szResult.Split(";".ToCharArray)

      If szLines(0) <> "OK" Then
        MsgBox(String.Format("Error Loading County Grids:{0}{0}{1}", vbCrLf, szResult), MsgBoxStyle.Exclamation)
        Return False
      End If
    Catch exzz As Exception
      MsgBox(String.Format("Error Loading County Grids:{0}{0}{1}", vbCrLf, exzz.Message), MsgBoxStyle.Exclamation)
      Return False
    End Try

    ' User layers for the county are loaded before the zoom, so the overlay rendered by
    ' HELPER_MAP_QuickMapZoom already includes them.
    m_AppData.HELPER_MAP_LOAD_USER_MAP_LAYERS(m_MAP_USER_LAYERS, m_szMAP_State, m_UCD_LastMatch.m_Poly.Name)
    Try
      ' Altitude "-1" asks for the zoom without a fixed altitude, and it runs in the background
      ' dialog.
      szResult = HELPER_MAP_QuickMapZoom(True, m_szMAP_State, m_UCD_LastMatch.m_Poly.Name, 0, 0, "-1", m_Map, m_MapCoords)
      If Not szResult.StartsWith("OK") Then
        Throw New Exception(szResult)
      End If
    Catch ex As Exception
      MsgBox("Error Loading Map", MsgBoxStyle.Exclamation)
      Return False
    End Try


    'OK, Let's Draw:
    If Not m_MAP_CountyGrids Is Nothing Then
      ' Each grid owns its own Pen, so the pens are disposed before the old table is dropped.
      For Each gp As MapPoly In m_MAP_CountyGrids.Values
        gp.Pen.Dispose()
      Next
      m_MAP_CountyGrids.Clear()
      m_MAP_CountyGrids = Nothing
    End If
    Dim idx As Integer
    Dim ti As Integer, sz As Integer
    Dim pl As MapPoly

    m_MAP_CountyGrids = New Hashtable(szLines.Length + 1)
    For idx = 1 To szLines.Length - 1
      pl = New MapPoly(szLines(idx))
      pl.Pen = New Pen(Color.Red, 3)
      Try
        ' Grid names are the keys. A later grid with a name already present makes Add throw, the
        ' exception is swallowed, and the first grid with that name is kept.
        m_MAP_CountyGrids.Add(pl.Name, pl)
      Catch ex As Exception
      End Try
    Next

    ' Entering county view resets the altitude and records the county, so later resizes and zooms
    ' reuse this state and county. The tool switches to Move.
    m_nAltitude = -1
    m_szMAP_County = m_UCD_LastMatch.m_Poly.Name
    m_ZoomStage = ZoomStage.MapView ' County View
    SET_MAP_MODE(Map_CheckTool_Move)
    Return True
  End Function

  Private Sub DrawXorLine(ByRef obj As PictureBox, ByVal p1 As Point, ByVal p2 As Point)
    p1 = obj.PointToScreen(p1)
    p2 = obj.PointToScreen(p2)
    ' A reversible line is drawn in screen coordinates; drawing the same line again restores the
    ' pixels, which erases it.
    ControlPaint.DrawReversibleLine(p1, p2, Color.Black)
  End Sub

  Private Sub HELPER_MAP_LoadCenter()
    Dim szResult As String
    Dim szLines() As String
    Dim szLine() As String
    Dim idx As Integer
    Dim CCD As CCountyPolyData
    Dim tmc As CTM_Centers
    Dim strCenter As String
    Dim pl As MapPoly
    Dim szMapCacheFile As String

    strCenter = ComboBoxMAP_Center.Text
    ' An unknown center name leaves the current map untouched.
    tmc = m_AppData.GET_TM_CENTER(strCenter)
    If tmc Is Nothing Then Exit Sub

    szMapCacheFile = String.Format("{0}\CPCACHE_{1}.tmp", m_AppData.m_szAppDataFolder, tmc.m_state)

    'SWITCH CENTER
    m_MAP_CountyPoly.Clear()
    ' The map is disabled before anything is loaded and re-enabled only at the end. Any failure on
    ' the way leaves it disabled, with an empty county list and the new center's state recorded.
    m_MAP_ENABLED = False
    m_nMAP_CenterID = tmc.m_center_id
    m_szMAP_State = tmc.m_state
    m_szMAP_County = ""

    If Not File.Exists(szMapCacheFile) Then
      MsgBox("Map Cache file not found!", MsgBoxStyle.Critical)
      Exit Sub
    End If

    szResult = CMUtility.ReadFile(szMapCacheFile)
    If szResult Is Nothing Then
      MsgBox("Failed to load Map Cache file!", MsgBoxStyle.Critical)
      Exit Sub
    End If

    szLines = szResult.Split(";".ToCharArray)
    CCD = Nothing

    If szLines(0) <> "OK" Then
      Exit Sub
    End If

    For idx = 1 To UBound(szLines)
      ' Each record is ':'-separated; the first two fields go to CCountyPolyData, and the third is
      ' the polygon text.
      szLine = szLines(idx).Split(":".ToCharArray)
      pl = New MapPoly(szLine(2))
      CCD = New CCountyPolyData(szLine(0), szLine(1), pl)
      m_MAP_CountyPoly.Add(CCD)
    Next
    ' The sort uses CCountyPolyData's own ordering, which the state view and the county lookup
    ' then iterate in.
    m_MAP_CountyPoly.Sort()

    m_MAP_ENABLED = True
  End Sub

  Private Sub Panel_MAP_BOTTOM_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel_MAP_BOTTOM.SizeChanged
    MAP_RESIZE()
  End Sub

  Private Sub MAP_RESIZE()
    ' Skipped while minimized; the map is rebuilt when the window is restored.
    If WindowState = FormWindowState.Minimized Then Exit Sub
    If Not m_Map Is Nothing Then
      HELPER_MAP_ResizeAndPositionMap()

      Dim iOldImage As Image
      If Not m_Map.Image Is Nothing Then
        ' The old image is detached from the picture box before it is disposed, so the control
        ' never holds a disposed bitmap.
        iOldImage = m_Map.Image
        m_Map.Image = Nothing
        iOldImage.Dispose()
      End If

      ' 32-bit: under Mono (libgdiplus) a PictureBox shows a 24-bit bitmap as fully transparent.
      m_Map.Image = New Bitmap(m_Map.Width, m_Map.Height, Imaging.PixelFormat.Format32bppArgb)

      If m_MAP_ENABLED Then
        ' The state view recomputes its extent for the new size; the map view re-zooms around the
        ' same center and altitude.
        If m_ZoomStage = WebTMSUI4.ZoomStage.StateView Then
          HELPER_MAP_Zoom_State(True)
        Else
          HELPER_MAP_QuickMapZoom(False, m_szMAP_State, m_szMAP_County, m_MapCoords.CenterY, m_MapCoords.CenterX, m_nAltitude.ToString(), m_Map, m_MapCoords)
        End If
      Else
        Dim G As Graphics = Graphics.FromImage(m_Map.Image)
        G.Clear(Color.LightGoldenrodYellow)
        G.DrawString("Select Center to display map.", m_Font_MapText, Brushes.Black, 16, 16)
        G.Dispose()
      End If
    End If
  End Sub

  Private Sub ON_MAP_CLICK(ByRef pt_clicked As MapPoint)
    'WE CLICKED ON THE MAP
    If m_MAP_MODE Is Map_CheckTool_Ticket Then
      'LOAD THE TICKET UNDER THE CURSOR (a pixel-distance test against each ticket location)
      Dim listTickets As ArrayList
      Dim de As DictionaryEntry
      Dim kvp As CMapViewDisplayData
      Dim nVisibleTickets As Integer = 0
      Dim pt As PointF 'Pixel Coords

      listTickets = New ArrayList(16)

      '---------
      'IN PIXELS
      Dim ptClick As Point = m_Map.PointToClient(MousePosition)
      '---------


      For Each de In m_MAP_SOURCE_DATA
        kvp = CType(de.Value, CMapViewDisplayData)

        If kvp.m_GeoPoint Is Nothing Then Continue For

        'IN PIXELS
        pt = kvp.m_GeoPoint.ToPixPointF(m_MapCoords)
        ' A ticket is hit when its pixel position is within 5 pixels of the click on both axes,
        ' matching the 11x11 pin square. Overlapping pins can produce several hits.
        If Abs(CInt(pt.X - ptClick.X)) <= 5 AndAlso Abs(CInt(pt.Y - ptClick.Y)) <= 5 Then
          listTickets.Add(kvp.m_DataRow)
        End If
      Next

      ' No hit beeps, one hit opens the ticket directly, and several hits open a chooser.
      ' Auto-refresh is held while a ticket or the chooser is open.
      If listTickets.Count = 0 Then
        Beep()
      ElseIf listTickets.Count = 1 Then
        m_bHoldAutoRefresh = True
        VIEW_TICKET_IR(CType(listTickets.Item(0), DataRow), "MAP")
        m_bHoldAutoRefresh = False
      Else
        'WHEN THERE ARE 2 or more TICKETS
        'Display a dialog that lets the user CHOOSE ONE & VIEW it
        Dim drFinal As DataRow = Nothing
        Dim TicketSelector As New FormMapSelectTicket

        TicketSelector.m_AppData = m_AppData
        TicketSelector.m_TICKETS = listTickets

        m_bHoldAutoRefresh = True
        If TicketSelector.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
          drFinal = TicketSelector.m_SELECTED_TICKET
        End If
        TicketSelector.Dispose()

        If Not drFinal Is Nothing Then
          VIEW_TICKET_IR(drFinal, "MAP")
        End If
        m_bHoldAutoRefresh = False
      End If
    End If
  End Sub

#End Region

#Region "MapZoom Routines - place here for clean separation"

  Private Sub ON_MAP_MOUSE_DOWN(ByRef pt_clicked As MapPoint, ByRef e As System.Windows.Forms.MouseEventArgs)
    Dim FakeZoomPoint As Point
    If (m_MAP_MODE Is Map_CheckTool_Move) Or (m_MAP_MODE Is Map_CheckTool_Select) Then
      ' In state view only the left button starts a drag, and only when none is already in
      ' progress. In map view any button starts one. Each new drag starts a fresh m_ZoomLast
      ' stack.
      If m_ZoomStage = ZoomStage.StateView Then
        If e.Button = Windows.Forms.MouseButtons.Left Then
          If Not m_Zooming Then
            m_Zooming = True
            m_ZoomStart = New Point(m_Map.PointToClient(MousePosition).X, _
                                    m_Map.PointToClient(MousePosition).Y)
            m_ZoomLast = New Stack
          End If
        End If

      ElseIf m_ZoomStage = ZoomStage.MapView Then
        If m_Zooming Then Exit Sub
        m_Zooming = True
        m_ZoomStart = New Point(m_Map.PointToClient(MousePosition).X, _
                                m_Map.PointToClient(MousePosition).Y)
        m_ZoomLast = New Stack
      End If
    End If
  End Sub

#End Region

End Class
