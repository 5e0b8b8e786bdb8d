' Runs the map tab of the ticket view form. The map is built lazily the first time the tab is
' selected: county grids are loaded, ticket grid names are remapped, the local layer list is
' filled, and the view zooms to the ticket grids or else the county. The initialized flag is set
' only after all of this succeeds, so a failed attempt is retried on the next selection. After
' that, Paint calls MAP_RENDER to draw every overlay from shared fields. The mode buttons choose
' what a map click does, and PictureBoxMap_Click dispatches on the stored mode. Closing disposes
' the drawing resources and the layer and attachment objects.
Imports System.Data.SqlClient

Imports System.ComponentModel
Imports System.Math

Imports System.Drawing.Imaging

Partial Public Class FormViewTicket_IR : Inherits System.Windows.Forms.Form



#Region "MAP Tab"


    ''' <summary>
    ''' Resets all six mode buttons to white, then highlights the chosen one and sets its cursor and
    ''' prompt. Any Graphics left from Measure mode is disposed on every switch, so only Measure
    ''' mode holds one. The mode is stored before MAP_UpdateUI runs, so that update sees the new
    ''' mode.
    ''' </summary>
    Private Sub SET_MAP_MODE(ByVal nMode As MapMode)

        'always reset the color because something may have changed it (2D label?)
        Dim arrButtons() As Button = {btnMAP_MODE_Bullseye, _
                btnMAP_MODE_Measure, btnMAP_MODE_Move, _
                btnMAP_MODE_InterGet, _
                btnMAP_MODE_Near, btnMAP_MODE_Place}
        Dim theButton As Button
        For Each theButton In arrButtons
            theButton.BackColor = Color.White
        Next

        ' m_pGRAPHICS is created only in the Measure case below, so leaving Measure frees it and
        ' re-entering Measure gets a fresh one for the current map control.
        If m_pGRAPHICS IsNot Nothing Then
            m_pGRAPHICS.Dispose()
            m_pGRAPHICS = Nothing
        End If

        Select Case nMode
            Case MapMode.Mode_Move
                btnMAP_MODE_Move.BackColor = Color.CornflowerBlue
                m_Map.Cursor = Cursors.NoMove2D
            Case MapMode.Mode_InterGet
                btnMAP_MODE_InterGet.BackColor = Color.CornflowerBlue
                SET_MAP_INFO_LABEL("Click Street on Map to find all Intersections")
                m_Map.Cursor = m_MapCursor_InterGet
            Case MapMode.Mode_Bullseye
                btnMAP_MODE_Bullseye.BackColor = Color.CornflowerBlue
                SET_MAP_INFO_LABEL("Click Point on Map for Bullseye")
                ' A new collection discards earlier bullseyes, so MAP_RENDER stops drawing their
                ' rings as soon as this mode is chosen again.
                m_Bullseye = New Collection
                m_Map.Cursor = m_MapCursor_Bullseye
            Case MapMode.Mode_Measure
                btnMAP_MODE_Measure.BackColor = Color.CornflowerBlue
                SET_MAP_INFO_LABEL("Click Starting Point")
                m_Map.Cursor = m_MapCursor_Measure
                m_pGRAPHICS = m_Map.CreateGraphics
            Case MapMode.Mode_NearPoint
                btnMAP_MODE_Near.BackColor = Color.CornflowerBlue
                SET_MAP_INFO_LABEL("Click Point on Map to Identify Feature")
                m_Map.Cursor = m_MapCursor_Near
            Case MapMode.Mode_PlaceID
                btnMAP_MODE_Place.BackColor = Color.CornflowerBlue
                SET_MAP_INFO_LABEL("Click Point on Map to Identify Place")
                m_Map.Cursor = m_MapCursor_Place
        End Select

        ' Stored after the cursor and label are set, and before MAP_UpdateUI, which runs last.
        m_MAP_MODE = nMode

        MAP_UpdateUI()

    End Sub


    ''' <summary>
    ''' Initializes only when the map tab is selected, enabled and not yet initialized. If the grid
    ''' load or the county zoom fails, the method exits before the flag is set, and the tables are
    ''' rebuilt on the next try.
    ''' </summary>
    Private Sub TabControlMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlMain.SelectedIndexChanged

        If TabControlMain.SelectedTab Is TabPage_MAP Then

            If m_bMapTabInitialized = False And TabPage_MAP.Enabled = True Then

                Dim bZoomedToGrids As Boolean = False

                m_MAP_CountyGrids = New Hashtable
                m_MAP_CountyGridsDupe = New Hashtable

                m_MAP_UNCC_NAME2 = New Hashtable

                If FormAssignmentGridPolyEditor.HELPER_MAP_LOAD_COUNTY_GRIDS(m_AppData, m_szState, m_szCounty, m_MAP_CountyGrids, m_MAP_CountyGridsDupe, m_MAP_UNCC_NAME2) = False Then
                    Exit Sub
                End If

                ' When the loader filled the alternate-name table, each ticket grid with an entry
                ' is replaced by its mapped name and the others are kept, in order. For example,
                ' {"A","B"} with A mapped to "X" becomes {"X","B"}. The render loop later looks
                ' these names up in m_MAP_CountyGrids.
                If m_MAP_UNCC_NAME2.Count > 0 Then
                    ' A copy is iterated because the original list is cleared and refilled inside
                    ' the loop.
                    Dim tmparr As ArrayList = m_TICKET_GRIDS.Clone
                    m_TICKET_GRIDS.Clear()

                    Dim tmpS As String

                    For Each tmpS In tmparr
                        If m_MAP_UNCC_NAME2.ContainsKey(tmpS) Then
                            m_TICKET_GRIDS.Add(CStr(m_MAP_UNCC_NAME2.Item(tmpS)))
                        Else
                            m_TICKET_GRIDS.Add(tmpS)
                        End If
                    Next

                    tmparr = Nothing
                End If

                If m_AppData.IsEnabled_UserMapLayers = True Then
                    Dim arrLayers As New ArrayList

                    ' Layers load only while the list is empty. On a retried init the list already
                    ' has rows, arrLayers stays empty, and no rows are duplicated.
                    If ListViewLayers.Items.Count = 0 Then m_AppData.HELPER_MAP_LOAD_USER_MAP_LAYERS(arrLayers, m_szState, m_szCounty)

                    Dim xLayer As CShapefileLayer
                    For Each xLayer In arrLayers
                        Dim lvi As ListViewItem

                        lvi = ListViewLayers.Items.Add(xLayer.m_UserMapLayerData.m_szLayerName)
                        ' Off so the swatch sub-item can show its own BackColor instead of the
                        ' row's style.
                        lvi.UseItemStyleForSubItems = False
                        lvi.SubItems.Add(IIf(xLayer.m_bLabelFeatures = True, "Yes", "No"))
                        ' Eight spaces give the cell a width, so the layer color shows as a
                        ' swatch.
                        lvi.SubItems.Add(Space(8)).BackColor = xLayer.m_UserMapLayerData.m_Color
                        lvi.SubItems.Add(xLayer.ShapeTypeName)
                        lvi.SubItems.Add(xLayer.ShapeCount.ToString)
                        ' Checked is set before Tag, so the ItemCheck event raised here finds no
                        ' layer and skips a refresh before the map exists.
                        lvi.Checked = xLayer.m_bLayerVisible
                        lvi.Tag = xLayer

                    Next
                    CMUtility.ResizeListViewColumnsToFit(ListViewLayers)
                Else
                    ' Without user map layers, the local layers page is removed and the search
                    ' page is shown in its place.
                    TabControlMapSearch.TabPages.Remove(TabPageMap_LocalLayers)
                    TabControlMapSearch.SelectedTab = TabPageMap_Search
                End If


                ' The view zooms to the ticket's grids when there are any. If there are none, or
                ' that zoom fails, it falls back to the county extent. Failing both aborts init.
                If m_TICKET_GRIDS.Count > 0 Then
                    bZoomedToGrids = HELPER_MAP_ZoomGrids(True)
                End If

                If bZoomedToGrids = False Then
                    If HELPER_MAP_ZoomCounty(True) = False Then
                        Exit Sub
                    End If
                End If

                m_bMapTabInitialized = True


                ' This runs after the flag is set, so checking the box raises CheckedChanged and
                ' MAP_RefreshLocalLayers passes its initialized guard and renders. Integer.Parse
                ' throws if the option value is not integer text.
                If Integer.Parse(m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.USER_MAP_LAYERS_COUNT)) > 0 Then
                    Me.CheckBoxShowLocalLayers.Checked = True
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Painting is skipped during hand panning, and until the tab is initialized with both a map
    ''' image and coordinates, because every overlay needs m_MapCoords to convert to pixels.
    ''' </summary>
    Private Sub PictureBoxMap_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxMap.Paint
        If m_bHandPanning = True Then Exit Sub

        If m_bMapTabInitialized = True Then
            If m_Map.Image IsNot Nothing Then
                If m_MapCoords IsNot Nothing Then
                    Me.MAP_RENDER(e.Graphics)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws overlays in a fixed order, so each later one covers the earlier ones. The order is:
    ''' the local layers image, the ticket bounds, the geocode cross, street and cross lines,
    ''' highlights, the ticket polygon, ticket grids, bullseye rings, the measure line, block lines,
    ''' and finally block labels. Every shape is converted to pixels through m_MapCoords on each
    ''' paint, so pans and zooms need no stored pixel data.
    ''' </summary>
    Private Sub MAP_RENDER(ByRef G As System.Drawing.Graphics)

        If m_LOCAL_Shapefiles_Image IsNot Nothing Then
            G.DrawImage(m_LOCAL_Shapefiles_Image, 0, 0)
        End If

        If m_Ticket_MinMaxLatLong IsNot Nothing Then
            Dim PEN As New Pen(Color.Purple, 3)
            Dim MAPPOINTS As PolyMap.MapPoints
            ' Each part of the ticket's min/max bounds is drawn as its own purple outline.
            For Each MAPPOINTS In m_Ticket_MinMaxLatLong.Parts.Part
                G.DrawPolygon(PEN, MAPPOINTS.ToPixPointF(m_MapCoords))
            Next
            PEN.Dispose()
        End If

        If m_AppData.IsEnabled_DisplayGeoLatLong Then
            If m_Ticket_GeoLatLong IsNot Nothing Then
                Dim pixPointF As System.Drawing.PointF = m_Ticket_GeoLatLong.ToPixPointF(m_MapCoords)
                Dim PEN As New Pen(Color.Red, 3)
                ' Each arm reaches 10 pixels on either side, giving a 20-pixel plus centred on the
                ' geocoded point.
                G.DrawLine(PEN, pixPointF.X, pixPointF.Y - 10, pixPointF.X, pixPointF.Y + 10)
                G.DrawLine(PEN, pixPointF.X - 10, pixPointF.Y, pixPointF.X + 10, pixPointF.Y)
                PEN.Dispose()
            End If
        End If

        Dim maploop As PolyMap.MapLine

        ' Street and cross-street lines use the pen stored on each line, while highlighted lines
        ' below all share one red 3-pixel pen.
        For Each maploop In m_AllOfStreet
            G.DrawLines(maploop.Pen, maploop.ToMapPoints.ToPixPointF(m_MapCoords))
        Next
        For Each maploop In m_AllOfCross
            G.DrawLines(maploop.Pen, maploop.ToMapPoints.ToPixPointF(m_MapCoords))
        Next
        Using hpen As New Pen(Color.Red, 3)
            For Each maploop In m_Highlighted
                G.DrawLines(hpen, maploop.ToMapPoints.ToPixPointF(m_MapCoords))
            Next
        End Using


        If m_TICKET_Polygon IsNot Nothing Then
            ' A 10 percent hatch on a transparent background tints the ticket area but lets the
            ' lower layers show through.
            Dim fillbrush As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent10, Color.Blue, Color.Transparent)
            Dim p As PolyMap.MapPoints
            For Each p In m_TICKET_Polygon.Parts.Part
                Dim m_Points As System.Drawing.PointF() = p.ToPixPointF(m_MapCoords)
                G.FillPolygon(fillbrush, m_Points)
                G.DrawPolygon(Pens.Blue, m_Points)
            Next
            fillbrush.Dispose()
            fillbrush = Nothing
        End If

        Dim gd As PolyMap.MapPoly = Nothing
        Dim ctx As String
        Dim ppts As PolyMap.MapPoints

        ' Ticket grids with no entry in the county grid table are skipped without a message.
        For Each ctx In m_TICKET_GRIDS
            If m_MAP_CountyGrids.ContainsKey(ctx) Then
                gd = m_MAP_CountyGrids.Item(ctx)

                For Each ppts In gd.Parts.Part
                    G.DrawPolygon(gd.Pen, ppts.ToPixPointF(m_MapCoords))
                Next
                ' Labels are drawn only when the altitude is strictly between 0 and 5000. For
                ' example, 4999 is labelled, while 5000 and 0 are not.
                If m_nAltitude < 5000 And m_nAltitude > 0 Then
                    Map_DrawTextGD(gd, G)
                End If
            End If
        Next


        Dim CircleMaps As PolyMap.MapPoly
        Dim CircleMapPoints As PolyMap.MapPoints
        ' Each bullseye is one MapPoly whose parts are its rings, and each ring carries the pen
        ' chosen when it was created.
        For Each CircleMaps In m_Bullseye
            For Each CircleMapPoints In CircleMaps.Parts.Part
                G.DrawPolygon(CircleMapPoints.Pen, CircleMapPoints.ToPixPointF(m_MapCoords))
            Next
        Next

        ' PictureBoxMap_Click sets Parts only once at least two measure points exist, so a single
        ' click draws no line.
        If m_DistanceDraw.Parts.Part IsNot Nothing Then
            Dim mmap As PolyMap.MapPoints = m_DistanceDraw.ToMapPoints()
            Using npen As New Pen(Color.Navy, 3)
                G.DrawLines(npen, mmap.ToPixPointF(m_MapCoords))
            End Using
        End If

        Dim b As BlockLabels
        Using ypen As New Pen(Color.Yellow, 3)
            For Each b In m_Blocks
                G.DrawLines(ypen, b.line.ToMapPoints.ToPixPointF(m_MapCoords))
            Next
        End Using

        Dim tX As Double
        Dim tY As Double
        ' Each block label box is centred on its point: the top-left corner is the point minus
        ' half the box size. For example, a point at (200,100) with a 60x20 box puts the box at
        ' (170,90). The text starts at that same corner.
        If m_nAltitude < 5000 And m_nAltitude > 0 Then

            For Each b In m_Blocks
                tX = b.point.ToPixPointF(m_MapCoords).X
                tY = b.point.ToPixPointF(m_MapCoords).Y
                G.FillRectangle(b.fill, CSng(tX - (b.rect.Width / 2)), CSng(tY - (b.rect.Height / 2)), b.rect.Width, b.rect.Height)
                G.DrawString(b.text, b.font, b.brush, CSng(tX - (b.rect.Width / 2)), CSng(tY - (b.rect.Height / 2)))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Labels a grid at the top-left of its pixel extent, on a white box sized to the measured
    ''' text. The grid's own name is used when no label is passed. Measuring within a 100x200 layout
    ''' lets long labels wrap, and the box grows to match.
    ''' </summary>
    Private Sub Map_DrawTextGD(ByRef gd As PolyMap.MapPoly, ByRef G As Graphics, Optional ByVal label As String = "")

        Dim charactersFitted As Integer
        Dim linesFilled As Integer
        Dim size As New System.Drawing.SizeF
        Dim layoutSize As System.Drawing.SizeF = New System.Drawing.SizeF(100, 200)
        Dim layout As New StringFormat()

        Dim extent As PolyMap.MapRect = gd.Extent(m_MapCoords)
        Dim l As Double = extent.Left
        Dim t As Double = extent.Top
        If label.Length = 0 Then
            label = gd.Name
        End If

        size = G.MeasureString(label, m_Font_MapLabels, layoutSize, layout, charactersFitted, linesFilled)

        G.FillRectangle(Brushes.White, CSng(l), CSng(t), size.Width, size.Height)
        G.DrawString(label, m_Font_MapLabels, m_Brush_Black, CSng(l), CSng(t))

        layout.Dispose()
    End Sub

    ''' <summary>
    ''' Releases the map resources held by the form: fonts, brushes, cursors, the measure Graphics,
    ''' the map image, the flash objects, the layer objects held in the list rows, the local layers
    ''' image and the attachment thumbnails.
    ''' </summary>
    Private Sub FormViewTicket_IR_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        m_Font_MapLabels.Dispose()
        m_Font_MapLabels = Nothing

        m_Brush_Black.Dispose()
        m_Brush_Black = Nothing

        If m_MapCursor_Bullseye IsNot Nothing Then
            m_MapCursor_Bullseye.Dispose()
        End If

        If m_MapCursor_Measure IsNot Nothing Then
            m_MapCursor_Measure.Dispose()
        End If

        If m_MapCursor_Near IsNot Nothing Then
            m_MapCursor_Near.Dispose()
        End If

        If m_MapCursor_Place IsNot Nothing Then
            m_MapCursor_Place.Dispose()
        End If

        If m_MapCursor_InterGet IsNot Nothing Then
            m_MapCursor_InterGet.Dispose()
        End If

        If m_MapCursor_ZoomIn IsNot Nothing Then
            m_MapCursor_ZoomIn.Dispose()
        End If

        If m_MapCursor_ZoomOut IsNot Nothing Then
            m_MapCursor_ZoomOut.Dispose()
        End If

        If m_pGRAPHICS IsNot Nothing Then
            m_pGRAPHICS.Dispose()
            m_pGRAPHICS = Nothing
        End If


        If m_Map IsNot Nothing Then
            If m_Map.Image IsNot Nothing Then
                Dim tmpX As System.Drawing.Image
                tmpX = m_Map.Image
                ' The picture box is detached from the image before disposal, so it no longer
                ' refers to a disposed image.
                m_Map.Image = Nothing
                tmpX.Dispose()
                tmpX = Nothing
            End If
        End If

        If m_FlashLn IsNot Nothing Then
            m_FlashLn.Dispose()
            m_FlashLn = Nothing
        End If

        If m_FlashPt IsNot Nothing Then
            m_FlashPt.Dispose()
            m_FlashPt = Nothing
        End If

        If m_FlashPoly IsNot Nothing Then
            m_FlashPoly.Dispose()
            m_FlashPoly = Nothing
        End If

        Dim tmpS As CShapefileLayer = Nothing

        Dim lvi As ListViewItem
        For Each lvi In ListViewLayers.Items
            ' Each row's Tag is the layer the tab init stored there. The Tag is cleared before the
            ' layer is disposed.
            tmpS = lvi.Tag
            lvi.Tag = Nothing
            tmpS.Dispose()
            tmpS = Nothing
        Next


        If m_LOCAL_Shapefiles_Image IsNot Nothing Then
            m_LOCAL_Shapefiles_Image.Dispose()
            m_LOCAL_Shapefiles_Image = Nothing
        End If


        HELPER_ClearListViewAttachments()
    End Sub

    ''' <summary>
    ''' Disposes each attachment thumbnail and clears the reference before the rows are removed.
    ''' Rows without a Tag are skipped.
    ''' </summary>
    Private Sub HELPER_ClearListViewAttachments()
        Dim lvi As ListViewItem
        Dim ta As CTicket_Attachments
        For Each lvi In ListViewAttachments.Items
            If lvi.Tag IsNot Nothing Then
                ta = lvi.Tag
                If ta.m_thumbnail IsNot Nothing Then
                    ta.m_thumbnail.Dispose()
                    ta.m_thumbnail = Nothing
                End If
            End If
        Next

        ListViewAttachments.Items.Clear()
    End Sub

#End Region


    ''' <summary>
    ''' An empty text returns the label to a plain, borderless look. Any other text shows as a
    ''' highlighted prompt with a 3D border.
    ''' </summary>
    Private Sub SET_MAP_INFO_LABEL(ByVal szText As String)

        If szText.Length = 0 Then
            Label_Map_Info.Text = ""
            Label_Map_Info.BackColor = Color.White
            Label_Map_Info.ForeColor = Color.Black
            Label_Map_Info.BorderStyle = BorderStyle.None
        Else
            Label_Map_Info.Text = szText
            Label_Map_Info.BackColor = Color.CornflowerBlue
            Label_Map_Info.ForeColor = Color.White
            Label_Map_Info.BorderStyle = BorderStyle.Fixed3D
        End If


    End Sub


    Private Sub btnMAP_MODE_Move_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMAP_MODE_Move.Click
        SET_MAP_MODE(MapMode.Mode_Move)
    End Sub

    Private Sub btnMAP_MODE_InterGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMAP_MODE_InterGet.Click
        SET_MAP_MODE(MapMode.Mode_InterGet)
    End Sub

    ''' <summary>
    ''' When global labels are on, the checked layers that have labels become candidate targets for
    ''' the dialog. If there are none, m_NEAR_Target keeps its earlier value and the mode is set
    ''' directly. Cancelling the dialog leaves both the target and the mode unchanged.
    ''' </summary>
    Private Sub btnMAP_MODE_Near_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMAP_MODE_Near.Click
        Dim arrShowLabels As New ArrayList

        If CheckBoxShowLabelsGlobal.Checked = True Then
            Dim tmpSHP As CShapefileLayer = Nothing

            Dim lvi As ListViewItem
            For Each lvi In ListViewLayers.Items
                If lvi.Checked Then
                    tmpSHP = lvi.Tag
                    If tmpSHP.HasLabels Then
                        arrShowLabels.Add(tmpSHP)
                    End If
                End If
            Next
        End If

        If arrShowLabels.Count > 0 Then
            Dim fx As New FormNearTargetSelect

            fx.m_UserMapLayers = arrShowLabels
            fx.m_NEAR_Target = m_NEAR_Target

            Dim dr As DialogResult = fx.ShowDialog()

            ' Only a result other than Cancel copies back the chosen target. The click handler
            ' uses it to choose between a street lookup and a layer lookup.
            If dr <> Windows.Forms.DialogResult.Cancel Then
                m_NEAR_Target = fx.m_NEAR_Target
            End If

            fx.Dispose()
            fx = Nothing

            If dr = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        End If

        SET_MAP_MODE(MapMode.Mode_NearPoint)
    End Sub

    ''' <summary>
    ''' Set while the label box is synced to the selected layer, so the sync changes no layer.
    ''' </summary>
    Private m_bIgnoreLayerLabelChange As Boolean = False

    ''' <summary>
    ''' ItemCheck fires before the check state changes, so e.NewValue, not Checked, gives the state
    ''' the layer should take.
    ''' </summary>
    Private Sub ListViewLayers_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListViewLayers.ItemCheck
        ' The tab init checks each item before it sets its Tag.
        Dim L As CShapefileLayer = CType(ListViewLayers.Items(e.Index).Tag, CShapefileLayer)
        If L Is Nothing Then Exit Sub
        L.m_bLayerVisible = (e.NewValue = CheckState.Checked)
        MAP_RefreshLocalLayers()
    End Sub

    ''' <summary>
    ''' The label box shows, and sets, the labelling of the selected layers. It stays hidden
    ''' while none is selected.
    ''' </summary>
    Private Sub ListViewLayers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewLayers.SelectedIndexChanged
        ' The label box is hidden and disabled when nothing is selected.
        Dim bAny As Boolean = (ListViewLayers.SelectedItems.Count > 0)
        CheckBoxLabelThisLayer.Visible = bAny
        CheckBoxLabelThisLayer.Enabled = bAny
        If bAny Then
            ' The flag stops the CheckedChanged handler from writing the first selected layer's
            ' value onto every selected layer. With several rows selected, only the first one's
            ' setting is shown.
            m_bIgnoreLayerLabelChange = True
            CheckBoxLabelThisLayer.Checked = CType(ListViewLayers.SelectedItems(0).Tag, CShapefileLayer).m_bLabelFeatures
            m_bIgnoreLayerLabelChange = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the box to every selected layer and updates the Yes/No text in column 1, so the list
    ''' matches the layer objects.
    ''' </summary>
    Private Sub CheckBoxLabelThisLayer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxLabelThisLayer.CheckedChanged
        If m_bIgnoreLayerLabelChange Then Exit Sub
        For Each lvi As ListViewItem In ListViewLayers.SelectedItems
            CType(lvi.Tag, CShapefileLayer).m_bLabelFeatures = CheckBoxLabelThisLayer.Checked
            lvi.SubItems(1).Text = IIf(CheckBoxLabelThisLayer.Checked, "Yes", "No")
        Next
        MAP_RefreshLocalLayers()
    End Sub

    ''' <summary>
    ''' Both the show-local-layers box and the global labels box rebuild the overlay the same way.
    ''' </summary>
    Private Sub CheckBoxShowLocalLayers_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxShowLocalLayers.CheckedChanged, CheckBoxShowLabelsGlobal.CheckedChanged
        MAP_RefreshLocalLayers()
    End Sub

    ''' <summary>
    ''' Re-renders the local layer overlay for the current map and repaints. Before the first map
    ''' is loaded there is nothing to draw on.
    ''' </summary>
    Private Sub MAP_RefreshLocalLayers()
        ' The overlay is rebuilt for the control's current size and coordinates, and Invalidate
        ' schedules a Paint that draws the overlay through MAP_RENDER.
        If m_bMapTabInitialized = False Then Exit Sub
        HELPER_MAP_RenderLocalLayersImage(m_Map.Size, m_MapCoords)
        m_Map.Invalidate()
    End Sub

    Private Sub btnMAP_MODE_Place_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMAP_MODE_Place.Click
        SET_MAP_MODE(MapMode.Mode_PlaceID)
    End Sub


    Private Sub btnMAP_MODE_Bullseye_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMAP_MODE_Bullseye.Click
        SET_MAP_MODE(MapMode.Mode_Bullseye)
    End Sub

    Private Sub btnMAP_MODE_Measure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMAP_MODE_Measure.Click
        SET_MAP_MODE(MapMode.Mode_Measure)
    End Sub

    ''' <summary>
    ''' DrawReversibleLine works in screen coordinates, so both client points are converted first.
    ''' Drawing the same line a second time restores what was under it.
    ''' </summary>
    Private Sub DrawXorLine(ByRef obj As System.Windows.Forms.Control, ByVal p1 As Point, ByVal p2 As Point)
        p1 = obj.PointToScreen(p1)
        p2 = obj.PointToScreen(p2)

        System.Windows.Forms.ControlPaint.DrawReversibleLine(p1, p2, Color.Black)
    End Sub

    ''' <summary>
    ''' Clicks are ignored while drawing is in progress or before a map image exists, and are
    ''' otherwise dispatched on the current mode.
    ''' </summary>
    Private Sub PictureBoxMap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxMap.Click

        If m_bDrawing = True Then Exit Sub

        If m_Map.Image Is Nothing Then Exit Sub

        If m_MAP_MODE = MapMode.Mode_Measure Then
            ' The click is stored as a client pixel point. Once two or more points exist, the
            ' whole polyline is rebuilt from all of them using the current m_MapCoords. For
            ' example, three clicks give three vertices and two navy segments.
            Dim endpt As Drawing.Point = New Drawing.Point
            endpt.X = m_Map.PointToClient(MousePosition).X
            endpt.Y = m_Map.PointToClient(MousePosition).Y
            m_Distances.Add(endpt)
            If m_Distances.Count > 1 Then
                Dim mptsx As New PolyMap.MapPoints
                Dim pxpt As System.Drawing.Point
                For Each pxpt In m_Distances
                    mptsx.Add(New PolyMap.MapPoint(pxpt.X, pxpt.Y, m_MapCoords))
                Next
                m_DistanceDraw.Parts = New PolyMap.MapParts(mptsx)
            End If
            ' The stack holds endpoint pairs pushed p1 then p2, so they pop in reverse order.
            ' Redrawing each reversible line erases the rubber-band segment before the repaint.
            Do While m_LastLine.Count > 0
                Dim p2 As Drawing.Point = m_LastLine.Pop()
                Dim p1 As Drawing.Point = m_LastLine.Pop()
                DrawXorLine(m_Map, p1, p2)
            Loop
        ElseIf m_MAP_MODE = MapMode.Mode_Bullseye Then

            Dim cmp As New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, _
                 m_Map.PointToClient(MousePosition).Y, _
                 m_MapCoords)
            Dim CircleMap As New PolyMap.MapPoly
            ' Ten rings are built around the click, with buff running 100, 200 and so on up to
            ' 1000. The value passed to Buffer is buff/5280, from about 0.019 up to about 0.189.
            ' Rings at 500 and 1000 get a red 2-pixel pen and the others a black 1-pixel pen. Each
            ' ring is named by its buff value.
            For buff As Integer = 100 To 1000 Step 100
                Dim temp As PolyMap.MapPoints = cmp.Buffer(buff / 5280, True).ToMapPoints()
                If buff = 500 Or buff = 1000 Then

                    temp.Pen = New Pen(Color.Red, 2)
                Else
                    temp.Pen = New Pen(Color.Black, 1)
                End If
                temp.Name = buff.ToString
                CircleMap.Parts.Add(temp)
            Next
            ' Bullseyes accumulate until the mode is chosen again. Refresh repaints at once so the
            ' new rings appear.
            m_Bullseye.Add(CircleMap)
            m_Map.Refresh()


        ElseIf m_MAP_MODE = MapMode.Mode_NearPoint Then

            Dim tpoint As New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, _
                m_Map.PointToClient(MousePosition).Y, _
                m_MapCoords)

            ' With no target chosen in the Near dialog, the nearest street is identified.
            ' Otherwise the lookup runs against the chosen user map layer.
            If m_NEAR_Target Is Nothing Then
                MAP_HELPER_NearStreet(New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords))
            Else
                MAP_HELPER_NearUserMapLayer(New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords))
            End If

        ElseIf m_MAP_MODE = MapMode.Mode_InterGet Then
            Dim tpoint As New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, _
                m_Map.PointToClient(MousePosition).Y, _
                m_MapCoords)
            ' Intersection lookup at the clicked map point.
            MAP_HELPER_InterStreet(New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords))

        ElseIf m_MAP_MODE = MapMode.Mode_PlaceID Then

            Dim tpoint As New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, _
                m_Map.PointToClient(MousePosition).Y, _
                m_MapCoords)

            ' Place lookup at the clicked map point.
            MAP_HELPER_GetPlace(New PolyMap.MapPoint(m_Map.PointToClient(MousePosition).X, m_Map.PointToClient(MousePosition).Y, m_MapCoords))

        End If


    End Sub

End Class
