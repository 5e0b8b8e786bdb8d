' Draws one user map layer, read from a shapefile, onto a GDI+ Graphics surface, and sets up each
' feature's label. The constructor opens a PolyMap reader on the layer's file, and Render picks
' the point, line or polygon routine from the reader's shape type. Each routine calls search with
' the view rectangle and then steps the same reader cursor with eof and findnext, turning each
' record's shapestring into PolyMap geometry before drawing. Point and polygon labels are checked
' against the caller's HASH_LABELS table and added to it, so layers rendered earlier in a pass
' claim label space first. Line labels use a collider list that lasts only for one call.
Imports WebTMS.PolyMap
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D

Public Class CShapefileLayer
    Implements IDisposable

    ''' <summary>
    ''' Screen bounds and text of one placed line label. RENDER_LINE uses it to reject overlapping
    ''' labels and nearby repeats of the same name.
    ''' </summary>
    Private Structure collider
        Public name As String
        Public rect As RectangleF
    End Structure

    ''' <summary>
    ''' Layer settings read while rendering: layer file name, label attribute field, colour, line
    ''' width and dash, fill style and point style.
    ''' </summary>
    Public m_UserMapLayerData As UserMapLayerData = Nothing
    ''' <summary>
    ''' When False, Render returns before touching the reader.
    ''' </summary>
    Public m_bLayerVisible As Boolean = True
    ''' <summary>
    ''' Per-layer switch, ANDed with the per-call flag and a non-empty label field before any label
    ''' is drawn.
    ''' </summary>
    Public m_bLabelFeatures As Boolean = True
    ''' <summary>
    ''' The one reader cursor shared by every render routine. It is opened in the constructor and
    ''' closed by Dispose.
    ''' </summary>
    Public m_MLR As PolyMap.MapLayerReaderForwardFast_IntervalSearch = Nothing
    ''' <summary>
    ''' Taken from the reader once, in the constructor. The GlobalExtent property instead asks the
    ''' reader on every call.
    ''' </summary>
    Public m_GlobalExtent As PolyMap.MapRect = Nothing

    ''' <summary>
    ''' Closes the reader and clears it. Properties and Render all dereference m_MLR, so they need
    ''' an instance that has not been disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_MLR.close()
        m_MLR = Nothing
    End Sub

    ReadOnly Property HasLabels() As Boolean
        Get
            ' True for any non-empty field name. A Nothing field name throws here, because Length
            ' is read on it.
            If m_UserMapLayerData.m_szLabelAttributeField.Length > 0 Then
                Return True
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Passes its input through ShapeType first, which already turns 1, 3 and 5 into names. Those
    ''' names then reach Case Else, so the result matches ShapeType's.
    ''' </summary>
    ReadOnly Property ShapeTypeName() As String
        Get
            Dim st As String = ShapeType

            Select Case st
                Case "1"
                    Return "Point"
                Case "3"
                    Return "Line"
                Case "5"
                    Return "Poly"
                Case Else
                    Return ShapeType
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Maps shapefile type codes to names: 1 becomes Point, 3 becomes Line, 5 becomes Poly. Any
    ''' other code, such as "8", is returned unchanged, and Render then matches none of its cases
    ''' and draws nothing.
    ''' </summary>
    ReadOnly Property ShapeType() As String
        Get
            Dim st As String = m_MLR.shape_type

            Select Case st
                Case "1"
                    Return "Point"
                Case "3"
                    Return "Line"
                Case "5"
                    Return "Poly"
                Case Else
                    Return m_MLR.shape_type
            End Select

        End Get
    End Property
    ReadOnly Property ShapeCount() As Integer
        Get
            Return m_MLR.number_of_shapes
        End Get
    End Property
    ReadOnly Property GlobalExtent() As PolyMap.MapRect
        Get
            Return m_MLR.global_extent
        End Get
    End Property

    ''' <summary>
    ''' The reader is given the folder joined with the layer name after every ".shp" is removed. For
    ''' example, folder "maps" and name "roads.shp" become "maps\roads".
    ''' </summary>
    Public Sub New(ByVal szFolder As String, ByVal UML As UserMapLayerData, Optional ByVal bLayerVisible As Boolean = True)
        m_UserMapLayerData = UML
        Dim szShapefile As String = Path.Combine(szFolder, m_UserMapLayerData.m_szLayerName.Replace(".shp", ""))
        m_MLR = New PolyMap.MapLayerReaderForwardFast_IntervalSearch(szShapefile)
        m_GlobalExtent = m_MLR.global_extent
    End Sub

    ''' <summary>
    ''' Upper-cases ShapeType so that codes, short names and the MAPPOINT/MAPLINE/MAPPOLY forms all
    ''' dispatch. HASH_LABELS is passed through so label collisions carry across the layers of one
    ''' pass.
    ''' </summary>
    Public Sub Render(ByRef G As System.Drawing.Graphics, _
                    ByRef MAP_COORDS As MapCoordinates, _
                    ByVal height As Double, _
                    ByVal xpix As Integer, _
                    ByVal ypix As Integer, _
                    ByVal bLabelFeatures As Boolean, _
                    ByVal HASH_LABELS As Hashtable)

        If m_bLayerVisible = False Then Exit Sub

        Select Case Me.ShapeType.ToUpper
            Case "1", "POINT", "MAPPOINT"
                Me.RENDER_POINT(G, MAP_COORDS, height, bLabelFeatures, HASH_LABELS)
            Case "3", "LINE", "MAPLINE"
                Me.RENDER_LINE(G, MAP_COORDS, height, bLabelFeatures, HASH_LABELS)
            Case "5", "POLY", "MAPPOLY"
                Me.RENDER_POLY(G, MAP_COORDS, height, bLabelFeatures, HASH_LABELS)
        End Select


    End Sub

    ''' <summary>
    ''' Works in two passes. The record loop collects the pixel positions of points inside the view
    ''' and the labels that won't collide. After the loop, label boxes are drawn first and point
    ''' symbols on top of them.
    ''' </summary>
    Private Sub RENDER_POINT(ByRef G As System.Drawing.Graphics, _
                            ByRef MAP_COORDS As MapCoordinates, _
                            ByVal height As Double, _
                            ByVal bLabelFeatures As Boolean, _
                           ByVal HASH_LABELS As Hashtable)


        Dim xpix As Integer = Math.Abs(MAP_COORDS.Width / MAP_COORDS.XtoLon)
        Dim ypix As Integer = Math.Abs(MAP_COORDS.Height / MAP_COORDS.YtoLat)
        ' The view as a polygon, used to drop points that the rectangle search returns but that
        ' lie outside it.
        Dim mpLayerView As PolyMap.MapPoly = MAP_COORDS.ToPolygon

        Dim count As Integer = 0
        Dim MS_BR As SolidBrush = Nothing
        Dim MS_P As Pen = Nothing
        Dim MS_FONT As Font = Nothing
        Dim bDrawLabels As Boolean = (m_bLabelFeatures AndAlso bLabelFeatures AndAlso m_UserMapLayerData.m_szLabelAttributeField.Length > 0)
        Dim SF As StringFormat = Nothing
        Dim SH_POINT As PointF
        ' Keyed by a new Guid, so points at identical positions are all kept. Hashtable
        ' enumeration does not follow insertion order, so the drawing order among points is not
        ' fixed.
        Dim hash_pix As Hashtable = New Hashtable
        ' Only the labels this layer accepted during this call. The shared table also holds other
        ' layers' labels, which must not be drawn again here.
        Dim hash_templabels As Hashtable = New Hashtable
        Dim col As Color = m_UserMapLayerData.m_Color
        ' Yellow at alpha 128 of 255, drawn behind each label so map detail stays half visible.
        Dim bBKG As SolidBrush = New SolidBrush(Color.FromArgb(128, Color.Yellow))
        If bDrawLabels Then
            MS_FONT = New Font("Courier New", 10, FontStyle.Bold, GraphicsUnit.Point)
            SF = New StringFormat()
        End If
        ' Measuring box for label text: text wider than 100 pixels wraps onto further lines, and
        ' the measured height grows with it.
        Dim FIELD_SIZE As New SizeF(100, 200)

        ' Positions the cursor on records whose bounds touch the view rectangle. The loop then
        ' walks them until eof.
        m_MLR.search(MAP_COORDS.ToRectangle)
        While m_MLR.eof = False
            ' A failure while handling one record skips only that record. The findnext after the
            ' Try still advances the cursor, so the loop cannot spin on a bad record.
            Try
                ' Brush and pen are created on the first record, so a search that finds nothing
                ' allocates neither. The null checks at the end handle that case.
                If MS_BR Is Nothing Then
                    MS_BR = New SolidBrush(col)
                End If
                If MS_P Is Nothing Then
                    MS_P = New Pen(col)
                End If

                Dim PM As PolyMap.MapPoint = New PolyMap.MapPoint(m_MLR.shapestring, "")
                If mpLayerView.IsPointIn(PM) Then


                    Dim m_cs As SizeF = New SizeF() 'measured string
                    Dim sLABEL As String = String.Empty
                    If bDrawLabels Then
                        sLABEL = m_MLR.attrib(m_UserMapLayerData.m_szLabelAttributeField).Trim
                    End If
                    SH_POINT = PM.ToPixPointF(MAP_COORDS)
                    hash_pix.Add(Guid.NewGuid, SH_POINT)


                    If bDrawLabels Then
                        Dim nFit As Integer
                        Dim nNumLines As Integer

                        m_cs = G.MeasureString(sLABEL, MS_FONT, FIELD_SIZE, SF, nFit, nNumLines)
                        Dim bOverlap As Boolean = False
                        Dim OUT_RECTF As RectangleF
                        ' The label box sits 3 pixels right of the point and 3 pixels above it.
                        ' For example, a point at (200,150) with a 40x16 label gives a box at
                        ' (203,131), 40 wide and 16 high.
                        Dim rl As RectangleF = New RectangleF(SH_POINT.X + 3, SH_POINT.Y - 3 - m_cs.Height, m_cs.Width, m_cs.Height)

                        OUT_RECTF = rl
                        ' Linear scan over every label from every layer so far. The first overlap
                        ' rejects this label, and a rejected label is neither drawn nor recorded.
                        For Each de As DictionaryEntry In HASH_LABELS
                            If CType(de.Value, MapLabelData).m_RectF.IntersectsWith(OUT_RECTF) Then
                                bOverlap = True
                                Exit For
                            End If
                        Next
                        If bOverlap = False Then
                            Dim MLD As MapLabelData = New MapLabelData(sLABEL, OUT_RECTF)
                            ' Added to the shared table so later features and later layers avoid
                            ' this box.
                            HASH_LABELS.Add(Guid.NewGuid, MLD)
                            hash_templabels.Add(Guid.NewGuid, MLD)
                        End If

                    End If

                End If

            Catch e As Exception
            End Try
            m_MLR.findnext()
            count += 1
        End While

        ' Labels are painted before the symbols, so a symbol next to a label box is drawn over it.
        If bDrawLabels Then
            For Each de As DictionaryEntry In hash_templabels
                Dim MLD As MapLabelData = CType(de.Value, MapLabelData)
                G.FillRectangle(bBKG, MLD.m_RectF)
                G.DrawString(MLD.m_szLabel, MS_FONT, Brushes.Black, MLD.m_RectF)
            Next
        End If
        For Each de As DictionaryEntry In hash_pix
            SH_POINT = CType(de.Value, PointF)
            ' Assigning the Single coordinates to Integer rounds them to the nearest whole pixel.
            Dim xpix1 As Integer = SH_POINT.X
            Dim ypix1 As Integer = SH_POINT.Y
            Dim pts As Point() = Nothing
            ' Each symbol is about 10 pixels across, centred on the point, filled with the layer
            ' colour and outlined in black. A style value not listed here draws nothing.
            Select Case m_UserMapLayerData.m_nPointStyle
                Case PointStyle.Circle
                    G.FillEllipse(MS_BR, New Rectangle(xpix1 - 5, ypix1 - 5, 10, 10))
                    G.DrawEllipse(Pens.Black, New Rectangle(xpix1 - 5, ypix1 - 5, 10, 10))
                Case PointStyle.Diamond
                    ReDim pts(3)
                    pts(0) = New Point(xpix1, ypix1 - 5)
                    pts(1) = New Point(xpix1 + 5, ypix1)
                    pts(2) = New Point(xpix1, ypix1 + 5)
                    pts(3) = New Point(xpix1 - 5, ypix1)
                    G.FillPolygon(MS_BR, pts)
                    G.DrawPolygon(Pens.Black, pts)
                Case PointStyle.Pentagon
                    ReDim pts(4)
                    pts(0) = New Point(xpix1, ypix1 - 5)
                    pts(1) = New Point(xpix1 + 5, ypix1)
                    pts(2) = New Point(xpix1 + 3, ypix1 + 5)
                    pts(3) = New Point(xpix1 - 3, ypix1 + 5)
                    pts(4) = New Point(xpix1 - 5, ypix1)
                    G.FillPolygon(MS_BR, pts)
                    G.DrawPolygon(Pens.Black, pts)
                Case PointStyle.Square
                    ' Starting 4 pixels left and up with size 9 covers x-4 through x+4, which
                    ' centres the square on the point.
                    G.FillRectangle(MS_BR, xpix1 - 4, ypix1 - 4, 9, 9)
                    G.DrawRectangle(Pens.Black, xpix1 - 4, ypix1 - 4, 9, 9)
                Case PointStyle.Triangle
                    ReDim pts(2)
                    pts(0) = New Point(xpix1, ypix1 - 5)
                    pts(1) = New Point(xpix1 + 5, ypix1 + 4)
                    pts(2) = New Point(xpix1 - 5, ypix1 + 4)
                    G.FillPolygon(MS_BR, pts)
                    G.DrawPolygon(Pens.Black, pts)
            End Select
        Next

        ' Each resource is disposed only if it was created. Brush and pen stay Nothing when no
        ' record was read.
        If MS_BR Is Nothing = False Then
            MS_BR.Dispose()
        End If

        If MS_P Is Nothing = False Then
            MS_P.Dispose()
        End If
        If MS_FONT Is Nothing = False Then
            MS_FONT.Dispose()
        End If
        If SF Is Nothing = False Then
            SF.Dispose()
        End If
        If bBKG Is Nothing = False Then
            bBKG.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Three stages. First it collects the lines that cross the view, simplified to suit the
    ''' height. Then it draws every part of those lines. Last, when labels are on, it places one
    ''' rotated name per line on that line's longest suitable segment. Candidates are checked
    ''' against labels placed earlier in this call.
    ''' </summary>
    Private Sub RENDER_LINE(ByRef G As System.Drawing.Graphics, _
                           ByRef MAP_COORDS As MapCoordinates, _
                           ByVal height As Double, _
                           ByVal bLabelFeatures As Boolean, _
                          ByVal HASH_LABELS As Hashtable)


        ' Pixel size of the view, with Abs making the ratio positive. It later forms the screen
        ' rectangle that a label must mostly fall inside.
        Dim xpix As Integer = Math.Abs(MAP_COORDS.Width / MAP_COORDS.XtoLon)
        Dim ypix As Integer = Math.Abs(MAP_COORDS.Height / MAP_COORDS.YtoLat)
        ' Line labels are checked only against this list. They are neither tested against
        ' HASH_LABELS nor added to it.
        Dim labels As ArrayList = New ArrayList
        Dim MS_BR As SolidBrush = Nothing
        Dim currentWidth As Integer = 1
        Dim a As Integer = 0
        Dim m_DH_LINES As SortedList = New SortedList
        Dim count As Integer = 1
        Dim mpLayerView As MapPoly = MAP_COORDS.ToPolygon

        Dim bDrawLabels As Boolean = (m_bLabelFeatures AndAlso bLabelFeatures AndAlso m_UserMapLayerData.m_szLabelAttributeField.Length > 0)


        m_MLR.search(MAP_COORDS.ToRectangle)
        While m_MLR.eof = False
            Try

                ' The label text is read before the geometry is built and becomes the line's Name,
                ' which the labelling stage uses later.
                Dim f As String = ""
                If bDrawLabels Then
                    f = m_MLR.attrib(m_UserMapLayerData.m_szLabelAttributeField).Trim
                End If

                Dim PL As PolyMap.MapLine = New PolyMap.MapLine(m_MLR.shapestring, f)
                ' Simplification tolerance grows with height: none below 1500, then 0.00005,
                ' 0.0001 and 0.0002. A fractional height between ranges, such as 2499.5, matches
                ' no case and is left unsimplified.
                Select Case height
                    Case 1500 To 2499
                        PL = PL.Simplify(0.00005)
                    Case 2500 To 4999
                        PL = PL.Simplify(0.0001)
                    Case Is >= 5000
                        PL = PL.Simplify(0.0002)
                End Select


                If PL.Intersects(mpLayerView) Then
                    PL = CMUtility.LineCracker(PL, mpLayerView.Extent.HeightInMiles / 4)
                    ' The key is the length in whole feet plus count/100000, so lines are drawn
                    ' and labelled from shortest to longest, and equal lengths still get distinct
                    ' keys. A 0.5-mile line that is the third one found gets key 2640.00003. A
                    ' duplicate key would make Add throw, and the Catch would then drop that line.
                    m_DH_LINES.Add(Int(PL.LengthInMiles * 5280) + count / 100000, PL)
                    count += 1
                End If
            Catch e As Exception
            End Try
            m_MLR.findnext()
        End While

        ' Nothing crossed the view, so the routine returns before any pen or brush is created.
        If m_DH_LINES.Count = 0 Then Exit Sub
        Dim G_PEN As Pen

        G_PEN = New Pen(m_UserMapLayerData.m_Color, m_UserMapLayerData.m_nLineWidth)
        G_PEN.DashStyle = m_UserMapLayerData.m_nLineStyle
        MS_BR = New SolidBrush(Color.Black)

        ' Each part is drawn as its own polyline, so separate parts are never joined by a stroke.
        For Each MPL As MapLine In m_DH_LINES.Values
            For Each MPS As MapPoints In MPL.Parts.Part
                G.DrawLines(G_PEN, MPS.ToPixPointF(MAP_COORDS))
            Next
        Next

        If bDrawLabels Then

            ' A 3-pixel half-transparent yellow stroke drawn around the glyph outlines as a halo,
            ' before the black fill.
            Dim G_PEN_S As Pen = New Pen(Color.FromArgb(128, Color.Yellow), 3)
            ' Names already labelled in this call. It is filled only when height is at least 1500,
            ' so at lower heights one name may be labelled on several lines.
            Dim DID_LABEL As SortedList = New SortedList
            Dim massPoint As PointF

            For Each MPL As MapLine In m_DH_LINES.Values
                Dim uName As String = MPL.Name
                ' Lines with no label text are skipped.
                If uName.Length <= 0 Then Continue For
                Dim nFontSize As Integer = 14
                Dim fs As System.Drawing.FontStyle = FontStyle.Regular
                Dim SLs As Sortedlist = New SortedList
                Dim nSLsCount As Integer = 1
                ' Segments under 3 feet are dropped. Keys of 1000000 minus the length in feet
                ' order the rest longest first. For example, an 800-foot first segment gets
                ' 999200.00001 and comes before a 500-foot second segment at 999500.00002.
                For Each l As MapLineSegment In MPL.Parts.ToLineSegments
                    Dim nLength As Double = l.LengthInMiles * 5280
                    If nLength < 3 Then Continue For
                    SLs.Add(1000000 - Int(nLength) + (nSLsCount / 100000), l)
                    nSLsCount += 1
                Next

                Dim bAlreadyDrew As Boolean

                For Each MPls As MapLineSegment In SLs.Values
                    bAlreadyDrew = False

                    ' SortedList's indexer returns Nothing for a missing key. At height 1500 and
                    ' above, a name that was already placed ends the segment search for this line.
                    If height >= 1500 AndAlso DID_LABEL.Item(uName) Is Nothing = False Then
                        Exit For
                    End If
                    Dim p1 As PointF = MPls.Point1.ToPixPointF(MAP_COORDS)
                    Dim p2 As PointF = MPls.Point2.ToPixPointF(MAP_COORDS)
                    Dim sTmp As PointF

                    ' Swapping so that p1 is the left end keeps the angle between -90 and 90
                    ' degrees, so text never renders upside down.
                    If p1.X > p2.X Then
                        sTmp = p1
                        p1 = p2
                        p2 = sTmp
                    End If


                    Dim saveMatrix As New Drawing2D.Matrix()
                    ' Angle of the segment in screen degrees. Screen y grows downward, so a
                    ' positive angle slopes down to the right.
                    Dim angle As Single = Math.Atan2(p2.Y - p1.Y, p2.X - p1.X) * 180 / Math.PI

                    Dim MS_FONT As Font = New Font("Arial", nFontSize, fs)
                    Dim m_size As SizeF = New SizeF() 'measured string
                    Dim fit_size As SizeF = New SizeF(200, 100)
                    Dim SF As StringFormat = New StringFormat()
                    Dim nFit As Integer
                    Dim nLines As Integer
                    m_size = G.MeasureString(uName, MS_FONT, fit_size, SF, nFit, nLines)
                    MS_FONT.Dispose()
                    SF.Dispose()
                    ' AdjustedBy moves the text start along the segment so the text is centred on
                    ' the segment's middle. For a 100-pixel segment and 60-pixel text, the start
                    ' is 20 pixels from p1. Text longer than the segment gives a negative offset,
                    ' so the text starts before p1.
                    Dim length As Single = Math.Sqrt(Math.Pow(p2.X - p1.X, 2) + Math.Pow(p2.Y - p1.Y, 2))
                    Dim AdjustedBy As Single = length / 2 - (m_size.Width / 2)
                    Dim mid As PointF = New PointF(p1.X, p1.Y)
                    massPoint = mid

                    massPoint.X += ((p2.X - p1.X) / length * AdjustedBy)
                    massPoint.Y += ((p2.Y - p1.Y) / length * AdjustedBy)
                    ' Moves the text origin off the line by half the text height plus 5 pixels:
                    ' upward for shallow segments, and right or left for steep ones. The move is
                    ' made in screen axes, before rotation.
                    If angle > -45 And angle < 45 Then
                        massPoint.Y -= (m_size.Height / 2) + 5
                    ElseIf angle >= 45 Then
                        massPoint.X += (m_size.Height / 2) + 5
                    ElseIf angle <= -45 Then
                        massPoint.X -= (m_size.Height / 2) + 5
                    End If

                    ' Rotating about the text origin pivots the whole string around its start,
                    ' aligning it with the segment.
                    saveMatrix.RotateAt(angle, massPoint, MatrixOrder.Append)
                    Dim gp As GraphicsPath = New GraphicsPath()
                    Dim ff As FontFamily = New FontFamily("Arial")

                    gp.AddString(uName,
                                 ff,
                                 fs,
                                 nFontSize,
                                 massPoint, _
                                 StringFormat.GenericTypographic)
                    If uName <> MPL.Name Then
                        Debugger.Break()
                    End If
                    ' The transform is applied after AddString, so GetBounds below returns the box
                    ' of the rotated text.
                    gp.Transform(saveMatrix)
                    ff.Dispose()
                    saveMatrix.Dispose()


                    Dim GOOD_SPACE As Boolean = True
                    Dim IS_REPEAT As Boolean = False
                    Dim bShouldBeDrawn As Boolean = True

                    ' The label is rejected unless at least half of its bounding box, in both
                    ' width and height, lies on screen. For example, a box 80 wide with only 30
                    ' pixels visible fails, because 30 is less than 40.
                    Dim RF As RectangleF = New RectangleF(0, 0, xpix, ypix)
                    Dim RF2 As RectangleF = RectangleF.Intersect(RF, gp.GetBounds)
                    If RF2.Height < (gp.GetBounds.Height / 2) Or RF2.Width < (gp.GetBounds.Width / 2) Then
                        GOOD_SPACE = False
                        bShouldBeDrawn = False
                    Else

                        ' The inner box is shrunk by 2 pixels so that labels which only touch
                        ' don't count as overlapping. The outer box is grown by a third of the
                        ' screen on each side. For example, on a 900x600 view it grows 300 left
                        ' and right and 200 up and down, and a same-name label inside it counts as
                        ' a repeat.
                        Dim rf_inner, rf_outer As RectangleF
                        rf_inner = gp.GetBounds
                        rf_outer = gp.GetBounds
                        rf_inner.Inflate(-2, -2)
                        rf_outer.Inflate((xpix / 3), (ypix / 3))
                        For Each t As collider In labels
                            If rf_inner.IntersectsWith(t.rect) Then
                                GOOD_SPACE = False
                                Exit For
                            End If
                            If uName = t.name Then
                                If rf_outer.IntersectsWith(t.rect) Then
                                    GOOD_SPACE = False
                                    IS_REPEAT = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    ' The halo stroke is drawn before the fill, so the black glyphs stay on top of
                    ' the yellow outline.
                    If GOOD_SPACE Then
                        G.DrawPath(G_PEN_S, gp)
                        G.FillPath(MS_BR, gp)


                        If height >= 1500 Then
                            DID_LABEL.Add(uName, uName)
                        End If

                        ' Recorded so that later candidates in this call collide with this label.
                        Dim t As collider
                        t.name = uName
                        t.rect = gp.GetBounds
                        labels.Add(t)

                        gp.Dispose()
                        ' Only the first segment that passes gets a label. The path is disposed
                        ' here because the dispose after the If is skipped.
                        Exit For
                    End If
                    gp.Dispose()

                Next
                ' At height 1000 or below there is no cap. Above that, labelling stops once more
                ' than 100 labels are placed, and the count is checked after every line, whether
                ' or not it got a label.
                If height <= 1000 Then Continue For
                If labels.Count > 100 Then
                    Exit For
                End If
            Next

            G_PEN_S.Dispose()
        End If

        If G_PEN Is Nothing = False Then
            G_PEN.Dispose()
        End If

        If MS_BR Is Nothing = False Then
            MS_BR.Dispose()
        End If
    End Sub



    ''' <summary>
    ''' Follows the same stages as RENDER_LINE, with the differences noted at the lines where they
    ''' occur.
    ''' </summary>
    Private Sub RENDER_LINE_PREV(ByRef G As System.Drawing.Graphics, _
                          ByRef MAP_COORDS As MapCoordinates, _
                          ByVal height As Double, _
                          ByVal bLabelFeatures As Boolean, _
                         ByVal HASH_LABELS As Hashtable)


        Dim xpix As Integer = Math.Abs(MAP_COORDS.Width / MAP_COORDS.XtoLon)
        Dim ypix As Integer = Math.Abs(MAP_COORDS.Height / MAP_COORDS.YtoLat)
        Dim labels As ArrayList = New ArrayList
        Dim MS_BR As SolidBrush = Nothing
        Dim currentWidth As Integer = 1
        Dim a As Integer = 0
        Dim m_DH_LINES As SortedList = New SortedList
        Dim count As Integer = 1
        Dim mpLayerView As MapPoly = MAP_COORDS.ToPolygon


        Dim bDrawLabels As Boolean = (m_bLabelFeatures AndAlso bLabelFeatures AndAlso m_UserMapLayerData.m_szLabelAttributeField.Length > 0)


        m_MLR.search(MAP_COORDS.ToRectangle)
        While m_MLR.eof = False
            Try

                ' IIf evaluates both of its arguments, so the attribute is read for every record
                ' even when labels are off. A failure there lands in the Catch and skips that
                ' record.
                Dim f As String = IIf(bDrawLabels = True, Me.m_MLR.attrib(m_UserMapLayerData.m_szLabelAttributeField).Trim, String.Empty)
                Dim PL As PolyMap.MapLine = New PolyMap.MapLine(Me.m_MLR.shapestring, f)
                Select Case height
                    Case 1500 To 2499
                        PL = PL.Simplify(0.00005)
                    Case 2500 To 4999
                        PL = PL.Simplify(0.0001)
                    Case Is >= 5000
                        PL = PL.Simplify(0.0002)
                End Select


                If PL.Intersects(mpLayerView) Then
                    PL = CMUtility.LineCracker(PL, mpLayerView.Extent.HeightInMiles / 4)
                    m_DH_LINES.Add(Int(PL.LengthInMiles * 5280) + count / 100000, PL)
                    count += 1
                End If
            Catch e As Exception
            End Try
            m_MLR.findnext()
        End While

        If m_DH_LINES.Count = 0 Then Exit Sub
        Dim G_PEN As Pen

        G_PEN = New Pen(m_UserMapLayerData.m_Color, m_UserMapLayerData.m_nLineWidth)
        G_PEN.DashStyle = m_UserMapLayerData.m_nLineStyle
        MS_BR = New SolidBrush(Color.Black)

        For Each MPL As MapLine In m_DH_LINES.Values
            For Each MPS As MapPoints In MPL.Parts.Part
                G.DrawLines(G_PEN, MPS.ToPixPointF(MAP_COORDS))
            Next
        Next

        If bDrawLabels Then

            Dim DID_LABEL As SortedList = New SortedList
            Dim massPoint As PointF

            For Each MPL As MapLine In m_DH_LINES.Values
                Dim uName As String = MPL.Name
                If uName.Length <= 0 Then Continue For
                Dim nFontSize As Integer = 14
                Dim fs As System.Drawing.FontStyle = FontStyle.Regular
                Dim SLs As Sortedlist = New SortedList
                Dim nSLsCount As Integer = 1
                For Each l As MapLineSegment In MPL.Parts.ToLineSegments
                    Dim nLength As Double = l.LengthInMiles * 5280
                    If nLength < 3 Then Continue For
                    SLs.Add(1000000 - Int(nLength) + (nSLsCount / 100000), l)
                    nSLsCount += 1
                Next

                Dim bAlreadyDrew As Boolean

                For Each MPls As MapLineSegment In SLs.Values
                    bAlreadyDrew = False

                    If height >= 1500 AndAlso DID_LABEL.Item(uName) Is Nothing = False Then
                        Exit For
                    End If
                    Dim p1 As PointF = MPls.Point1.ToPixPointF(MAP_COORDS)
                    Dim p2 As PointF = MPls.Point2.ToPixPointF(MAP_COORDS)
                    Dim sTmp As PointF

                    If p1.X > p2.X Then
                        sTmp = p1
                        p1 = p2
                        p2 = sTmp
                    End If


                    Dim saveMatrix As New Drawing2D.Matrix()
                    Dim angle As Single = Math.Atan2(p2.Y - p1.Y, p2.X - p1.X) * 180 / Math.PI

                    Dim MS_FONT As Font = New Font("Arial", nFontSize, fs)
                    Dim m_size As SizeF = New SizeF() 'measured string
                    Dim fit_size As SizeF = New SizeF(200, 100)
                    Dim SF As StringFormat = New StringFormat()
                    Dim nFit As Integer
                    Dim nLines As Integer
                    m_size = G.MeasureString(uName, MS_FONT, fit_size, SF, nFit, nLines)
                    Dim length As Single = Math.Sqrt(Math.Pow(p2.X - p1.X, 2) + Math.Pow(p2.Y - p1.Y, 2))
                    Dim AdjustedBy As Single = length / 2 - (m_size.Width / 2)
                    Dim mid As PointF = New PointF(p1.X, p1.Y)
                    massPoint = mid

                    massPoint.X += ((p2.X - p1.X) / length * AdjustedBy)
                    massPoint.Y += ((p2.Y - p1.Y) / length * AdjustedBy)
                    If angle > -45 And angle < 45 Then
                        massPoint.Y -= (m_size.Height / 2) + 5
                    ElseIf angle >= 45 Then
                        massPoint.X += (m_size.Height / 2) + 5
                    ElseIf angle <= -45 Then
                        massPoint.X -= (m_size.Height / 2) + 5
                    End If

                    saveMatrix.RotateAt(angle, massPoint, MatrixOrder.Append)
                    Dim gp As GraphicsPath = New GraphicsPath()

                    gp.AddString(uName,
                                 New FontFamily("Arial"),
                                 fs,
                                 nFontSize,
                                 massPoint, _
                                 StringFormat.GenericTypographic)
                    If uName <> MPL.Name Then
                        Debugger.Break()
                    End If
                    gp.Transform(saveMatrix)

                    Dim GOOD_SPACE As Boolean = True
                    Dim IS_REPEAT As Boolean = False
                    Dim bShouldBeDrawn As Boolean = True

                    Dim RF As RectangleF = New RectangleF(0, 0, xpix, ypix)
                    Dim RF2 As RectangleF = RectangleF.Intersect(RF, gp.GetBounds)
                    If RF2.Height < (gp.GetBounds.Height / 2) Or RF2.Width < (gp.GetBounds.Width / 2) Then
                        GOOD_SPACE = False
                        bShouldBeDrawn = False
                    Else

                        Dim rf_inner, rf_outer As RectangleF
                        rf_inner = gp.GetBounds
                        rf_outer = gp.GetBounds
                        rf_inner.Inflate(-2, -2)
                        rf_outer.Inflate((xpix / 3), (ypix / 3))
                        For Each t As collider In labels
                            If rf_inner.IntersectsWith(t.rect) Then
                                GOOD_SPACE = False
                                Exit For
                            End If
                            If uName = t.name Then
                                If rf_outer.IntersectsWith(t.rect) Then
                                    GOOD_SPACE = False
                                    IS_REPEAT = True
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If GOOD_SPACE Then
                        ' The halo here is a 2-pixel white pen, created for each placed label.
                        G.DrawPath(New Pen(Color.White, 2), gp)
                        G.FillPath(MS_BR, gp)


                        If height >= 1500 Then
                            DID_LABEL.Add(uName, uName)
                        End If

                        Dim t As collider
                        t.name = uName
                        t.rect = gp.GetBounds
                        labels.Add(t)

                        Exit For
                    End If

                Next
                ' Same cap as RENDER_LINE: none at height 1000 or below, otherwise stop after more
                ' than 100 labels.
                If height <= 1000 Then Continue For
                If labels.Count > 100 Then Exit For

            Next


        End If

        If G_PEN Is Nothing = False Then
            G_PEN.Dispose()
        End If

        If MS_BR Is Nothing = False Then
            MS_BR.Dispose()
        End If
    End Sub



    ''' <summary>
    ''' Fills and outlines every polygon the rectangle search returns, leaving clipping to GDI+.
    ''' When labels are on, it places each label at the centroid of the polygon's part inside the
    ''' view. Labels use the shared HASH_LABELS check and are drawn after all fills.
    ''' </summary>
    Private Sub RENDER_POLY(ByRef G As System.Drawing.Graphics, _
                           ByRef MAP_COORDS As MapCoordinates, _
                           ByVal height As Double, _
                           ByVal bLabelFeatures As Boolean, _
                          ByVal HASH_LABELS As Hashtable)

        Dim xpix As Integer = Math.Abs(MAP_COORDS.Width / MAP_COORDS.XtoLon)
        Dim ypix As Integer = Math.Abs(MAP_COORDS.Height / MAP_COORDS.YtoLat)
        Dim mpLayerView As PolyMap.MapPoly = MAP_COORDS.ToPolygon

        Dim count As Integer = 0
        Dim G_PEN As Pen = Nothing
        Dim MS_FONT As Font = Nothing
        Dim bDrawLabels As Boolean = (m_bLabelFeatures AndAlso bLabelFeatures AndAlso m_UserMapLayerData.m_szLabelAttributeField.Length > 0)
        Dim SF As StringFormat = Nothing
        Dim hash_templabels As Hashtable = New Hashtable
        Dim bBKG As SolidBrush = New SolidBrush(Color.FromArgb(128, Color.Yellow))
        If bDrawLabels Then
            MS_FONT = New Font("Courier New", 10, FontStyle.Bold, GraphicsUnit.Point)
            SF = New StringFormat()
        End If

        Dim G_BRUSH As Brush = Nothing

        ' Fill style -1 means a solid fill. Any other value is used as the hatch style, drawn in
        ' the layer colour over a transparent background.
        If m_UserMapLayerData.m_nFillStyle = -1 Then
            G_BRUSH = New SolidBrush(m_UserMapLayerData.m_Color)
        Else
            G_BRUSH = New HatchBrush(m_UserMapLayerData.m_nFillStyle, m_UserMapLayerData.m_Color, Color.Transparent)
        End If

        m_MLR.search(MAP_COORDS.ToRectangle)
        While m_MLR.eof = False
            Try
                If G_PEN Is Nothing Then
                    G_PEN = New Pen(m_UserMapLayerData.m_Color)
                End If

                Dim PP As PolyMap.MapPoly = New PolyMap.MapPoly(Me.m_MLR.shapestring)

                ' Each part is filled and outlined as a separate ring.
                For Each MPS As MapPoints In PP.Parts.Part
                    Dim PTs As PointF() = MPS.ToPixPointF(MAP_COORDS)
                    G.FillPolygon(G_BRUSH, PTs)
                    G.DrawPolygon(G_PEN, PTs)
                Next


                If bDrawLabels Then
                    ' Clipping to the view puts the centroid inside the visible portion. For
                    ' example, a polygon half off screen is labelled at the centre of its visible
                    ' half. Areas at or below 0.00000001 map units are treated as slivers and
                    ' skipped.
                    PP = PP.Intersection(mpLayerView)
                    If (PP Is Nothing = False AndAlso PP.Area > 0.00000001) Then
                        Dim m_cs As SizeF = New SizeF() 'measured string
                        Dim nFit As Integer
                        Dim nNumLines As Integer

                        Dim FIELD_SIZE As New SizeF(100, 200)
                        Dim sH_point As PointF = PP.Centroid.ToPixPointF(MAP_COORDS)
                        Dim sLABEL As String = Me.m_MLR.attrib(m_UserMapLayerData.m_szLabelAttributeField).Trim
                        m_cs = G.MeasureString(sLABEL, MS_FONT, FIELD_SIZE, SF, nFit, nNumLines)
                        Dim OUT_RECTF As RectangleF
                        With sH_point
                            Dim bOverlap As Boolean = False
                            ' The label box's top-left corner is at the centroid, so the text
                            ' extends right and down from it rather than being centred on it.
                            Dim rl As RectangleF = New RectangleF(.X, .Y, m_cs.Width, m_cs.Height)
                            OUT_RECTF = rl
                            ' Same linear overlap test as for points, against labels from every
                            ' layer in this pass.
                            For Each de As DictionaryEntry In HASH_LABELS
                                If CType(de.Value, MapLabelData).m_RectF.IntersectsWith(OUT_RECTF) Then
                                    bOverlap = True
                                    Exit For
                                End If
                            Next

                            If bOverlap = False Then
                                Dim MLD As MapLabelData = New MapLabelData(sLABEL, OUT_RECTF)
                                HASH_LABELS.Add(Guid.NewGuid, MLD)
                                hash_templabels.Add(Guid.NewGuid, MLD)
                            End If

                        End With
                    End If
                End If

            Catch e As Exception
            End Try
            ' Runs outside the Try, so the cursor advances even after a failed record.
            m_MLR.findnext()
            count += 1
        End While
        ' Labels are drawn after every polygon is filled, so no later fill covers them.
        If bDrawLabels Then
            For Each de As DictionaryEntry In hash_templabels
                Dim MLD As MapLabelData = CType(de.Value, MapLabelData)
                G.FillRectangle(bBKG, MLD.m_RectF)
                G.DrawString(MLD.m_szLabel, MS_FONT, Brushes.Black, MLD.m_RectF)
            Next
        End If
        ' Each resource is disposed only if it was created. The pen stays Nothing when the search
        ' returned no records.
        If G_BRUSH Is Nothing = False Then
            G_BRUSH.Dispose()
        End If
        If G_PEN Is Nothing = False Then
            G_PEN.Dispose()
        End If
        If MS_FONT Is Nothing = False Then
            MS_FONT.Dispose()
        End If
        If SF Is Nothing = False Then
            SF.Dispose()
        End If
        If bBKG Is Nothing = False Then
            bBKG.Dispose()
        End If

    End Sub


End Class
