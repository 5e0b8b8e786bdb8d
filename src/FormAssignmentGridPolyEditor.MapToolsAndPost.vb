' Handles mouse input on the map picture box, the map tool buttons and the menu, and the save step
' for the grid selection editor. m_MAP_MODE decides what a mouse move or release does: it can
' track a grid selection, draw a measuring rubber band, or drag a zoom rectangle that sets a new
' view. The XOR-drawn rubber band and rectangle are kept on the m_LastLine and m_ZoomLast stacks
' so the next event can redraw them and erase them. m_bZooming and m_bGridSelectActive tie a drag
' to its release and are cleared on mouse up. Saving checks for modified grids, sends new and
' deleted ones through POST_CHANGES and its post dialog, and closes with OK only after a
' successful post or a confirmed no-change exit.
Imports WebTMS.PolyMap

Partial Public Class FormAssignmentGridPolyEditor
    Inherits System.Windows.Forms.Form

#Region " Private Enums "

    ' ===============
    ' GridSelect Tool
    ' ===============

    ' ==============
    ' Local Map Info
    ' ==============

    ' =================
    ' Measure Distances
    ' =================

    ' =================================================
    ' KLUDGER - this should be in a MapMode_Move object
    ' =================================================

    ' =============
    ' Map Functions
    ' =============
    Private Enum MapMode
        ''' <summary>
        ''' Only GridSelect, Move and Measure get mouse handling in this file; the other modes are
        ''' only set by their tool buttons.
        ''' </summary>
        Mode_GridSelect
        Mode_Move
        Mode_NearPoint
        Mode_PlaceID
        Mode_InterGet

        ''' <summary>
        ''' Measure and Bullseye are switched on by the CheckTool_Measure and CheckTool_Bullseye
        ''' buttons.
        ''' </summary>
        Mode_Measure
        Mode_Bullseye
    End Enum
#End Region

#Region " Map Event Pump "
    ''' <summary>
    ''' Runs on every pointer move over the map. Once the map is loaded it always refreshes the
    ''' lat/lon label, then branches on m_MAP_MODE to update the live grid selection, the measure
    ''' rubber band or the zoom rectangle.
    ''' </summary>
    Private Sub PictureBoxMap_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxMap.MouseMove
        If (m_bMapTabInitialized = False) Then
            Return
        End If

        ' don't allow console functions is map has not been loaded
        If (m_Map.Image Is Nothing) Then
            Return
        End If

        ' This function only displays the lat/lon position of the mouse-pointer
        ' at the bottom of the map...
        Dim nPointLon As Double = m_MapCoords.Left + e.X * m_MapCoords.XtoLon
        ' Pixels convert linearly from the top-left corner, and latitude falls as Y grows because
        ' screen Y points down; e.g. Top 40.0, YtoLat 0.001 and e.Y 250 give 39.75.
        Dim nPointLat As Double = m_MapCoords.Top - e.Y * m_MapCoords.YtoLat

        ' Update Lat/Lon Coordinates
        Me.Label_LatLong.Text = String.Format("( {0}, {1} )", Format(nPointLat, "##.#####0"), Format(nPointLon, "###.#####0"))

        ' check map mode...
        If (m_MAP_MODE = MapMode.Mode_GridSelect) Then

            ' ==================================================================
            ' KLUDGER - only resize grid if the m_bGridSelectActive is set
            '           (between mouse down -> mouse up action
            ' ==================================================================
            If (m_bGridSelectActive = True) Then
                ' The pointer reaches the grid-select helper only while m_bGridSelectActive is
                ' set. Mouse up and leaving the map clear it, so the selection follows the pointer
                ' only during the drag.
                Dim mpCurrent As New MapPoint(nPointLon, nPointLat)
                HELPER_MAP_GridSelectProcess(mpCurrent, False)
            End If
        ElseIf (m_MAP_MODE = MapMode.Mode_Measure) Then

            Dim mlsSegment As MapLineSegment
            Dim mlsOverAllDistance As MapLineSegment
            Dim nSegmentLengthInMiles As Double

            Dim ptDraw As New System.Drawing.Point
            Dim ptLast As New System.Drawing.Point

            ' m_Distances holds the fixed measure vertices as screen points, indexed from 1, with
            ' Item(Count) the latest. With no vertex there is nothing to anchor a rubber band, so
            ' the handler does nothing.
            If (m_Distances.Count > 0) Then
                Dim i As Integer

                ' 1. erase any lines from cursor (if any)
                While (m_LastLine.Count > 0)
                    ' The ends were pushed as start then cursor, so they pop in reverse. Drawing
                    ' the same XOR line a second time restores the pixels under it, and the pops
                    ' must stay paired or the wrong line is redrawn.
                    ptLast = m_LastLine.Pop()
                    ptDraw = m_LastLine.Pop()
                    DrawXorLine(m_Map, ptDraw, ptLast)
                End While

                ' ===================
                ' 2. Draw NEW Cursor
                ' ===================
                ptDraw = m_Distances.Item(m_Distances.Count)
                ' The live segment runs from the last fixed vertex to the pointer, taken from
                ' MousePosition in map client coordinates rather than from e.
                ptLast.X = m_Map.PointToClient(MousePosition).X
                ptLast.Y = m_Map.PointToClient(MousePosition).Y
                DrawXorLine(m_Map, ptDraw, ptLast)

                ' Both ends are kept so the next move can erase exactly this line before drawing
                ' the new one.
                m_LastLine.Push(ptDraw)
                m_LastLine.Push(ptLast)

                ' ===========================
                ' 3. Calculate CURRENT LINE
                ' ===========================
                mlsSegment = New MapLineSegment(ptDraw, ptLast, m_MapCoords)
                ' Rounded to three decimals before it is shown and before it is added, so the
                ' total is a sum of rounded legs.
                nSegmentLengthInMiles = Math.Round(mlsSegment.LengthInMiles, 3)                    ' in miles

                ' ==========================
                ' 4. Calculate OverallLine
                '    (previous segements +
                '    Current Line Segment)
                ' ==========================
                If (m_Distances.Count > 1) Then
                    ' The total starts with the live segment and adds each fixed leg between
                    ' vertices i and i+1; e.g. three vertices add legs 1–2 and 2–3.
                    Dim nTotalLengthInMiles As Double = nSegmentLengthInMiles
                    For i = 1 To m_Distances.Count - 1
                        mlsOverAllDistance = New MapLineSegment(m_Distances.Item(i), m_Distances.Item(i + 1), m_MapCoords)
                        nTotalLengthInMiles = nTotalLengthInMiles + Math.Round(mlsOverAllDistance.LengthInMiles, 3)
                    Next i

                    ' Miles are shown to two decimals and feet as miles times 5280 with no
                    ' decimals; e.g. 0.25 mi shows as "0.25 mi ( 1,320 ft )".
                    SET_MAP_INFO_LABEL(String.Format("Segment: {0} mi ( {1} ft ) - Total: {2} mi ( {3} ft )", _
                        Format(nSegmentLengthInMiles, "#0.00"), _
                        Format(nSegmentLengthInMiles * 5280, "##,##0"), _
                        Format(nTotalLengthInMiles, "#0.00"), _
                        Format(nTotalLengthInMiles * 5280, "##,##0")))
                Else

                    ' With a single vertex there are no fixed legs yet, so only the live segment
                    ' is reported.
                    SET_MAP_INFO_LABEL(String.Format("Segment: {0} mi ( {1} ft )", _
                        Format(nSegmentLengthInMiles, "#0.00"), _
                        Format(nSegmentLengthInMiles * 5280, "##,##0")))
                End If


                ' ============
                ' 5. PAINT MAP
                ' ============
                If (m_Distances.Count > 1) Then
                    For i = 1 To m_Distances.Count - 1
                        Dim ptP1 As Point = m_Distances.Item(i)
                        Dim ptP2 As Point = m_Distances.Item(i + 1)
                        ' Fixed legs are painted in solid 3-pixel yellow on m_pGRAPHICS rather
                        ' than XOR, so erasing the rubber band leaves them in place; each pen is
                        ' disposed after its leg.
                        Using penSegment As New Pen(Color.Yellow, 3)
                            m_pGRAPHICS.DrawLine(penSegment, ptP1, ptP2)
                        End Using
                    Next i
                End If
            End If


        ElseIf (m_MAP_MODE = MapMode.Mode_Move) Then

            ' While m_bZooming is set (mouse up clears it), moving the pointer drags a zoom
            ' rectangle out from m_ZoomStart.
            If (m_bZooming = True) Then

                ' ===================
                ' erase previous line
                ' ===================
                If (m_ZoomLast.Count > 0) Then
                    ' pull off LAST line segment...
                    Dim ptP1 As Point = m_ZoomLast.Pop()
                    ' The corners were pushed 4, 3, 2, 1 and pop as 1, 2, 3, 4, so XOR-drawing the
                    ' four edges again erases the previous rectangle.
                    Dim ptP2 As Point = m_ZoomLast.Pop()
                    Dim ptP3 As Point = m_ZoomLast.Pop()
                    Dim ptP4 As Point = m_ZoomLast.Pop()

                    ' DRAW
                    DrawXorLine(m_Map, ptP1, ptP2)
                    DrawXorLine(m_Map, ptP2, ptP3)
                    DrawXorLine(m_Map, ptP3, ptP4)
                    DrawXorLine(m_Map, ptP4, ptP1)
                End If

                ' =========================
                ' draw NEW zoom rect
                ' =========================
                Dim ptDraw1 As Point
                Dim ptDraw2 As Point
                Dim ptDraw3 As Point
                Dim ptDraw4 As Point

                Dim ptCursor As Point
                ' The cursor is read from MousePosition converted to map client coordinates.
                ptCursor.X = m_Map.PointToClient(MousePosition).X
                ptCursor.Y = m_Map.PointToClient(MousePosition).Y

                ' ============================
                ' GENERATE RECT
                '
                ' accuracy A (image area):
                '               scale image (stch to screen)
                '
                ' accuracy B (rect area):
                '               adjust X, preserve rect w/h ratio
                '
                ' NOTE: ratio is vertex_1 - vertex_4
                ' Width:H        X
                ' ----------- = ---
                ' screen_w      dX
                '
                ' X = (Width * dX) / screen_w
                '
                ' ===========================
                ' re-polariize X => Y
                '                (pointing up or down)

                ptCursor.X = CInt((ptCursor.Y - m_ZoomStart.Y) * (m_Map.Width / m_Map.Height) * Math.Sign(ptCursor.Y - m_ZoomStart.Y) * Math.Sign(ptCursor.X - m_ZoomStart.X) + m_ZoomStart.X)


                ' ========================
                ' check X based on YBASE/X
                ' ========================
                If (ptCursor.Y >= m_ZoomStart.Y) Then
                    ' The cursor X was just recomputed from the vertical drag to keep the map's
                    ' width-to-height ratio: |dX| = |dY| * Width/Height, with the sign of the
                    ' horizontal drag. For example, a 600x400 map with start (100,100) and cursor
                    ' (130,160) has dY 60 and gets X = 100 + 90 = 190. A purely vertical drag has
                    ' sign 0 and so zero width. When dragging down, the corners run start,
                    ' top-right, cursor, bottom-left.
                    ptDraw1 = m_ZoomStart
                    ptDraw2 = New Point(ptCursor.X, m_ZoomStart.Y)
                    ptDraw3 = ptCursor
                    ptDraw4 = New Point(m_ZoomStart.X, ptCursor.Y)
                Else
                    ' When dragging upward, corners 2 and 4 swap so the four edges still trace the
                    ' rectangle in order.
                    ptDraw1 = m_ZoomStart
                    ptDraw2 = New Point(m_ZoomStart.X, ptCursor.Y)
                    ptDraw3 = ptCursor
                    ptDraw4 = New Point(ptCursor.X, m_ZoomStart.Y)
                End If

                ' =====================
                ' BOUNDS CHECK DIVET
                ' =====================
                If (ptDraw1.X < 0) Then ptDraw1.X = 0
                ' Every corner is clamped into 0..Width and 0..Height on its own, so a drag past
                ' the border is cut at the edge, which can change the ratio set above.
                If (ptDraw2.X < 0) Then ptDraw2.X = 0
                If (ptDraw3.X < 0) Then ptDraw3.X = 0
                If (ptDraw4.X < 0) Then ptDraw4.X = 0

                If (ptDraw1.X > m_Map.Width) Then ptDraw1.X = m_Map.Width
                If (ptDraw2.X > m_Map.Width) Then ptDraw2.X = m_Map.Width
                If (ptDraw3.X > m_Map.Width) Then ptDraw3.X = m_Map.Width
                If (ptDraw4.X > m_Map.Width) Then ptDraw4.X = m_Map.Width

                If (ptDraw1.Y < 0) Then ptDraw1.Y = 0
                If (ptDraw2.Y < 0) Then ptDraw2.Y = 0
                If (ptDraw3.Y < 0) Then ptDraw3.Y = 0
                If (ptDraw4.Y < 0) Then ptDraw4.Y = 0

                If (ptDraw1.Y > m_Map.Height) Then ptDraw1.Y = m_Map.Height
                If (ptDraw2.Y > m_Map.Height) Then ptDraw2.Y = m_Map.Height
                If (ptDraw3.Y > m_Map.Height) Then ptDraw3.Y = m_Map.Height
                If (ptDraw4.Y > m_Map.Height) Then ptDraw4.Y = m_Map.Height


                ' DRAW AND SAVE CURRENT
                DrawXorLine(m_Map, ptDraw1, ptDraw2)
                DrawXorLine(m_Map, ptDraw2, ptDraw3)
                DrawXorLine(m_Map, ptDraw3, ptDraw4)
                DrawXorLine(m_Map, ptDraw4, ptDraw1)

                ' SAVE STORED ZOOM RECT
                m_ZoomLast.Push(ptDraw4)
                ' Pushed in reverse so both the next move and mouse up pop corner 1 first.
                m_ZoomLast.Push(ptDraw3)
                m_ZoomLast.Push(ptDraw2)
                m_ZoomLast.Push(ptDraw1)

                ' ==============
                ' UPDATE CURSOR
                ' ==============
                If (m_Map.Cursor.Equals(Cursors.NoMove2D)) Then
                    ' While the idle NoMove2D cursor is showing, a drag switches to the zoom-in
                    ' cursor for the left button and zoom-out for any other; mouse up sets
                    ' NoMove2D again.
                    If (e.Button = Windows.Forms.MouseButtons.Left) Then
                        m_Map.Cursor = m_MapCursor_ZoomIn
                    Else
                        m_Map.Cursor = m_MapCursor_ZoomOut
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Finishes the gesture on release. In grid-select mode it stops selection tracking. In move
    ''' mode it erases the zoom rectangle and requests a new map view from it.
    ''' </summary>
    Private Sub PictureBoxMap_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxMap.MouseUp
        ' exit routine if map is not initialized...
        If (Me.m_bMapTabInitialized = False) Then
            Return
        End If

        If (m_MAP_MODE = MapMode.Mode_GridSelect) Then
            ' After this, MouseMove no longer changes the grid selection.
            m_bGridSelectActive = False

        ElseIf (m_MAP_MODE = MapMode.Mode_Move) Then
            If (m_bZooming = True) Then
                ' The cursor and m_bZooming are reset before any early Return below, so later
                ' moves do not continue the drag.
                m_Map.Cursor = Cursors.NoMove2D
                m_bZooming = False


                ' ============================================================
                ' NEW ZOOM MODE
                '
                ' 1. cursor mode
                '       - no shift key - zoom while looking at center
                '       - shift key    - position point at zoom center
                ' 2. mouse drag
                '       ???????
                ' 3. no-movement + down click
                '       - reduce resolution * 1/2
                ' ============================================================
                If (m_ZoomLast.Count = 0) Then
                    ' An empty stack means the release came without any drag move. The map is then
                    ' requested again, centered on the pointer's latitude and longitude, at the
                    ' unchanged m_nAltitude.
                    m_AppData.LANLETRA_QuickMapZoom(Me.m_szState, Me.m_szCounty, m_MapCoords.YpixToLat(m_Map.PointToClient(MousePosition).Y), m_MapCoords.XpixToLon(m_Map.PointToClient(MousePosition).X), Me.m_nAltitude.ToString, m_Map, m_MapCoords)
                    Return
                End If

                Dim ptZoom1 As Point
                Dim ptZoom2 As Point
                Dim ptZoom3 As Point
                Dim ptZoom4 As Point

                ' Always true here because of the Return above. The last rectangle pops in corner
                ' order 1..4 and is XOR-drawn once more to remove it, and the same corners then
                ' define the zoom area.
                If (m_ZoomLast.Count > 0) Then
                    ' pull off LAST line segment...
                    ptZoom1 = m_ZoomLast.Pop()
                    ptZoom2 = m_ZoomLast.Pop()
                    ptZoom3 = m_ZoomLast.Pop()
                    ptZoom4 = m_ZoomLast.Pop()

                    ' DRAW
                    DrawXorLine(m_Map, ptZoom1, ptZoom2)
                    DrawXorLine(m_Map, ptZoom2, ptZoom3)
                    DrawXorLine(m_Map, ptZoom3, ptZoom4)
                    DrawXorLine(m_Map, ptZoom4, ptZoom1)
                End If

                Dim mprListOfZoomRectPoints As MapPoints = New MapPoints
                ' The screen corners become map points through m_MapCoords. The polygon's Extent
                ' gives the bounding lat/lon box, whose size and center drive the new view.
                mprListOfZoomRectPoints.Add(New MapPoint(ptZoom1, m_MapCoords)) ' 1,1
                mprListOfZoomRectPoints.Add(New MapPoint(ptZoom2, m_MapCoords)) ' 1,0 (m_Map.ClientRectangle.Right, 0)
                mprListOfZoomRectPoints.Add(New MapPoint(ptZoom3, m_MapCoords)) ' 0,0 (m_Map.ClientRectangle.Right, m_Map.ClientRectangle.Bottom)
                mprListOfZoomRectPoints.Add(New MapPoint(ptZoom4, m_MapCoords)) ' 0,1 (m_Map.ClientRectangle.Left, m_Map.ClientRectangle.Bottom)
                ' COMPLETE POLY...

                Dim mpZoomRect As New MapPoly(New MapParts(mprListOfZoomRectPoints))
                Dim mrZoomRectExtent As MapRect = mpZoomRect.Extent

                Dim MapY As Integer

                ' ====================================================
                ' check for minimum zoom window --
                '  to keep linked-notification markers at max res
                ' ====================================================
                If (Math.Round(mrZoomRectExtent.HeightInMiles * 1609.344) * 0.65 < 50 OrElse _
                  Math.Round(mrZoomRectExtent.WidthInMiles * 1609.344) * 0.65 < 50) Then
                    ' Miles times 1609.344 gives meters. If 65% of either rounded side is under
                    ' 50, the box counts as too small and the view only recenters on the pointer;
                    ' e.g. a 70 m side gives 45.5.
                    m_AppData.LANLETRA_QuickMapZoom(Me.m_szState, Me.m_szCounty, m_MapCoords.YpixToLat(m_Map.PointToClient(MousePosition).Y), m_MapCoords.XpixToLon(m_Map.PointToClient(MousePosition).X), Me.m_nAltitude.ToString, m_Map, m_MapCoords)
                    Return
                End If

                ' ====================================================
                ' zoom in  - reduce resolution 1/2
                ' zoom out - increase resolution 2x
                ' ====================================================
                If (e.Button = Windows.Forms.MouseButtons.Left) Then
                    ' Left button zooms in: the new altitude is 65% of the box height in meters,
                    ' with a floor of 100; e.g. a box 1 mile tall gives 1609 * 0.65, about 1046.
                    MapY = CInt(Math.Round(mrZoomRectExtent.HeightInMiles * 1609.344) * 0.65)


                    ' RE-CALCULATE ALTITUDE (based on units our altitude levels)
                    If (MapY < 100) Then MapY = 100

                Else
                    ' Any other button zooms out: the altitude grows by the box height in meters
                    ' taken as a percentage, capped at 250000; e.g. altitude 2000 and a 500 m box
                    ' give 2000 + 2000*500/100 = 12000.
                    MapY = CInt(Math.Round(m_nAltitude + m_nAltitude * (mrZoomRectExtent.HeightInMiles * 1609.344) / 100))

                    ' RE-CALCULATE ALTITUDE (based on units our altitude levels)
                    If (MapY > 250000) Then MapY = 250000
                End If

                ' Stored before the request so the new altitude is sent and kept for later zooms.
                ' The request is centered on the extent's center, with Y as latitude and X as
                ' longitude, as in the pointer-based calls above.
                m_nAltitude = MapY

                ' UPDATE MAP
                Me.m_AppData.LANLETRA_QuickMapZoom(m_szState, m_szCounty, mrZoomRectExtent.Center.Y, mrZoomRectExtent.Center.X, m_nAltitude.ToString, m_Map, m_MapCoords)
                ' UPDATE CONSOLE
                Me.MAP_UpdateUI()

            End If
        End If
    End Sub
#End Region

#Region " Map Helper Functions "
    ''' <summary>
    ''' Turns a zoom level into an altitude of level * 1000 (e.g. 3 gives 3000) and requests the map
    ''' at the current center. If the returned text does not start with "OK", the previous altitude
    ''' is put back so m_nAltitude is not left at the level that failed.
    ''' </summary>
    Private Sub MAP_HELPER_ZoomToLevel(ByVal nZoomLevel As Integer)

        ' don't allow console functions is map has not been loaded
        If (m_Map Is Nothing) Then
            Return
        End If

        ' save old level in case map requery fails
        Dim nOLD_Altitude As Integer = m_nAltitude

        ' convert zoom level 1-10 to an altitude * 1000
        m_nAltitude = nZoomLevel * 1000

        Dim szError As String = HELPER_MAP_QuickMapZoom(False, Me.m_szState, Me.m_szCounty, Me.m_MapCoords.CenterY, Me.m_MapCoords.CenterX, m_nAltitude.ToString, m_Map, m_MapCoords)
        If (szError.StartsWith("OK") = False) Then
            ' restore previous altitude on error...
            m_nAltitude = nOLD_Altitude
        End If
    End Sub

    ''' <summary>
    ''' Only marks the map for repaint so the new setting shows; before the map exists it does
    ''' nothing.
    ''' </summary>
    Private Sub CheckBoxShowCountyGrids_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxShowCountyGrids.CheckedChanged
        If (Me.m_Map Is Nothing) Then Return

        Me.m_Map.Invalidate()
    End Sub

    Private Sub CheckBoxShowAllGridSelections_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxShowAllGridSelections.CheckedChanged
        If (Me.m_Map Is Nothing) Then Return

        Me.m_Map.Invalidate()
    End Sub

    ''' <summary>
    ''' Index 0 stores "*" instead of a code taken from an item; any other entry stores its member
    ''' code. Then the selection count and the map are refreshed for the code now being assigned.
    ''' </summary>
    Private Sub ComboBoxMemberCode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxMemberCode.SelectedIndexChanged
        If (Me.m_bMapTabInitialized = False) Then Return

        If (Me.ComboBoxMemberCode.SelectedIndex = 0) Then
            m_szMemberCodeAssign = "*"
        Else
            Dim cMC As CCustomer_MemberCodes = CType(Me.ComboBoxMemberCode.SelectedItem, CCustomer_MemberCodes)
            m_szMemberCodeAssign = cMC.m_member_code
        End If

        Me.RefreshGridSelectionCount()
        ' refresh map
        Me.m_Map.Invalidate()
    End Sub

    ''' <summary>
    ''' Leaving the map stops the grid-select drag, so the selection no longer follows the pointer
    ''' even if the button is released elsewhere; the coordinate label is blanked.
    ''' </summary>
    Private Sub PictureBoxMap_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxMap.MouseLeave
        ' if grid-select tool is active... reset...
        m_bGridSelectActive = False
        ' clear lat-long in console
        Me.Label_LatLong.Text = ""
    End Sub
    ''' <summary>
    ''' Walks m_SELECTION, whose values are CGrid objects, and returns True at the first grid
    ''' flagged Modified; an empty selection returns False.
    ''' </summary>
    Private Function HELPER_WasGridSelectionModified() As Boolean
        ' check link selection
        Dim enumGridSelection As IDictionaryEnumerator = Me.m_SELECTION.GetEnumerator
        Dim de As DictionaryEntry
        Dim cg As CGrid
        While (enumGridSelection.MoveNext = True)
            de = enumGridSelection.Current
            cg = CType(de.Value, CGrid)
            If (cg.Modified = True) Then
                Return True
            End If
        End While

        Return False
    End Function
    ''' <summary>
    ''' Builds the post parameters for the current county and edit target, adds the grids to change
    ''' and hands them to FormAssignmentGridPolyPost. It returns True only when that dialog closes
    ''' with OK. The fields are set again with the same values that were passed to the constructor.
    ''' </summary>
    Private Function POST_CHANGES() As Boolean
        Dim nPostParam As New FormAssignmentPostParam(m_EditTarget, m_AppData.CID, m_COUNTY.m_st, m_COUNTY.m_co, m_AppData)
        nPostParam.m_AppData = m_AppData
        nPostParam.m_nCID = m_AppData.CID
        nPostParam.m_szST = m_COUNTY.m_st
        nPostParam.m_szCO = m_COUNTY.m_co
        nPostParam.m_GRIDS = New ArrayList(1024)

        ' place-holder for quick area switch
        Select Case m_EditTarget
            ' Area edits carry the area id and auto-assign edits carry the user account. Any other
            ' target returns False before a dialog is shown, so nothing is posted.
            Case AssignmentEditTarget.AreaAssign
                nPostParam.m_nAreaID = Me.m_LOCAL_AREA.m_area_id
            Case AssignmentEditTarget.AutoAssign
                nPostParam.m_szAccount = Me.m_USER.m_account
            Case Else
                Return False
        End Select

        Dim nPostForm As FormAssignmentGridPolyPost
        Dim dres As DialogResult

        ' UPDATE ANY CHANGES
        Dim enumGridSelection As IDictionaryEnumerator = Me.m_SELECTION.GetEnumerator
        Dim de As DictionaryEntry
        Dim cg As CGrid
        While (enumGridSelection.MoveNext = True)
            de = enumGridSelection.Current
            cg = CType(de.Value, CGrid)
            ' Only modified grids that are new or deleted are sent; one that is modified but
            ' neither is left out. If none qualify, the dialog still opens with an empty list.
            If (cg.Modified = True) Then
                If (cg.NewGrid = True OrElse cg.Deleted = True) Then
                    nPostParam.m_GRIDS.Add(cg)
                End If
            End If
        End While

        nPostForm = New FormAssignmentGridPolyPost
        nPostForm.m_PARAM = nPostParam
        ' Shown modally with this form as owner; its result decides whether the editor closes
        ' after saving.
        dres = nPostForm.ShowDialog(Me)
        If (dres = Windows.Forms.DialogResult.OK) Then
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Marks the map for repaint so the label setting takes effect.
    ''' </summary>
    Private Sub CheckBoxHideGridLabels_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxHideGridLabels.CheckedChanged
        Me.m_Map.Invalidate()
    End Sub

#End Region

#Region " Map / Grid/ Selection Functions "
    ''' <summary>
    ''' The duplicate-name warning appears at most once. m_bWarnedDupeGrids is set as soon as
    ''' m_MAP_CountyGridsDupe exists, even when it is empty, so later activations skip the check.
    ''' </summary>
    Private Sub FormAssignmentGridPolyEditor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If (m_bWarnedDupeGrids = False) Then
            If (Me.m_MAP_CountyGridsDupe Is Nothing = False) Then
                If (Me.m_MAP_CountyGridsDupe.Count > 0) Then
                    MsgBox("Warning:  This county contains " & m_MAP_CountyGridsDupe.Count.ToString & " duplicate grid names." & vbCrLf & "Selected grids may appear in two separate places.", MsgBoxStyle.Information, Nothing)
                End If
                m_bWarnedDupeGrids = True
            End If
        End If
    End Sub


#End Region

#Region " Map Tool Events "
    ''' <summary>
    ''' With no modified grids, OK closes the form with OK without posting and Cancel keeps it open.
    ''' With changes, OK on the prompt posts them, and the form closes with OK only if the post
    ''' dialog returns OK.
    ''' </summary>
    Private Sub Tool_ACTION_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tool_ACTION_Save.Click
        ' ==========================================================
        ' CHECK IF ANY CHANGES HAVE BEEN MADE - no changes = exit...
        ' ==========================================================
        If (Me.HELPER_WasGridSelectionModified() = False) Then
            If (MsgBox("No grid selection changes were made.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, Nothing) = MsgBoxResult.Cancel) Then
                Return
            End If
        Else
            If (MsgBox("Post Changes to Server?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Cancel) Then
                Return
            End If

            If (Me.POST_CHANGES() = False) Then
                Return
            End If
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub Tool_ACTION_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tool_ACTION_Cancel.Click
        ' Closes without posting, and the caller sees Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub Tool_Zoom_County_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tool_Zoom_County.Click
        Me.HELPER_MAP_ZoomCounty(False)
    End Sub

    ''' <summary>
    ''' Opens the member-code picker seeded with the codes and the current choice. On OK, no code
    ''' selects combo entry 0 and any other choice selects that code, then grid-select mode is
    ''' switched on. When the index changes, the combo's SelectedIndexChanged updates
    ''' m_szMemberCodeAssign; Cancel leaves the mode as it was.
    ''' </summary>
    Private Sub CheckTool_GridSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckTool_GridSelect.Click
        ' use dialog to select codes...
        Dim nSelect As New FormAssignmentGridPolyEditorMemberSelect
        nSelect.m_MemberCodes = Me.m_MemberCodes

        ' set last selected member code (if any)
        If (Me.ComboBoxMemberCode.SelectedIndex > 0) Then
            nSelect.m_SelectedMemberCode = CType(Me.ComboBoxMemberCode.SelectedItem, CCustomer_MemberCodes)
        End If

        Dim dres As DialogResult = nSelect.ShowDialog(Me)
        If (dres = Windows.Forms.DialogResult.OK) Then
            If (nSelect.m_SelectedMemberCode Is Nothing) Then
                Me.ComboBoxMemberCode.SelectedIndex = 0
            Else
                Me.ComboBoxMemberCode.SelectedItem = nSelect.m_SelectedMemberCode
            End If
            Me.SET_MAP_MODE(MapMode.Mode_GridSelect)
        End If

        ' ShowDialog does not dispose a form when it closes, so the picker is disposed here.
        nSelect.Dispose()
        nSelect = Nothing
    End Sub

    Private Sub CheckTool_Move_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckTool_Move.Click
        ' Each tool button only switches m_MAP_MODE; the mouse handlers above decide what each
        ' mode does.
        Me.SET_MAP_MODE(MapMode.Mode_Move)
    End Sub

    Private Sub CheckTool_Near_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckTool_Near.Click
        Me.SET_MAP_MODE(MapMode.Mode_NearPoint)
    End Sub

    Private Sub CheckTool_Place_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckTool_Place.Click
        Me.SET_MAP_MODE(MapMode.Mode_PlaceID)
    End Sub

    Private Sub CheckTool_Inter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckTool_Inter.Click
        Me.SET_MAP_MODE(MapMode.Mode_InterGet)
    End Sub


    Private Sub CheckTool_Measure_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckTool_Measure.Click
        Me.SET_MAP_MODE(MapMode.Mode_Measure)
    End Sub

    Private Sub CheckTool_Bullseye_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckTool_Bullseye.Click
        Me.SET_MAP_MODE(MapMode.Mode_Bullseye)
    End Sub

#End Region

#Region " Map Menu "
    Private Sub MenuItem_Zoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Zoom1.Click, MenuItem_Zoom2.Click, MenuItem_Zoom3.Click, MenuItem_Zoom4.Click, MenuItem_Zoom5.Click, MenuItem_Zoom6.Click, MenuItem_Zoom7.Click, MenuItem_Zoom8.Click, MenuItem_Zoom9.Click, MenuItem_Zoom10.Click
        ' Each item zooms to its own level: MenuItem_Zoom1 to level 1 ... MenuItem_Zoom10 to level 10.
        Dim Items() As MenuItem = {MenuItem_Zoom1, MenuItem_Zoom2, MenuItem_Zoom3, MenuItem_Zoom4, MenuItem_Zoom5, MenuItem_Zoom6, MenuItem_Zoom7, MenuItem_Zoom8, MenuItem_Zoom9, MenuItem_Zoom10}
        ' IndexOf gives the 0-based position of the clicked item, so adding 1 yields levels 1..10.
        ' A sender not in the array would give level 0.
        MAP_HELPER_ZoomToLevel(Array.IndexOf(Items, sender) + 1)
    End Sub
#End Region

End Class
