' Handles mouse and page events for the map view and for several list panes of the main form.
' Mouse move either redraws a captured map image offset from the drag start (hand panning) or
' draws an XOR rubber-band rectangle whose four corners are kept on the m_ZoomLast stack. Mouse up
' consumes that stack to recenter, zoom or select tickets, depending on m_MAP_MODE and
' m_ZoomStage. The remaining handlers refresh UI state, open map links, reorder and save clipboard
' items, and print audits or tickets. Audit printing fills m_StringReaderEODAudit before
' PrintDocument1.Print, and the PrintPage handler drains it page by page.
Option Strict Off
Option Explicit On
Imports System.Text

Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.IO

Imports WebTMS.PolyMap

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form


    'm_MAP_MODE always points to the one of three possible values 
    ' in the Toolbar DropdownButton_Map.  

    'PictureBoxMap UI related variables... 

    ''Active Sub Menu control under Map DropDown Menu... 

    'Legacy Variables for Zooming...

    'Used for the HandPan (Moving) functions...

    'Legacy Cursor tool graphics...

    ''Last Clicked ... 


    Private Sub ON_MAP_MOUSE_MOVE(ByRef pt_clicked As MapPoint, ByRef e As System.Windows.Forms.MouseEventArgs)

        'Show the current location...
        UpdateCountyDisplay(pt_clicked)

        ' Latitude (Y) is shown before longitude (X), and both are formatted with a fixed
        ' fractional pattern, so the status panel tracks the cursor on every move.
        Dim strLatLong As String
        strLatLong = String.Format("({0}, {1})", Format(pt_clicked.Y, "##.#####0"), Format(pt_clicked.X, "###.#####0"))

        Panel_LatLong.Text = strLatLong

        'Handle Scrolling / Hand Panning...
        If m_bHandPanning Then
            ' While panning, a cursor outside the picture box leaves the last drawn frame in
            ' place; the real recenter waits for mouse up.
            If e.X < 0 Or e.Y < 0 Or e.X > PictureBoxMap.Width Or e.Y > PictureBoxMap.Height Then
                Exit Sub
            Else
                ' Each move draws the whole captured image shifted by the distance from the press
                ' point. If the drag started at (400,300) and the cursor is now at (450,280), the
                ' image is drawn at (50,-20).
                Dim g_pic As Graphics

                'CREATE A GRAPHICS OBJECT from the PictureBox to draw on...
                g_pic = PictureBoxMap.CreateGraphics()

                'HandPan Image and HandPanStart are initialized in MOUSE_DOWN via the HandPanInit function.
                '
                '     m_HandPanImage                    m_HandPanImage         m_Map.Width x m_Map.Height
                '         |<---->|                          |<---->|           ^
                '         |      |     current position     |      |           |
                '         |      |<-------- e.X, e.Y ------>|      |<------- ^ |
                '         |      |     m_pc.Width/2 -    . -m_pc.Width/2       |
                '         |      |              |        .    |               |
                '         |      |              |        .    |   m_Map.Height/2
                '       * |______|              |        .    |               |
                '                                 offset.    |             - | v
                '         |                                 |               v
                '         |<-------- m_HandPanStart ------->| <---- Where the person originally clicked.

                g_pic.DrawImage(m_HandPanImage, e.X - m_HandPanStart.X, e.Y - m_HandPanStart.Y)
                ' A new Graphics is created and disposed on every move, so no drawing surface is
                ' held between events.
                g_pic.Dispose()
            End If
            ' Panning and rubber-band zooming are exclusive; returning here keeps a pan from also
            ' drawing a zoom rectangle.
            Exit Sub
        End If

        'Handle Selection by Zoom
        Dim NewZoomPoint As Point
        ' Drawing the same XOR line twice restores the pixels underneath, so the previous
        ' rectangle is erased by redrawing it from the stacked corners before the new one is
        ' drawn.
        If m_Zooming Then
            Dim pt1, pt2, pt3, pt4 As Point
            'This should be the default operation with a slightly different rect...
            If m_ZoomLast.Count > 0 Then
                ' Remove the old square ...
                pt1 = m_ZoomLast.Pop()
                ' The stack always holds four points per rectangle, because they are pushed as a
                ' group below, so four pops take exactly one rectangle.
                pt2 = m_ZoomLast.Pop()
                pt3 = m_ZoomLast.Pop()
                pt4 = m_ZoomLast.Pop()

                DrawXorLine(m_Map, pt1, pt2)
                DrawXorLine(m_Map, pt2, pt3)
                DrawXorLine(m_Map, pt3, pt4)
                DrawXorLine(m_Map, pt4, pt1)
            End If


            'Draw the New Square between the new point and the old point...
            NewZoomPoint.X = m_Map.PointToClient(System.Windows.Forms.Control.MousePosition).X
            ' The live mouse position is read again in map-client coordinates instead of using e,
            ' so the rectangle is measured against m_Map.
            NewZoomPoint.Y = m_Map.PointToClient(System.Windows.Forms.Control.MousePosition).Y


            'Maintain a 4:3 or 3:4 ratio.. 

            NewZoomPoint.X = (NewZoomPoint.Y - m_ZoomStart.Y) * (m_Map.Width / m_Map.Height) * Math.Sign(NewZoomPoint.Y - m_ZoomStart.Y) * Math.Sign(NewZoomPoint.X - m_ZoomStart.X) + m_ZoomStart.X

            ' Both branches list the corners as a closed loop starting at m_ZoomStart, so the four
            ' XOR lines below trace the rectangle whichever way the drag went vertically.
            If (NewZoomPoint.Y >= m_ZoomStart.Y) Then
                pt1 = m_ZoomStart
                pt2 = New Point(NewZoomPoint.X, m_ZoomStart.Y)
                pt3 = NewZoomPoint
                pt4 = New Point(m_ZoomStart.X, NewZoomPoint.Y)
            Else
                pt1 = m_ZoomStart
                pt2 = New Point(m_ZoomStart.X, NewZoomPoint.Y)
                pt3 = NewZoomPoint
                pt4 = New Point(NewZoomPoint.X, m_ZoomStart.Y)
            End If

            ' Corners are clamped to the map bounds after the ratio is applied, so a box dragged
            ' past an edge is cut short and can lose its exact aspect ratio.
            If (pt1.X < 0) Then pt1.X = 0
            If (pt2.X < 0) Then pt2.X = 0
            If (pt3.X < 0) Then pt3.X = 0
            If (pt4.X < 0) Then pt4.X = 0
            If (pt1.X > m_Map.Width) Then pt1.X = m_Map.Width
            If (pt2.X > m_Map.Width) Then pt2.X = m_Map.Width
            If (pt3.X > m_Map.Width) Then pt3.X = m_Map.Width
            If (pt4.X > m_Map.Width) Then pt4.X = m_Map.Width

            If (pt1.Y < 0) Then pt1.Y = 0
            If (pt2.Y < 0) Then pt2.Y = 0
            If (pt3.Y < 0) Then pt3.Y = 0
            If (pt4.Y < 0) Then pt4.Y = 0
            If (pt1.Y > m_Map.Height) Then pt1.Y = m_Map.Height
            If (pt2.Y > m_Map.Height) Then pt2.Y = m_Map.Height
            If (pt3.Y > m_Map.Height) Then pt3.Y = m_Map.Height
            If (pt4.Y > m_Map.Height) Then pt4.Y = m_Map.Height


            ' The new rectangle is drawn in XOR so the next move or the mouse up can erase it by
            ' drawing it again.
            DrawXorLine(m_Map, pt1, pt2)
            DrawXorLine(m_Map, pt2, pt3)
            DrawXorLine(m_Map, pt3, pt4)
            DrawXorLine(m_Map, pt4, pt1)


            'Remember the new points...
            m_ZoomLast.Push(pt4)
            ' Pushing in reverse order (pt4 first) means the pops return pt1, pt2, pt3, pt4 in
            ' loop order.
            m_ZoomLast.Push(pt3)
            m_ZoomLast.Push(pt2)
            m_ZoomLast.Push(pt1)

            ' In move mode the NoMove2D cursor is swapped for a zoom cursor during a drag: zoom in
            ' for the left button, zoom out otherwise. This matches how ON_MAP_MOUSE_UP treats the
            ' two buttons in county view.
            If m_MAP_MODE Is Map_CheckTool_Move Then
                If m_Map.Cursor.Equals(System.Windows.Forms.Cursors.NoMove2D) Then
                    If e.Button = Windows.Forms.MouseButtons.Left Then
                        m_Map.Cursor = m_MapCursor_ZoomIn
                    Else
                        m_Map.Cursor = m_MapCursor_ZoomOut
                    End If
                End If
            End If
            'End Zoom Redraw... Exit
        End If

    End Sub
    ''' <summary>
    ''' Completes the gesture started on mouse down: hand pan, then move-mode zoom or recenter, then
    ''' ticket selection, then the county zoom tool, chosen in that order.
    ''' </summary>
    Private Sub ON_MAP_MOUSE_UP(ByRef pt_clicked As MapPoint, ByRef e As System.Windows.Forms.MouseEventArgs)
        '////////////////////////////////////////////
        ' State and County View : Zoom in / out or Drive Point To Center.
        '-----------------------------------------------------------------------------------
        If m_bHandPanning Then
            Dim dMapPX As Double
            Dim dMapPY As Double
            ' The new center is the screen center minus the drag offset. With a width of 800, a
            ' press at x=400 and a release at x=500, the center pixel becomes 400-100=300, so the
            ' view moves to show what lay left of center. That pixel is converted to longitude
            ' with the current coordinates.
            dMapPX = m_MapCoords.XpixToLon(PictureBoxMap.Width / 2 - (e.X - m_HandPanStart.X))
            dMapPY = m_MapCoords.YpixToLat(PictureBoxMap.Height / 2 - (e.Y - m_HandPanStart.Y))

            HELPER_MAP_QuickMapZoom(False, m_szMAP_State, m_szMAP_County, dMapPY, dMapPX, m_nAltitude.ToString(), PictureBoxMap, m_MapCoords)
            ' The pan cursor is restored and the flag is cleared, so the next mouse move is not
            ' treated as a pan.
            PictureBoxMap.Cursor = Cursors.NoMove2D
            m_bHandPanning = False

        ElseIf m_MAP_MODE Is Map_CheckTool_Move Then

            ' In state view only the left button acts; any other button release leaves the zoom
            ' state unchanged.
            If m_ZoomStage = ZoomStage.StateView Then
                'State View...

                If Not e.Button = Windows.Forms.MouseButtons.Left Then
                    'Do nothing.
                    Exit Sub
                End If

                ' These locals receive the popped rectangle corners, which are then turned into
                ' map points.
                Dim dy As Double
                Dim dx As Double
                Dim p_LastZoomPoint As Point
                Dim p_LastZoompoint2 As Point
                Dim p_LastZoompoint3 As Point
                Dim p_LastZoompoint4 As Point

                ' m_Zooming is cleared before any early exit below, so even a rejected rectangle
                ' ends the drag.
                If m_Zooming Then
                    m_Zooming = False
                    m_Map.Cursor = Cursors.NoMove2D

                    ' An empty stack means the mouse never moved with the button down. The click
                    ' then recenters: the bounds are shifted by the click's offset from the
                    ' current center, and the existing per-pixel scales (XtoLon, YtoLat) are kept,
                    ' so the zoom level stays the same.
                    If m_ZoomLast.Count = 0 Then
                        'DEFAULT CLICK - MOVE
                        dy = pt_clicked.Y - m_MapCoords.CenterY
                        dx = pt_clicked.X - m_MapCoords.CenterX
                        m_MapCoords = New MapCoordinates(m_MapCoords.Top + dy, m_MapCoords.Bottom + dy, m_MapCoords.Left + dx, m_MapCoords.Right + dx, m_MapCoords.XtoLon, m_MapCoords.YtoLat)
                        HELPER_MAP_Zoom_State(False)
                        Exit Sub
                    Else
                        ' The rectangle is erased from the screen before the map is redrawn.
                        If m_ZoomLast.Count > 0 Then
                            p_LastZoomPoint = m_ZoomLast.Pop()
                            p_LastZoompoint2 = m_ZoomLast.Pop()
                            p_LastZoompoint3 = m_ZoomLast.Pop()
                            p_LastZoompoint4 = m_ZoomLast.Pop()
                            DrawXorLine(m_Map, p_LastZoomPoint, p_LastZoompoint2)
                            DrawXorLine(m_Map, p_LastZoompoint2, p_LastZoompoint3)
                            DrawXorLine(m_Map, p_LastZoompoint3, p_LastZoompoint4)
                            DrawXorLine(m_Map, p_LastZoompoint4, p_LastZoomPoint)
                        End If
                        ' The pixel corners are converted to map coordinates through the current
                        ' m_MapCoords, and their polygon extent gives the geographic target box.
                        Dim mppts As MapPoints = New MapPoints()
                        mppts.Add(New MapPoint(p_LastZoomPoint, m_MapCoords))
                        mppts.Add(New MapPoint(p_LastZoompoint2, m_MapCoords))
                        mppts.Add(New MapPoint(p_LastZoompoint3, m_MapCoords))
                        mppts.Add(New MapPoint(p_LastZoompoint4, m_MapCoords))
                        Dim zoomBounds As MapPoly = New MapPoly(New MapParts(mppts))

                        Dim r As MapRect = zoomBounds.Extent

                        ' HeightInMiles times 1609.344 gives meters. The value is rounded, then
                        ' scaled by 0.65 into an estimate that is only compared against the 50
                        ' threshold below.
                        Dim dEstHeight As Double = Math.Round(r.HeightInMiles() * 1609.344) * 0.65
                        Dim dEstWidth As Double = Math.Round(r.WidthInMiles() * 1609.344) * 0.65

                        ' A box whose estimate is below 50 on either side is ignored. Because the
                        ' rectangle was already erased and m_Zooming cleared, the view just stays
                        ' as it was.
                        If dEstHeight < 50 Then Exit Sub
                        If dEstWidth < 50 Then Exit Sub
                        Dim dxx As Double
                        Dim dyy As Double

                        ' The new per-pixel scale is the box's geographic width and height divided
                        ' by the map's pixel size, so the box fills the picture.
                        dxx = r.Width() / m_Map.Width
                        dyy = r.Height() / m_Map.Height

                        m_MapCoords = New MapCoordinates(r.Top, r.Bottom, r.Left, r.Right, dxx, dyy)

                        HELPER_MAP_Zoom_State(False)
                    End If
                End If
                ' State view returns here in every case; the zoom helpers have already redrawn the
                ' map.
                Exit Sub


            ElseIf m_ZoomStage = ZoomStage.MapView Then
                'COUNTY VIEW...

                Dim p_LastZoomPoint As Point
                ' County view zooms by altitude through HELPER_MAP_QuickMapZoom rather than by
                ' rebuilding m_MapCoords.
                Dim p_LastZoompoint2 As Point
                Dim p_LastZoompoint3 As Point
                Dim p_LastZoompoint4 As Point
                ' As in state view, the drag flag and cursor are reset first, so every exit below
                ' leaves a clean state.
                If m_Zooming Then
                    m_Zooming = False
                    m_Map.Cursor = Cursors.NoMove2D

                    If m_ZoomLast.Count = 0 Then
                        ' A plain click recenters on the live mouse position at the current
                        ' altitude.
                        HELPER_MAP_QuickMapZoom(False, m_szMAP_State, m_szMAP_County, m_MapCoords.YpixToLat(m_Map.PointToClient(System.Windows.Forms.Control.MousePosition).Y), m_MapCoords.XpixToLon(m_Map.PointToClient(System.Windows.Forms.Control.MousePosition).X), m_nAltitude.ToString(), m_Map, m_MapCoords)
                        Exit Sub
                    Else
                        ' The rubber band is erased by redrawing it in XOR before the zoom is
                        ' worked out.
                        If m_ZoomLast.Count > 0 Then
                            p_LastZoomPoint = m_ZoomLast.Pop()
                            p_LastZoompoint2 = m_ZoomLast.Pop()
                            p_LastZoompoint3 = m_ZoomLast.Pop()
                            p_LastZoompoint4 = m_ZoomLast.Pop()
                            DrawXorLine(m_Map, p_LastZoomPoint, p_LastZoompoint2)
                            DrawXorLine(m_Map, p_LastZoompoint2, p_LastZoompoint3)
                            DrawXorLine(m_Map, p_LastZoompoint3, p_LastZoompoint4)
                            DrawXorLine(m_Map, p_LastZoompoint4, p_LastZoomPoint)
                        End If
                        ' The corners become a map polygon whose extent r gives both the target
                        ' center and the size used to pick an altitude.
                        Dim mppts As MapPoints = New MapPoints()
                        mppts.Add(New MapPoint(p_LastZoomPoint, m_MapCoords))
                        mppts.Add(New MapPoint(p_LastZoompoint2, m_MapCoords))
                        mppts.Add(New MapPoint(p_LastZoompoint3, m_MapCoords))
                        mppts.Add(New MapPoint(p_LastZoompoint4, m_MapCoords))
                        Dim zoomBounds As MapPoly = New MapPoly(New MapParts(mppts))

                        Dim r As MapRect = zoomBounds.Extent

                        ' Each estimate is the box size in meters, rounded and scaled by 0.65;
                        ' both are checked against 50 below.
                        Dim dEstHeight As Double = Math.Round(r.HeightInMiles() * 1609.344) * 0.65
                        Dim dEstWidth As Double = Math.Round(r.WidthInMiles() * 1609.344) * 0.65

                        ' A rectangle smaller than 50 on either side is handled like a click:
                        ' recenter under the mouse without changing altitude.
                        If dEstHeight < 50 OrElse dEstWidth < 50 Then
                            'Drag out something too small... 
                            '->ZOOM IN ONE FACTOR (Center)
                            HELPER_MAP_QuickMapZoom(False, m_szMAP_State, m_szMAP_County, m_MapCoords.YpixToLat(m_Map.PointToClient(Control.MousePosition).Y), m_MapCoords.XpixToLon(m_Map.PointToClient(Control.MousePosition).X), m_nAltitude.ToString(), m_Map, m_MapCoords)
                            Exit Sub
                        Else

                            ' With Option Strict Off, Double results are narrowed to Integer on
                            ' assignment here.
                            Dim nNewAltitute As Integer
                            If e.Button = Windows.Forms.MouseButtons.Left Then
                                ' Left button: the altitude is taken from the estimated box
                                ' height, with a floor of 100. For a box 0.5 miles tall:
                                ' round(804.672)=805, times 0.65 is 523.25, and CInt gives 523.
                                nNewAltitute = CInt(dEstHeight)
                                'Set a Minimum Altitude.
                                If nNewAltitute < 100 Then nNewAltitute = 100
                            Else
                                'Figure out how small this is and divide it down by that factor. 
                                '->SIMPLE FACTOR ZOOM OUT
                                nNewAltitute = Math.Round(m_nAltitude + m_nAltitude * (r.HeightInMiles() * 1609.344) / 100)
                                If nNewAltitute > 250000 Then nNewAltitute = 250000
                            End If


                            ' The altitude is stored before the call, so the request and later
                            ' zooms use the new value.
                            m_nAltitude = nNewAltitute

                            ' The zoom is centered on the middle of the dragged box, not on where
                            ' the mouse was released.
                            HELPER_MAP_QuickMapZoom(False, m_szMAP_State, m_szMAP_County, r.Center().Y, r.Center().X, m_nAltitude.ToString(), m_Map, m_MapCoords)
                        End If
                    End If

                End If
                ' County view refreshes UI state after any release, including one where m_Zooming
                ' was already false.
                UpdateUI()
                Exit Sub

            End If

        ElseIf m_MAP_MODE Is Map_CheckTool_Select Then
            'MOVE TICKET SELECTION AREA...
            '-----------------------------------------------------------------------------------
            Dim p_LastZoomPoint As Point
            ' In select mode the rectangle picks tickets instead of changing the view.
            Dim p_LastZoomPoint2 As Point
            Dim p_LastZoomPoint3 As Point
            Dim p_LastZoomPoint4 As Point
            ' Selection happens only when a drag was in progress; otherwise the release is
            ' ignored.
            If m_Zooming Then
                'Issue a Query for all tickets in this area...

                m_Zooming = False
                ' A click with no drag forms no rectangle, so no query is made.
                If m_ZoomLast.Count = 0 Then
                    'Dont Do anything.  No Rectangle was formed.
                    'Default click - no action...
                    Exit Sub

                ElseIf m_ZoomLast.Count > 0 Then
                    ' The four corners are popped and the rectangle is erased before the selection
                    ' is made.
                    p_LastZoomPoint = m_ZoomLast.Pop()
                    p_LastZoomPoint2 = m_ZoomLast.Pop()
                    p_LastZoomPoint3 = m_ZoomLast.Pop()
                    p_LastZoomPoint4 = m_ZoomLast.Pop()
                    DrawXorLine(m_Map, p_LastZoomPoint, p_LastZoomPoint2)
                    DrawXorLine(m_Map, p_LastZoomPoint2, p_LastZoomPoint3)
                    DrawXorLine(m_Map, p_LastZoomPoint3, p_LastZoomPoint4)
                    DrawXorLine(m_Map, p_LastZoomPoint4, p_LastZoomPoint)
                End If

                ' The corners are converted through m_MapCoords so the selection polygon is in map
                ' coordinates, the same space as the tickets.
                Dim mppts As MapPoints = New MapPoints
                mppts.Add(New MapPoint(p_LastZoomPoint, m_MapCoords))
                mppts.Add(New MapPoint(p_LastZoomPoint2, m_MapCoords))
                mppts.Add(New MapPoint(p_LastZoomPoint3, m_MapCoords))
                mppts.Add(New MapPoint(p_LastZoomPoint4, m_MapCoords))
                Dim zoomBounds As MapPoly = New MapPoly(New MapParts(mppts))

                'Necessary to convert back to the Map Coordinate system...

                HELPER_MAP_SELECT_TICKETS(zoomBounds, m_bShiftKeyDown)
                ' The UI is refreshed and the map is invalidated after selecting, so a repaint
                ' shows the new selection.
                UpdateUI()
                ' Invalidate queues a full repaint of m_Map.
                m_Map.Invalidate()
            End If


        ElseIf m_MAP_MODE Is Map_CheckTool_Zoom_County Then
            'SIMPLE COUNTY ZOOM...
            '-----------------------------------------------------------------------------------
            If (m_ZoomStage = ZoomStage.StateView) Then

                ' The county tool works only in state view. It zooms to the county polygon
                ' currently recorded in m_UCD_LastMatch, and does nothing when that is Nothing.
                If (m_ZoomStage = ZoomStage.StateView) Then
                    If m_UCD_LastMatch Is Nothing Then Exit Sub
                    HELPER_MAP_ZoomCounty(m_szMAP_State, m_UCD_LastMatch.m_Poly.Name)
                    UpdateUI()
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' A change of selection only re-evaluates toolbar and control state.
    ''' </summary>
    Private Sub ListView_EOD_Audits_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_EOD_Audits.SelectedIndexChanged
        UpdateUI()
    End Sub

    ''' <summary>
    ''' A double-click acts like the View toolbar button, but only if UpdateUI left that button
    ''' enabled for the current selection.
    ''' </summary>
    Private Sub ListView_EOD_Audits_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView_EOD_Audits.DoubleClick
        UpdateUI()
        If Toolbar_Tool_View.Enabled Then Toolbar_Tool_View_Click(Nothing, Nothing)
    End Sub

    Private Sub ListView_EOD_Audits_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ListView_EOD_Audits.KeyPress
        ' The character code is compared with Keys values. Keys.Enter (13) and Keys.Space (32)
        ' equal the carriage-return and space character codes, so either key opens the audit.
        If Asc(e.KeyChar) = Keys.Enter Or Asc(e.KeyChar) = Keys.Space Then
            UpdateUI()
            If Toolbar_Tool_View.Enabled Then Toolbar_Tool_View_Click(Nothing, Nothing)
        End If
    End Sub


    ''' <summary>
    ''' Refresh is skipped during initial startup and when the selection is cleared, so filling the
    ''' combo box does not trigger loads.
    ''' </summary>
    Private Sub ComboBoxEODAuditMonth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxEODAuditMonth.SelectedIndexChanged
        If Me.m_bInitialStartup Then Exit Sub
        If ComboBoxEODAuditMonth.SelectedItem Is Nothing Then Exit Sub
        REFRESH_EOD_Audits()
    End Sub

    ''' <summary>
    ''' Prints all selected audits as one document, with a form-feed line between audits so each one
    ''' starts a new page.
    ''' </summary>
    Private Sub btnPrintEODAudits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintEODAudits.Click


        ' The same PrinterSettings instance is given to the dialog and later to PrintDocument1, so
        ' the user's choices carry into the print job.
        Dim printerSettings As New System.Drawing.Printing.PrinterSettings
        PrintDialog1.PrinterSettings = printerSettings
        Dim dr As DialogResult = PrintDialog1.ShowDialog(Me)
        ' Cancelling the dialog prints nothing.
        If Not (dr = DialogResult.OK) Then Exit Sub

        PrintDocument1.PrinterSettings = printerSettings

        Dim ticket As CEOD_Audit_View
        Dim szBuilder As New System.Text.StringBuilder
        Dim lvi As ListViewItem
        For Each lvi In Me.ListView_EOD_Audits.SelectedItems
            ticket = CType(lvi.Tag, CEOD_Audit_View)

            ' A separator goes only between audits: a form feed on its own line, because the
            ' previous audit already ended with CRLF. PrintPage breaks the page when it reads that
            ' line.
            If szBuilder.Length > 0 Then
                szBuilder.Append(ControlChars.FormFeed)
                szBuilder.Append(Chr(13) & Chr(10))
            End If
            szBuilder.Append(ticket.m_eod_audit.Trim() + Chr(13) & Chr(10))
        Next
        ' PrintPage reads from this reader. It must be set before Print runs and is cleared in
        ' Finally once printing ends or fails. With no selected items the reader is empty and the
        ' first page ends at once.
        m_StringReaderEODAudit = New System.IO.StringReader(szBuilder.ToString())

        Try
            Me.PrintDocument1.DocumentName = "WebTMS EOD Audit"
            ' Print raises PrintPage once per page until HasMorePages is False.
            Me.PrintDocument1.Print()
        Catch ex As Exception
            MsgBox("Exception Printing Ticket:" + vbCrLf + vbCrLf + ex.Message, MsgBoxStyle.Exclamation)
        Finally
            ' The reader is released whether or not printing succeeded.
            m_StringReaderEODAudit = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' The account is passed only when exactly one summary row is selected; otherwise the admin
    ''' view opens with an empty account string.
    ''' </summary>
    Private Sub btnLocatorSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLocatorSettings.Click
        Dim szLocatorAccount As String = ""
        If ListViewSummary.SelectedItems.Count = 1 Then
            Dim lvi As ListViewItem = ListViewSummary.SelectedItems(0)
            Dim lw As CLocatorWorkload = CType(lvi.Tag, CLocatorWorkload)
            szLocatorAccount = lw.m_account
        End If
        HELPER_Display_ADMIN_Users(szLocatorAccount)
    End Sub

    Private Sub ListViewSummary_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewSummary.SelectedIndexChanged
        UpdateUI()
    End Sub

    Private Sub ComboBox_Welcome_LocalAreaFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Welcome_LocalAreaFilter.SelectedIndexChanged
        ' Changing the local-area filter rebuilds the locator overview immediately.
        UPDATE_OverviewLocators()
    End Sub

    ''' <summary>
    ''' The startup flag and null selection checks match the audit month combo, so the event log is
    ''' not reloaded while controls are being filled.
    ''' </summary>
    Private Sub ComboBoxEvents_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxEvents.SelectedIndexChanged
        If Me.m_bInitialStartup Then Exit Sub
        If ComboBoxEvents.SelectedItem Is Nothing Then Exit Sub
        REFRESH_EventLog()
    End Sub

    ''' <summary>
    ''' Double-click and Enter both open the selected report through the View toolbar handler.
    ''' </summary>
    Private Sub ListViewReports_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewReports.DoubleClick
        Toolbar_Tool_View_Click(Nothing, Nothing)
    End Sub
    Private Sub ListViewReports_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListViewReports.KeyDown
        If e.KeyCode = Keys.Enter Then
            Toolbar_Tool_View_Click(Nothing, Nothing)
            ' Handled is set after Enter so the key is not processed again by the list view.
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' A change of clipboard selection updates which buttons are enabled.
    ''' </summary>
    Private Sub ListView_Clipboard_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView_Clipboard.SelectedIndexChanged
        UpdateUI()
    End Sub

    Private Sub ListView_Clipboard_DoubleClick(sender As Object, e As System.EventArgs) Handles ListView_Clipboard.DoubleClick
        UpdateUI()
        If Toolbar_Tool_View.Enabled Then Toolbar_Tool_View_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' With one ticket the address is sent as a map search, with spaces turned into plus signs for
    ''' the query string. With two tickets a directions link is built between their addresses. Any
    ''' other count does nothing.
    ''' </summary>
    Private Sub btnClipboard_GoogleMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClipboard_GoogleMap.Click
        Dim n_selected As Integer = ListView_Clipboard.SelectedItems.Count
        If n_selected = 1 Then
            Dim lvi As ListViewItem = ListView_Clipboard.SelectedItems(0)
            Dim ticket As CClipboardTicket = CType(lvi.Tag, CClipboardTicket)
            Dim szAddress As String = ticket.GetTicketAddress()

            szAddress = szAddress.Replace(" ", "+")
            Dim szURL As String = String.Format("http://www.google.com/maps?hl=en&tab=wl&q={0}", szAddress)
            CMUtility.OpenURL(szURL)

        ElseIf n_selected = 2 Then
            'GoogleMap does not currently show Intersections, so show directions between the two addresses.
            Dim lvi1 As ListViewItem = ListView_Clipboard.SelectedItems(0)
            Dim lvi2 As ListViewItem = ListView_Clipboard.SelectedItems(1)

            Dim tkt1 As CClipboardTicket = CType(lvi1.Tag, CClipboardTicket)
            Dim tkt2 As CClipboardTicket = CType(lvi2.Tag, CClipboardTicket)
            ' A raw & would end the query parameter early and split the address, so it is replaced
            ' with a dash.
            Dim strAddress1 As String = tkt1.GetTicketAddress().Replace("&", "-")
            Dim strAddress2 As String = tkt2.GetTicketAddress().Replace("&", "-")

            Dim szURL As String = String.Format("http://www.google.com/maps?f=d&hl=en&saddr={0}&daddr={1}", strAddress1, strAddress2)
            CMUtility.OpenURL(szURL)
        End If
    End Sub

    ''' <summary>
    ''' The sticky flag is written to the ticket only when exactly one item is selected. With none
    ''' or several selected, toggling the box changes no ticket.
    ''' </summary>
    Private Sub CheckBoxClipboardSticky_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxClipboardSticky.CheckedChanged
        If ListView_Clipboard.SelectedItems.Count = 1 Then
            Dim ticket As CClipboardTicket = CType(ListView_Clipboard.SelectedItems(0).Tag, CClipboardTicket)
            ticket.m_bKeepOnClipboard = CheckBoxClipboardSticky.Checked
        End If
    End Sub

    ''' <summary>
    ''' Each move button reorders the ListView first, then copies that order into the clipboard
    ''' model and saves it. The list is treated as the source of the order.
    ''' </summary>
    Private Sub btnClipboard_MoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClipboard_MoveUp.Click
        If ListView_Clipboard.SelectedItems.Count <> 1 Then Exit Sub

        Dim lvi As ListViewItem = ListView_Clipboard.SelectedItems(0)
        Dim idx As Integer = lvi.Index

        ' The top item cannot move up, so nothing changes and nothing is saved.
        If idx > 0 Then
            ' The item is removed before it is re-inserted, because a ListViewItem can belong to
            ' only one position. It is then reselected and scrolled into view.
            lvi.Remove()
            ListView_Clipboard.Items.Insert(idx - 1, lvi)
            lvi.Selected = True
            lvi.EnsureVisible()
            ' The model order is rebuilt from the list's current order, then saved by
            ' CLIPBOARD_SAVE.
            Me.m_AppData.m_CLIPBOARD.UpdateItemOrder(Me.ListView_Clipboard)
            Me.m_AppData.CLIPBOARD_SAVE()
        End If
    End Sub

    Private Sub btnClipboard_MoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClipboard_MoveDown.Click
        If ListView_Clipboard.SelectedItems.Count <> 1 Then Exit Sub

        Dim lvi As ListViewItem = ListView_Clipboard.SelectedItems(0)
        Dim idx As Integer = lvi.Index
        Dim maxIDX As Integer = ListView_Clipboard.Items.Count - 1

        ' The last item cannot move down; maxIDX is the last valid index.
        If idx < maxIDX Then
            lvi.Remove()
            ListView_Clipboard.Items.Insert(idx + 1, lvi)
            lvi.Selected = True
            lvi.EnsureVisible()
            Me.m_AppData.m_CLIPBOARD.UpdateItemOrder(Me.ListView_Clipboard)
            Me.m_AppData.CLIPBOARD_SAVE()
        End If
    End Sub

    Private Sub btnClipboard_MoveTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClipboard_MoveTop.Click
        If ListView_Clipboard.SelectedItems.Count <> 1 Then Exit Sub

        Dim lvi As ListViewItem = ListView_Clipboard.SelectedItems(0)
        Dim idx As Integer = lvi.Index

        ' An item already at index 0 is left alone.
        If idx > 0 Then
            lvi.Remove()
            ListView_Clipboard.Items.Insert(0, lvi)
            lvi.Selected = True
            lvi.EnsureVisible()
            Me.m_AppData.m_CLIPBOARD.UpdateItemOrder(Me.ListView_Clipboard)
            Me.m_AppData.CLIPBOARD_SAVE()
        End If
    End Sub

    Private Sub btnClipboard_MoveBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClipboard_MoveBottom.Click
        If ListView_Clipboard.SelectedItems.Count <> 1 Then Exit Sub

        Dim lvi As ListViewItem = ListView_Clipboard.SelectedItems(0)
        Dim idx As Integer = lvi.Index
        Dim maxIDX As Integer = ListView_Clipboard.Items.Count - 1

        ' Add appends at the end, so the item becomes last whatever its old index was.
        If idx < maxIDX Then
            lvi.Remove()
            ListView_Clipboard.Items.Add(lvi)
            lvi.Selected = True
            lvi.EnsureVisible()
            Me.m_AppData.m_CLIPBOARD.UpdateItemOrder(Me.ListView_Clipboard)
            Me.m_AppData.CLIPBOARD_SAVE()
        End If
    End Sub

    ''' <summary>
    ''' Shared by all five clipboard buttons: the background turns silver when a button is disabled
    ''' and white when it is enabled.
    ''' </summary>
    Private Sub btnClipboard_Move_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClipboard_MoveBottom.EnabledChanged, btnClipboard_MoveTop.EnabledChanged, btnClipboard_MoveDown.EnabledChanged, btnClipboard_MoveUp.EnabledChanged, btnClipboard_GoogleMap.EnabledChanged
        Dim ctl As Control = CType(sender, Control)
        If ctl.Enabled Then
            ctl.BackColor = Color.White
        Else
            ctl.BackColor = Color.Silver
        End If
    End Sub

    Private Sub ListView_MailQueue_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView_MailQueue.SelectedIndexChanged
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Shows the print dialog and then FormPrintTickets, which receives the chosen settings and
    ''' ticket list. m_bHoldAutoRefresh is set for the whole time either dialog is open.
    ''' </summary>
    Private Sub PRINT_TICKETS(ByVal szSource As String, ByRef ARR_TICKETS As ArrayList)
        Dim printerSettings As New Printing.PrinterSettings
        PrintDialog1.PrinterSettings = printerSettings
        m_bHoldAutoRefresh = True

        'Theory is to pop the dlogbox and then open the printer.  
        Dim dr As DialogResult = PrintDialog1.ShowDialog(Me)
        If dr = DialogResult.OK Then
            'We need to print the tickets now. 
            Dim dlg As New FormPrintTickets
            dlg.m_AppData = Me.m_AppData
            ' The source string decides, through IsArchiveSearchTicket, whether the print form
            ' treats the tickets as archived.
            dlg.m_bArchive = IsArchiveSearchTicket(szSource)
            dlg.m_PrinterSettings = printerSettings
            dlg.m_TicketData = ARR_TICKETS
            dlg.m_szSource = szSource
            dlg.ShowDialog(Me)
            dlg.Dispose()
        End If

        ' Auto refresh is resumed whether or not the user confirmed printing.
        m_bHoldAutoRefresh = False
    End Sub
    ''' <summary>
    ''' Prints one page of m_StringReaderEODAudit. A page ends when the page is full, at a form-feed
    ''' line, or at the end of the text.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        CMUtility.ScalePrintTextForMono(sender, e)
        Dim linesPerPage As Single = 0
        Dim count As Integer = 0
        Dim leftMargin As Single = e.MarginBounds.Left
        Dim topMargin As Single = e.MarginBounds.Top
        Dim line As String = Nothing

        Dim yPos As Single = 0

        ' Create font and brush.
        Dim printFont As New Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point)
        Dim myBrush As New SolidBrush(Color.Black)

        ' Calculate the number of lines per page.
        linesPerPage = e.MarginBounds.Height / printFont.GetHeight(e.Graphics)

        ' Print each line of the audit text.
        e.HasMorePages = True
        ' HasMorePages starts True, so a page that fills up before any terminator is followed by
        ' another page that keeps reading where this one stopped.
        While count < linesPerPage
            line = m_StringReaderEODAudit.ReadLine()
            ' End of text ends the job and closes the reader.
            If line Is Nothing Then
                ' No more lines.
                e.HasMorePages = False
                m_StringReaderEODAudit.Close()
                Exit While
            ElseIf line.IndexOf(ControlChars.FormFeed) >= 0 Then
                e.HasMorePages = True
                Exit While
            End If

            ' Calculate the next line position based on
            ' the height of the font according to the printer being used
            yPos = topMargin + (count * printFont.GetHeight(e.Graphics))

            ' Draw the next line
            e.Graphics.DrawString(line, printFont, myBrush, leftMargin, yPos, New StringFormat())
            count += 1
        End While

        ' The font and brush are created per page and disposed here.
        printFont.Dispose()
        myBrush.Dispose()
    End Sub

End Class
