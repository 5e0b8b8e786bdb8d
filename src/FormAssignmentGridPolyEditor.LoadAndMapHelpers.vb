' Hosts a map editor for a set of grid cells. On load, the grid rows in the first table of
' m_DS_GRIDS become CGrid entries in m_SELECTION. The county's grid polygons are then loaded from
' a local cache file or from a bulk command, and the county map image is fetched into
' PictureBoxMap. The order matters: InitForm must assign m_Map before InitFormData zooms the map.
' Once InitFormData sets m_bMapTabInitialized, the resize and paint handlers start working. Map
' modes, the cursors, the graphics object and the pens and brushes are shared fields, and the
' Closing handler disposes them.
Partial Public Class FormAssignmentGridPolyEditor
    Inherits System.Windows.Forms.Form

#Region " public variables "

#End Region

#Region " MAP variables "

#End Region

#Region " Windows Form Designer generated code "
#End Region

#Region " Form Events "

    Private Sub FormAssignmentGridPolyEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        Try
            ' InitForm runs first because it assigns m_Map, which HELPER_MAP_ZoomCounty draws
            ' into.
            Call InitForm()
            ' A False result means the error message was already shown by the helper that failed,
            ' so only the closing notice is added here.
            If (Not InitFormData()) Then
                MsgBox("Grid Selection Editor window must close.", MsgBoxStyle.Information)
                Me.Close()
                Return
            End If

            Call RefreshGridSelectionCount()

            Call SET_MAP_MODE(FormAssignmentGridPolyEditor.MapMode.Mode_Move)
            ' This is called directly with Nothing to size the map once. m_bMapTabInitialized is
            ' now True, so the guards in the handler let MAP_RESIZE run.
            Call Panel_MAP_SizeChanged(Nothing, Nothing)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FormAssignmentGridPolyEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The discard prompt appears only for a Cancel result. Any other DialogResult closes
        ' without asking.
        If (Me.DialogResult = Windows.Forms.DialogResult.Cancel) Then
            If (Me.HELPER_WasGridSelectionModified()) Then
                Dim nResult As MsgBoxResult = MsgBox(String.Format("Grid Selection was modified,{0}are you sure you want to Cancel?", ControlChars.NewLine), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Nothing)
                If (nResult = MsgBoxResult.No) Then
                    ' Setting e.Cancel keeps the form open, and Exit Sub skips the disposals below
                    ' so the fonts, pens and cursors stay usable.
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        m_Font_MapLabels.Dispose()
        m_Font_MapLabels = Nothing
        m_Brush_Black.Dispose()
        m_Brush_Black = Nothing

        If (Not m_MapCursor_Bullseye Is Nothing) Then
            m_MapCursor_Bullseye.Dispose()
        End If
        If (Not m_MapCursor_Measure Is Nothing) Then
            m_MapCursor_Measure.Dispose()
        End If
        If (Not m_MapCursor_Near Is Nothing) Then
            m_MapCursor_Near.Dispose()
        End If
        If (Not m_MapCursor_Place Is Nothing) Then
            m_MapCursor_Place.Dispose()
        End If
        If (Not m_MapCursor_InterGet Is Nothing) Then
            m_MapCursor_InterGet.Dispose()
        End If
        If (Not m_MapCursor_ZoomIn Is Nothing) Then
            m_MapCursor_ZoomIn.Dispose()
        End If
        If (Not m_MapCursor_ZoomOut Is Nothing) Then
            m_MapCursor_ZoomOut.Dispose()
        End If
        If (Not m_MapCursor_GridSelect Is Nothing) Then
            m_MapCursor_GridSelect.Dispose()
        End If

        If (Not (m_pGRAPHICS Is Nothing)) Then
            m_pGRAPHICS.Dispose()
            m_pGRAPHICS = Nothing
        End If

        ' The image is detached from the PictureBox before it is disposed, so the control never
        ' holds a disposed bitmap.
        If (Not (m_Map Is Nothing)) Then
            If (Not (m_Map.Image Is Nothing)) Then
                Dim theImage As Drawing.Image = m_Map.Image
                m_Map.Image = Nothing
                theImage.Dispose()
                theImage = Nothing
            End If
        End If

        If (Not m_FlashLn Is Nothing) Then
            m_FlashLn.Dispose()
            m_FlashLn = Nothing
        End If

        If (Not m_FlashPt Is Nothing) Then
            m_FlashPt.Dispose()
            m_FlashPt = Nothing
        End If

        m_Pen_CountyGrids.Dispose()
        m_Pen_AltGridSelection.Dispose()
        m_Brush_AltGridSelection.Dispose()
        m_Brush_GetPlace.Dispose()
        m_Brush_GridSelection.Dispose()
        m_Pen_GridSelection.Dispose()
    End Sub

    Private Sub Panel_MAP_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel_MAP.SizeChanged
        ' SizeChanged can fire during designer layout, before InitForm assigns m_Map or the map
        ' data is loaded. These guards skip the resize until both are ready.
        If (m_Map Is Nothing) Then Exit Sub
        If (Not m_bMapTabInitialized) Then Exit Sub

        Call Me.MAP_RESIZE()
    End Sub

    Private Sub PictureBoxMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxMap.Paint
        ' Painting waits until a map image and its coordinate mapping both exist, because
        ' MAP_RENDER needs both.
        If (m_bMapTabInitialized) Then
            If (Not (m_Map.Image Is Nothing) And Not (m_MapCoords Is Nothing)) Then
                Call MAP_RENDER(e.Graphics)
            End If
        End If
    End Sub

#End Region

#Region " Initialization "

    Private Sub InitForm()
        Select Case m_EditTarget
            Case AssignmentEditTarget.AreaAssign
                ' The caption is built from m_EditTarget. An UNDEFINED target leaves the designer
                ' caption in place.
                Me.Text = String.Format("Local Area <{0}> in {1}, {2}", m_LOCAL_AREA.m_name, m_COUNTY.m_county, m_COUNTY.m_state)
            Case AssignmentEditTarget.AutoAssign
                Me.Text = String.Format("Locator Auto-Assign <{0}> in {1}, {2}", m_USER.m_account, m_COUNTY.m_county, m_COUNTY.m_state)
            Case AssignmentEditTarget.UNDEFINED
        End Select

        m_Map = PictureBoxMap

        ' Each cursor is loaded from an embedded resource found through this form's type. The
        ' Closing handler disposes each one that is not Nothing.
        m_MapCursor_Bullseye = New System.Windows.Forms.Cursor(Me.GetType(), "curBullsEye.cur")
        m_MapCursor_Measure = New System.Windows.Forms.Cursor(Me.GetType(), "curDistance.cur")
        m_MapCursor_Near = New System.Windows.Forms.Cursor(Me.GetType(), "curNear.cur")
        m_MapCursor_Place = New System.Windows.Forms.Cursor(Me.GetType(), "curPlace.cur")
        m_MapCursor_InterGet = New System.Windows.Forms.Cursor(Me.GetType(), "curInterGet.cur")
        m_MapCursor_ZoomIn = New System.Windows.Forms.Cursor(Me.GetType(), "curZoomIn.cur")
        m_MapCursor_ZoomOut = New System.Windows.Forms.Cursor(Me.GetType(), "curZoomOut.cur")
        m_MapCursor_GridSelect = New System.Windows.Forms.Cursor(Me.GetType(), "curGrid.cur")

        Dim theMemberCode As CCustomer_MemberCodes
        For Each theMemberCode In m_AppData.m_DATA_CUSTOMER_MEMBER_CODES
            ' Only member codes whose m_center_id matches the current center are kept, in the
            ' order they appear in the application data.
            If (theMemberCode.m_center_id = m_CENTER.m_center_id) Then
                m_MemberCodes.Add(theMemberCode)
            End If
        Next

        ' The placeholder takes index 0, so combo index n refers to m_MemberCodes item n-1.
        ComboBoxMemberCode.Items.Add("< Any Member Code >")
        For Each theMemberCode In m_MemberCodes
            ComboBoxMemberCode.Items.Add(theMemberCode)
        Next
        ComboBoxMemberCode.SelectedIndex = 0
    End Sub

    Private Function InitFormData() As Boolean
        Dim theGrid As CGrid
        Dim theRow As DataRow
        Dim theTable As DataTable = m_DS_GRIDS.Tables(0)

        For Each theRow In theTable.Rows
            theGrid = New CGrid(theRow)
            ' Grids are keyed by GetHashKey. A repeated key makes Hashtable.Add throw, and the
            ' exception reaches the Catch in the Load handler.
            m_SELECTION.Add(theGrid.GetHashKey(), theGrid)
        Next

        m_szState = m_COUNTY.m_state
        m_szCounty = m_COUNTY.m_county

        m_MAP_CountyGrids = New Hashtable
        m_MAP_CountyGridsDupe = New Hashtable

        ' Nothing is passed for htNAME2, so the secondary-name mapping is skipped for this form.
        If (Not HELPER_MAP_LOAD_COUNTY_GRIDS(m_AppData, m_szState, m_szCounty, m_MAP_CountyGrids, m_MAP_CountyGridsDupe, Nothing)) Then
            Return False
        End If

        If (Not HELPER_MAP_ZoomCounty(True)) Then
            Return False
        End If

        m_bMapTabInitialized = True
        Return True
    End Function

#End Region

#Region " MAP helpers "

    ''' <summary>
    ''' Fills the two county grid tables with polygons parsed from a semicolon-separated reply whose
    ''' first field must be "OK". The reply comes from a per-state, per-county cache file in the app
    ''' data folder or, failing that, from a bulk shape search. It returns False after showing a
    ''' message on any failure, which leaves the tables as they were unless parsing had already
    ''' begun.
    ''' </summary>
    Public Shared Function HELPER_MAP_LOAD_COUNTY_GRIDS(ByVal theAppData As AppData, ByVal szState As String, ByVal szCounty As String, ByVal MAP_CountyGrids As Hashtable, ByVal MAP_CountyGridsDupe As Hashtable, ByVal htNAME2 As Hashtable) As Boolean
        Dim szResult As String = Nothing
        Dim bReload As Boolean = True
        Dim szCacheFile As String
        Dim arrGrids() As String
        Dim nPos As Integer
        Dim thePen As Drawing.Pen
        Dim dtCutoff As DateTime
        Dim theFileInfo As System.IO.FileInfo
        Dim i As Integer
        Dim thePoly As PolyMap.MapPoly
        Dim szName As String
        Dim szName2 As String

        Try
            szCacheFile = String.Format("{0}\CGCACHE_{1}_{2}.tmp", theAppData.m_szAppDataFolder, szState, szCounty)

            ' A cache file written before the fixed cutoff is deleted, and an unreadable one is
            ' deleted too. In both cases bReload stays True and the data is fetched again.
            If (System.IO.File.Exists(szCacheFile)) Then
                theFileInfo = New System.IO.FileInfo(szCacheFile)
                dtCutoff = New DateTime(2011, 8, 1)
                If (DateTime.Compare(theFileInfo.LastWriteTime, dtCutoff) < 0) Then
                    System.IO.File.Delete(szCacheFile)
                Else
                    szResult = CMUtility.ReadFile(szCacheFile)
                    If (szResult Is Nothing) Then
                        bReload = True
                        Try
                            System.IO.File.Delete(szCacheFile)
                        Catch ex As Exception
                        End Try
                    Else
                        bReload = False
                    End If
                End If
            End If

            If (bReload) Then
                ' Only these two counties request the name:name2 field pair. All others request
                ' just the name field.
                If (szState = "CO") AndAlso (szCounty = "LA PLATA" Or szCounty = "COSTILLA") Then
                    szResult = theAppData.LANLETRA_GetCommand("QMbulk;searchshapes;" & szState & ";" & szCounty & ";Grids;name:name2;;False")
                Else
                    szResult = theAppData.LANLETRA_GetCommand("QMbulk;searchshapes;" & szState & ";" & szCounty & ";Grids;name;;False")
                End If

                ' Only successful replies are cached, so an error reply is fetched again next time
                ' rather than stored.
                If (szResult.StartsWith("OK")) Then
                    CMUtility.WriteFile(szCacheFile, False, False, szResult)
                End If
            End If

            arrGrids = szResult.Split(";".ToCharArray())
            If (arrGrids(0) <> "OK") Then
                MsgBox(String.Format("Error Loading County Grids:{0}{0}{1}", ControlChars.NewLine, szResult), MsgBoxStyle.Exclamation)
                Return False
            End If

            ' The tables are cleared only after the reply has been validated, so a failed load
            ' leaves the caller's previous contents intact.
            MAP_CountyGrids.Clear()
            MAP_CountyGridsDupe.Clear()
            If (Not htNAME2 Is Nothing) Then
                htNAME2.Clear()
            End If

            ' A single red 3-pixel Pen is shared by every polygon parsed below.
            thePen = New Drawing.Pen(Color.Red, 3)

            ' Index 0 holds the "OK" status, so polygon definitions start at index 1.
            For i = 1 To arrGrids.Length - 1
                thePoly = New PolyMap.MapPoly(arrGrids(i))
                thePoly.Pen = thePen

                nPos = thePoly.Name.IndexOf(":")
                ' The name2 mapping is recorded only for a colon strictly inside the name. For
                ' example, "A12:B7" maps "B7" to "A12". "A12:" has its colon last and is not
                ' mapped, although its name is still trimmed below.
                If ((nPos > 0 And nPos < thePoly.Name.Length - 1) AndAlso Not htNAME2 Is Nothing) Then
                    szName = Split(thePoly.Name, ":")(0)
                    szName2 = Split(thePoly.Name, ":")(1)
                    If (Not htNAME2.ContainsKey(szName2)) Then
                        htNAME2.Add(szName2, szName)
                    ElseIf (CStr(htNAME2(szName2)) <> szName) Then
                        MsgBox("UNCC NAME2 to NAME not unique!  Grid: " & szName2, MsgBoxStyle.Exclamation)
                    End If
                End If

                If (nPos > 0) Then
                    ' The name is cut at the first colon, so "A12:B7" is stored as "A12".
                    thePoly.Name = thePoly.Name.Substring(0, thePoly.Name.IndexOf(":"))
                End If

                Try
                    ' The first polygon with a name is stored under that name. A second one is
                    ' stored under name plus "+" in MAP_CountyGrids and under the plain name in
                    ' MAP_CountyGridsDupe. A third makes Add throw, and the empty Catch skips that
                    ' polygon.
                    If (Not MAP_CountyGrids.ContainsKey(thePoly.Name)) Then
                        MAP_CountyGrids.Add(thePoly.Name, thePoly)
                    Else
                        MAP_CountyGrids.Add(thePoly.Name & "+", thePoly)
                        MAP_CountyGridsDupe.Add(thePoly.Name, thePoly)
                    End If
                Catch ex As Exception
                End Try
            Next

        Catch ex As Exception
            MsgBox(String.Format("Error Loading County Grids:{0}{0}{1}", ControlChars.NewLine, ex.Message), MsgBoxStyle.Exclamation)
            Return False
        End Try

        Return True
    End Function

    Private Function HELPER_MAP_ZoomCounty(ByVal bBackground As Boolean) As Boolean
        Try
            ' A fresh MapCoordinates is created for every county zoom, replacing any earlier
            ' mapping.
            m_MapCoords = New PolyMap.MapCoordinates
            ' Latitude and longitude are 0 and the altitude is "-1". The same -1 is stored in
            ' m_nAltitude below, so later resizes request the same altitude.
            Dim szResult As String = HELPER_MAP_QuickMapZoom(bBackground, m_szState, m_szCounty, 0, 0, "-1", m_Map, m_MapCoords)
            If (Not szResult.StartsWith("OK")) Then
                ' A non-OK result is raised so that it reaches the single error path in the Catch,
                ' which returns False.
                Throw New Exception(szResult)
            End If
        Catch ex As Exception
            MsgBox(String.Format("Error Loading Map:{0}{0}{1}", ControlChars.NewLine, ex.Message), MsgBoxStyle.Exclamation)
            Return False
        End Try

        m_nAltitude = -1
        Call SET_MAP_MODE(MapMode.Mode_Move)
        Return True
    End Function

    Private Function HELPER_MAP_QuickMapZoom(ByVal bBackground As Boolean, ByVal szState As String, ByVal szCounty As String, ByVal dblLatitude As Double, ByVal dblLongitude As Double, ByVal szAltitude As String, ByRef theMap As PictureBox, ByRef theMapCoords As PolyMap.MapCoordinates) As String
        Dim szResult As String

        ' In background mode the request goes through a modal FormQuickMapZoom. The parameters are
        ' passed in a QuickMapZoomData, and the result is read back from that object after the
        ' dialog closes.
        If (bBackground) Then
            Dim theForm As FormQuickMapZoom
            Dim theData As New QuickMapZoomData
            theData.m_AppData = m_AppData
            theData.m_szState = szState
            theData.m_szCounty = szCounty
            theData.m_dblLatitude = dblLatitude
            theData.m_dblLongitude = dblLongitude
            theData.m_szAltitude = szAltitude
            theData.m_PictureBox = theMap
            theData.m_MapCoord = theMapCoords

            theForm = New FormQuickMapZoom
            theForm.m_PARAM = theData
            theForm.ShowDialog(Me)
            theForm.Dispose()

            szResult = theData.m_szQuickMapZoomResult
        Else
            szResult = m_AppData.LANLETRA_QuickMapZoom(szState, szCounty, dblLatitude, dblLongitude, szAltitude, theMap, theMapCoords)
        End If

        If (Not szResult.StartsWith("OK")) Then
            MsgBox("Error Loading Map Image", MsgBoxStyle.Information)
        End If

        ' Invalidate raises Paint, which renders the new image through MAP_RENDER.
        theMap.Invalidate()
        Return szResult
    End Function

    Private Sub RefreshGridSelectionCount()
        ' Both counters are reset and recounted from scratch, so the labels always show the
        ' current state of m_SELECTION.
        m_nGridsTotal = 0
        m_nGridsMemberCode = 0

        Dim theGrid As CGrid
        Dim theEntry As DictionaryEntry
        For Each theEntry In m_SELECTION
            theGrid = CType(theEntry.Value, CGrid)
            ' Deleted grids stay in m_SELECTION but are not counted. For example, with 5 entries,
            ' 1 deleted and 2 of the rest carrying m_szMemberCodeAssign, the labels read 4 and 2.
            If (Not theGrid.Deleted) Then
                m_nGridsTotal += 1
                If (theGrid.m_member_code = m_szMemberCodeAssign) Then
                    m_nGridsMemberCode += 1
                End If
            End If
        Next

        Label_Grids_Total.Text = m_nGridsTotal.ToString()
        Label_Grids_MemberCode.Text = m_nGridsMemberCode.ToString()
    End Sub

    Private Sub SET_MAP_MODE(ByVal nMode As MapMode)
        Dim arrTools() As MenuItem = {CheckTool_Bullseye, CheckTool_GridSelect, CheckTool_Inter, CheckTool_Measure, CheckTool_Move, CheckTool_Move, CheckTool_Near, CheckTool_Place}
        Dim theTool As MenuItem

        For Each theTool In arrTools
            ' Clearing DefaultItem on every tool first means only the tool for the new mode is
            ' left highlighted.
            theTool.DefaultItem = False
        Next

        ' Any Graphics left from an earlier Measure mode is released before switching. Only
        ' Measure creates a new one, for drawing directly on the map control.
        If (Not m_pGRAPHICS Is Nothing) Then
            m_pGRAPHICS.Dispose()
            m_pGRAPHICS = Nothing
        End If

        Select Case nMode
            Case MapMode.Mode_GridSelect
                CheckTool_GridSelect.DefaultItem = True
                ' Grid select and move set no status text, so the status bar keeps its previous
                ' message.
                m_Map.Cursor = m_MapCursor_GridSelect

            Case MapMode.Mode_Move
                CheckTool_Move.DefaultItem = True
                m_Map.Cursor = Cursors.NoMove2D

            Case MapMode.Mode_InterGet
                CheckTool_Inter.DefaultItem = True
                Call SET_MAP_INFO_LABEL("Click Street on Map to find all Intersections")
                m_Map.Cursor = m_MapCursor_InterGet

            Case MapMode.Mode_Bullseye
                CheckTool_Bullseye.DefaultItem = True
                Call SET_MAP_INFO_LABEL("Click Point on Map for Bullseye")
                ' Entering bullseye mode starts a new, empty point collection each time.
                m_Bullseye = New Microsoft.VisualBasic.Collection
                m_Map.Cursor = m_MapCursor_Bullseye

            Case MapMode.Mode_Measure
                CheckTool_Measure.DefaultItem = True
                Call SET_MAP_INFO_LABEL("Click Starting Point")
                m_Map.Cursor = m_MapCursor_Measure
                m_pGRAPHICS = m_Map.CreateGraphics()

            Case MapMode.Mode_NearPoint
                CheckTool_Near.DefaultItem = True
                Call SET_MAP_INFO_LABEL("Click Point on Map to Identify Feature")
                m_Map.Cursor = m_MapCursor_Near

            Case MapMode.Mode_PlaceID
                CheckTool_Place.DefaultItem = True
                Call SET_MAP_INFO_LABEL("Click Point on Map to Identify Place")
                m_Map.Cursor = m_MapCursor_Place
        End Select

        m_MAP_MODE = nMode
        Call MAP_UpdateUI()
    End Sub

    Private Sub SET_MAP_INFO_LABEL(ByVal szText As String)
        StatusBar1.Text = szText
    End Sub

    Private Sub MAP_UpdateUI()
    End Sub

    Private Sub MAP_RESIZE()
        Call HELPER_MAP_ResizeAndPositionMap()

        If (m_Map.Image Is Nothing) Then Exit Sub

        Dim theImage As Drawing.Image = m_Map.Image
        m_Map.Image = Nothing
        theImage.Dispose()

        ' A new 24-bit bitmap matching the resized control replaces the old image, which is
        ' detached before it is disposed.
        m_Map.Image = New Drawing.Bitmap(m_Map.Width, m_Map.Height, Drawing.Imaging.PixelFormat.Format24bppRgb)

        ' The map is fetched again at the current center and altitude. CenterY is passed as the
        ' latitude and CenterX as the longitude.
        Call HELPER_MAP_QuickMapZoom(True, m_szState, m_szCounty, m_MapCoords.CenterY, m_MapCoords.CenterX, m_nAltitude.ToString(), m_Map, m_MapCoords)
    End Sub

    Private Sub HELPER_MAP_ResizeAndPositionMap()
        Dim nHeight As Integer
        Dim nWidth As Integer = Panel_MAP.Width
        nHeight = Panel_MAP.Height

        ' The map is capped at 1280 by 1024 and centered in larger panels. For example, a panel
        ' 1500 wide gives Left (1500-1280)\2 = 110 and Width 1280, while a panel 900 high gives
        ' Top 0 and Height 900.
        If (nWidth <= 1280) Then
            m_Map.Left = 0
            m_Map.Width = nWidth
        Else
            m_Map.Left = (nWidth - 1280) \ 2
            m_Map.Width = 1280
        End If

        If (nHeight <= 1024) Then
            m_Map.Top = 0
            m_Map.Height = nHeight
        Else
            m_Map.Top = (nHeight - 1024) \ 2
            m_Map.Height = 1024
        End If
    End Sub

#End Region

End Class
