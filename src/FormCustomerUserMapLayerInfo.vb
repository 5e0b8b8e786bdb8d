' Implements a dialog for editing how one map layer is drawn: the label attribute, the colour with
' alpha, the line dash and width, the hatch fill and the point marker, with a live preview bitmap.
' Load runs InitControls, which fills the combo boxes from enum values and selects the entries
' stored in m_UserMapLayerData, then clears m_bStartup and calls UpdateUI. After that, every track
' bar scroll or combo selection calls UpdateImage, which first copies the controls back into
' m_UserMapLayerData through GetDialogData and then redraws the preview. Callers must set
' m_UserMapLayer and m_UserMapLayerData before the form loads, and the data object is written in
' place as controls change. The four DrawItem handlers draw a small sample beside each combo
' entry's name.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class FormCustomerUserMapLayerInfo
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Supplies the layer name and the attribute field list used to fill the label combo; it is
    ''' read only in InitControls and must be set before Load.
    ''' </summary>
    Public m_UserMapLayer As CUserMapLayerInfo = Nothing
    Public m_bEditing As Boolean = False
    ''' <summary>
    ''' Style record owned by the caller; InitControls reads it to preselect the controls, and
    ''' GetDialogData overwrites it from them.
    ''' </summary>
    Public m_UserMapLayerData As UserMapLayerData = Nothing
    ''' <summary>
    ''' Stays True while InitControls runs, because setting SelectedItem raises
    ''' SelectedIndexChanged, which reaches GetDialogData; the guard stops half-filled combos from
    ''' overwriting stored values, for example a width read before the width combo has items.
    ''' </summary>
    Dim m_bStartup As Boolean = True

    ''' <summary>
    ''' The flag is cleared only after every control is filled, so the GetDialogData reached through
    ''' UpdateUI reads a complete set of controls, and the colour text boxes get their first values
    ''' here.
    ''' </summary>
    Private Sub FormCustomerUserMapLayerInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitControls()
        m_bStartup = False
        UpdateUI()


    End Sub

    ''' <summary>
    ''' Converts the control state into the stored fields. The enum items convert to their
    ''' underlying Integer through CInt, and index 0 of the label and fill combos is a placeholder
    ''' that maps to "no label" and to the solid-fill value -1.
    ''' </summary>
    Private Sub GetDialogData()

        If (m_bStartup) Then
            Return
        End If

        ' A test of greater than 0 excludes both the placeholder at index 0 and the no-selection
        ' index -1, and both store an empty field name.
        If (ComboBoxLabelAttribute.SelectedIndex > 0) Then
            m_UserMapLayerData.m_szLabelAttributeField = ComboBoxLabelAttribute.Text
        Else
            m_UserMapLayerData.m_szLabelAttributeField = String.Empty
        End If

        ' The colour is rebuilt from all four track bars, with alpha first in the argument order
        ' of FromArgb.
        m_UserMapLayerData.m_Color = System.Drawing.Color.FromArgb(Me.TrackBarAlpha.Value, Me.TrackBarRed.Value, Me.TrackBarGreen.Value, Me.TrackBarBlue.Value)
        m_UserMapLayerData.m_nLineStyle = CInt(ComboBoxLineStyle.SelectedItem)
        m_UserMapLayerData.m_nLineWidth = CInt(ComboBoxLineWidth.SelectedItem)

        ' -1 marks solid fill; InitControls and UpdateImage both treat -1 this way, so a real
        ' HatchStyle value is never negative here.
        If ComboBoxFillStyle.SelectedIndex = 0 Then
            m_UserMapLayerData.m_nFillStyle = -1
        Else
            m_UserMapLayerData.m_nFillStyle = CInt(ComboBoxFillStyle.SelectedItem)
        End If

        m_UserMapLayerData.m_nPointStyle = CInt(ComboBoxPointStyle.SelectedItem)

    End Sub

    ''' <summary>
    ''' Fills and preselects every control from the two layer objects. Its order matters because
    ''' each selection fires an event that ends in UpdateImage.
    ''' </summary>
    Private Sub InitControls()

        ' The bitmap is created before any combo selection, because the selection events call
        ' UpdateImage, which draws into this image.
        PictureBoxImage.Image = New Bitmap(PictureBoxImage.Width, PictureBoxImage.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        txtLayerName.Text = m_UserMapLayer.m_szLayerName
        txtShapeType.Text = m_UserMapLayerData.m_szLayerType

        ' Disables the controls that do not apply to the layer type: POLY keeps only fill, LINE
        ' keeps line style and width, and POINT keeps only point style. The comparison is
        ' case-insensitive, and any other type leaves every control enabled.
        Select Case m_UserMapLayerData.m_szLayerType.ToUpper()
            Case "POLY"
                Label_LineStyle.Enabled = False
                ComboBoxLineStyle.Enabled = False
                Label_LineWidth.Enabled = False
                ComboBoxLineWidth.Enabled = False
                Label_PointStyle.Enabled = False
                ComboBoxPointStyle.Enabled = False
            Case "LINE"
                Label_FillStyle.Enabled = False
                ComboBoxFillStyle.Enabled = False
                Label_PointStyle.Enabled = False
                ComboBoxPointStyle.Enabled = False
            Case "POINT"
                Label_FillStyle.Enabled = False
                ComboBoxFillStyle.Enabled = False
                Label_LineStyle.Enabled = False
                ComboBoxLineStyle.Enabled = False
                Label_LineWidth.Enabled = False
                ComboBoxLineWidth.Enabled = False
        End Select

        '
        ' Label styles
        '
        If (m_UserMapLayer.m_AttributeFields.Count = 0) Then
            ' Index 0 is always a placeholder, and its text only tells the user whether any fields
            ' exist; GetDialogData relies on it sitting at index 0.
            ComboBoxLabelAttribute.Items.Add("<No Label Attribute Available>")
        Else
            ComboBoxLabelAttribute.Items.Add("<No Labeling>")
        End If

        Dim szField As String
        For Each szField In m_UserMapLayer.m_AttributeFields
            ComboBoxLabelAttribute.Items.Add(szField)
        Next

        ' A stored field is restored only if it is still in the attribute list; otherwise the
        ' placeholder is selected, and the next GetDialogData stores an empty name.
        If (m_UserMapLayerData.m_szLabelAttributeField.Length > 0 _
            AndAlso ComboBoxLabelAttribute.Items.Contains(m_UserMapLayerData.m_szLabelAttributeField)) Then
            ComboBoxLabelAttribute.SelectedItem = m_UserMapLayerData.m_szLabelAttributeField
        Else
            ComboBoxLabelAttribute.SelectedIndex = 0
        End If

        '
        ' Line styles
        '
        Dim linestyleTypes() As System.Drawing.Drawing2D.DashStyle
        ' Items are stored as DashStyle values, not strings, so Contains and SelectedItem compare
        ' by value, and the DrawItem handler can cast them back.
        linestyleTypes = CType([Enum].GetValues(GetType(System.Drawing.Drawing2D.DashStyle)), System.Drawing.Drawing2D.DashStyle())

        Dim linestyle As System.Drawing.Drawing2D.DashStyle
        For Each linestyle In linestyleTypes
            ' Filter custom pen
            If linestyle = System.Drawing.Drawing2D.DashStyle.Custom Then
                Continue For
            End If
            ComboBoxLineStyle.Items.Add(linestyle)
        Next

        ' The stored Integer is converted to DashStyle; a value not in the list, including Custom,
        ' which was filtered out, falls back to Solid.
        Dim linestyleSelectedPen As System.Drawing.Drawing2D.DashStyle = m_UserMapLayerData.m_nLineStyle
        If (ComboBoxLineStyle.Items.Contains(linestyleSelectedPen)) Then
            ComboBoxLineStyle.SelectedItem = linestyleSelectedPen
        Else
            ComboBoxLineStyle.SelectedItem = System.Drawing.Drawing2D.DashStyle.Solid
        End If

        '
        ' Line width
        '
        Dim nWidth As Integer
        ' The widths are boxed Integers from 1 to 5, so the stored width is matched by value
        ' against these items.
        For nWidth = 1 To 5
            ComboBoxLineWidth.Items.Add(nWidth)
        Next

        ComboBoxLineWidth.SelectedItem = m_UserMapLayerData.m_nLineWidth

        '
        ' Fill styles
        '
        Dim hatchStyleTypes() As System.Drawing.Drawing2D.HatchStyle
        ' Some HatchStyle names share a value, and GetValues returns each of them, so the Contains
        ' check below keeps only the first name for each value.
        hatchStyleTypes = CType([Enum].GetValues(GetType(System.Drawing.Drawing2D.HatchStyle)), System.Drawing.Drawing2D.HatchStyle())

        ' This placeholder must stay at index 0, because GetDialogData maps index 0 to -1 and
        ' ComboBoxFillStyle_DrawItem draws index 0 as text only.
        ComboBoxFillStyle.Items.Add("< Solid Fill >")
        Dim hStyle As System.Drawing.Drawing2D.HatchStyle
        For Each hStyle In hatchStyleTypes
            ' filter duplicates
            If ComboBoxFillStyle.Items.Contains(hStyle) Then
                Continue For
            End If
            ComboBoxFillStyle.Items.Add(hStyle)
        Next

        ' A negative stored value means solid fill, and any other value is cast back to its
        ' HatchStyle item.
        If m_UserMapLayerData.m_nFillStyle >= 0 Then
            ComboBoxFillStyle.SelectedItem = CType(m_UserMapLayerData.m_nFillStyle, System.Drawing.Drawing2D.HatchStyle)
        Else
            ComboBoxFillStyle.SelectedIndex = 0
        End If

        '
        ' Point styles
        '
        Dim pointStyleTypes() As PointStyle
        ' The same filtering by value as for the hatch styles keeps one entry for each distinct
        ' PointStyle value.
        pointStyleTypes = CType([Enum].GetValues(GetType(PointStyle)), PointStyle())

        Dim ptStyle As PointStyle
        For Each ptStyle In pointStyleTypes
            ' filter duplicates
            If ComboBoxPointStyle.Items.Contains(ptStyle) Then
                Continue For
            End If
            ComboBoxPointStyle.Items.Add(ptStyle)
        Next

        ComboBoxPointStyle.SelectedItem = CType(m_UserMapLayerData.m_nPointStyle, PointStyle)

        '
        ' Color selection
        '
        Me.TrackBarRed.Value = m_UserMapLayerData.m_Color.R
        ' Assigning Value in code does not raise Scroll, so the colour text boxes are filled later
        ' by UpdateUI in the Load handler.
        Me.TrackBarGreen.Value = m_UserMapLayerData.m_Color.G
        Me.TrackBarBlue.Value = m_UserMapLayerData.m_Color.B
        Me.TrackBarAlpha.Value = m_UserMapLayerData.m_Color.A

    End Sub

    ''' <summary>
    ''' On OK, the controls are read once more so that the final state is stored; closing with any
    ''' other result skips this step, though the previews have already written into the same object.
    ''' </summary>
    Private Sub FormCustomerUserMapLayerInfo_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If (DialogResult = DialogResult.OK) Then
            GetDialogData()
        End If
    End Sub


    ''' <summary>
    ''' Mirrors the track bar values into their text boxes and then redraws; it is called on every
    ''' scroll and after a colour is picked.
    ''' </summary>
    Private Sub UpdateUI()

        Me.txtRed.Text = Me.TrackBarRed.Value.ToString()
        Me.txtGreen.Text = Me.TrackBarGreen.Value.ToString()
        Me.txtBlue.Text = Me.TrackBarBlue.Value.ToString()
        Me.txtAlpha.Text = Me.TrackBarAlpha.Value.ToString()

        UpdateImage()
    End Sub

    ''' <summary>
    ''' Calls GetDialogData first, so the drawing uses the current control values; during startup
    ''' that call returns early, and the preview then shows whatever the data object already holds.
    ''' </summary>
    Private Sub UpdateImage()

        GetDialogData()

        '
        ' Do some pretty drawing ...
        '
        Dim points As PointF() = New PointF() {New PointF(34.0!, 24.0!), New PointF(74.0!, 90.0!), New PointF(170.0!, 99.0!), _
            New PointF(174.0!, 61.0!), New PointF(246.0!, 61.0!), New PointF(167.0!, 8.0!), New PointF(93.0!, 33.0!)}

        Dim ptPoints As PointF() = New PointF() {New PointF(60.0!, 60.0!), New PointF(160.0!, 80.0!), New PointF(180.0!, 32.0!), _
             New PointF(256.0!, 48.0!)}

        Dim graphPic As Graphics = Graphics.FromImage(PictureBoxImage.Image)

        ' panelPenFill draws a thin outline around the polygon, while penPanel carries the chosen
        ' width and dash and draws the three sample lines.
        Dim panelPenFill As Pen = New Pen(m_UserMapLayerData.m_Color)
        Dim penPanel As Pen = New Pen(m_UserMapLayerData.m_Color, m_UserMapLayerData.m_nLineWidth)
        penPanel.DashStyle = m_UserMapLayerData.m_nLineStyle

        Dim panelBrushFill As Brush = Nothing
        ' The hatch is drawn with a transparent background colour, so the beige clear colour shows
        ' between the hatch lines.
        If m_UserMapLayerData.m_nFillStyle = -1 Then
            panelBrushFill = New SolidBrush(m_UserMapLayerData.m_Color)
        Else
            panelBrushFill = New HatchBrush(m_UserMapLayerData.m_nFillStyle, m_UserMapLayerData.m_Color, Color.Transparent)
        End If

        graphPic.Clear(Color.Beige)

        ' Endpoints scale with the box: for a 300 by 120 box, the first line runs from (16,60) to
        ' (284,16), the second is vertical at x 100 from y 20 to 100, and the third runs from
        ' (100,90) to (200,100).
        graphPic.DrawLine(penPanel, 16, PictureBoxImage.Height \ 2, PictureBoxImage.Width - 16, 16)
        graphPic.DrawLine(penPanel, PictureBoxImage.Width \ 3, PictureBoxImage.Height \ 6, _
        PictureBoxImage.Width \ 3, PictureBoxImage.Height - PictureBoxImage.Height \ 6)
        graphPic.DrawLine(penPanel, PictureBoxImage.Width \ 3, PictureBoxImage.Height - PictureBoxImage.Height \ 4, _
        PictureBoxImage.Width - PictureBoxImage.Width \ 3, PictureBoxImage.Height - PictureBoxImage.Height \ 6)

        graphPic.FillPolygon(panelBrushFill, points)
        graphPic.DrawPolygon(panelPenFill, points)

        Dim absPolygonPoints As Point() = Nothing

        ' The fill brush is replaced with a solid one, so the markers are drawn in plain colour
        ' even when a hatch style is chosen.
        panelBrushFill.Dispose()
        panelBrushFill = New SolidBrush(m_UserMapLayerData.m_Color)

        Dim pos As PointF
        For Each pos In ptPoints

            Dim x As Integer = CInt(pos.X)
            Dim y As Integer = CInt(pos.Y)

            ' Each marker fits about 10 pixels around its centre, matching
            ' ComboBoxPointStyle_DrawItem; a style with no Case here draws no marker.
            Select Case m_UserMapLayerData.m_nPointStyle

                Case PointStyle.Circle
                    graphPic.FillEllipse(panelBrushFill, New RectangleF(x - 5.0F, y - 5.0F, 10.0F, 10.0F))
                    graphPic.DrawEllipse(System.Drawing.Pens.Black, New RectangleF(x - 5.0F, y - 5.0F, 10.0F, 10.0F))

                Case PointStyle.Diamond
                    absPolygonPoints = New Point() {New Point(x, y - 5), New Point(x + 5, y), _
                    New Point(x, y + 5), New Point(x - 5, y)}
                    graphPic.FillPolygon(panelBrushFill, absPolygonPoints)
                    graphPic.DrawPolygon(System.Drawing.Pens.Black, absPolygonPoints)

                Case PointStyle.Pentagon
                    absPolygonPoints = New Point() {New Point(x, y - 5), New Point(x + 5, y), _
                    New Point(x + 3, y + 5), New Point(x - 3, y + 5), New Point(x - 5, y)}
                    graphPic.FillPolygon(panelBrushFill, absPolygonPoints)
                    graphPic.DrawPolygon(System.Drawing.Pens.Black, absPolygonPoints)

                Case PointStyle.Square
                    ' The 9 by 9 square starts 4 pixels before the centre, so the centre pixel is
                    ' its middle.
                    graphPic.FillRectangle(panelBrushFill, x - 4, y - 4, 9, 9)
                    graphPic.DrawRectangle(Pens.Black, x - 4, y - 4, 9, 9)

                Case PointStyle.Triangle
                    absPolygonPoints = New Point() {New Point(x, y - 5), New Point(x + 5, y + 4), _
                    New Point(x - 5, y + 4)}
                    graphPic.FillPolygon(panelBrushFill, absPolygonPoints)
                    graphPic.DrawPolygon(System.Drawing.Pens.Black, absPolygonPoints)

            End Select
        Next

        ' Drawing into the Image does not repaint the control, so Refresh is needed after the
        ' Graphics and the GDI objects are released.
        graphPic.Dispose()
        graphPic = Nothing

        panelPenFill.Dispose()
        panelPenFill = Nothing

        penPanel.Dispose()
        penPanel = Nothing

        panelBrushFill.Dispose()
        panelBrushFill = Nothing

        PictureBoxImage.Refresh()
    End Sub

    ''' <summary>
    ''' Lets the user pick RGB from the standard dialog while the alpha track bar keeps its value,
    ''' so choosing a colour never changes the transparency.
    ''' </summary>
    Private Sub btnSelectColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectColor.Click

        Dim dlgColor As ColorDialog = New ColorDialog
        dlgColor.Color = m_UserMapLayerData.m_Color
        dlgColor.AllowFullOpen = True
        dlgColor.AnyColor = True
        dlgColor.SolidColorOnly = False
        Dim nResult As Integer = dlgColor.ShowDialog(Me)
        ' ShowDialog's result is held in an Integer and compared with the numeric value of OK.
        If (nResult = Windows.Forms.DialogResult.OK) Then
            Me.TrackBarRed.Value = dlgColor.Color.R
            Me.TrackBarGreen.Value = dlgColor.Color.G
            Me.TrackBarBlue.Value = dlgColor.Color.B
            ' This assignment is overwritten at once by UpdateUI through GetDialogData, which
            ' rebuilds the same colour from the track bars just set.
            m_UserMapLayerData.m_Color = System.Drawing.Color.FromArgb(Me.TrackBarAlpha.Value, dlgColor.Color.R, dlgColor.Color.G, dlgColor.Color.B)
            UpdateUI()
        End If
        dlgColor.Dispose()

    End Sub

    ''' <summary>
    ''' Each colour track bar goes through UpdateUI rather than UpdateImage, so its text box is
    ''' refreshed as well.
    ''' </summary>
    Private Sub TrackBarRed_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarRed.Scroll
        UpdateUI()
    End Sub

    Private Sub TrackBarGreen_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarGreen.Scroll
        UpdateUI()
    End Sub

    Private Sub TrackBarBlue_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarBlue.Scroll
        UpdateUI()
    End Sub

    Private Sub TrackBarAlpha_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarAlpha.Scroll
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Combo changes go straight to UpdateImage, because no text box mirrors them.
    ''' </summary>
    Private Sub ComboBoxLineStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLineStyle.SelectedIndexChanged
        UpdateImage()
    End Sub

    Private Sub ComboBoxLineWidth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLineWidth.SelectedIndexChanged
        UpdateImage()
    End Sub

    Private Sub ComboBoxFillStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxFillStyle.SelectedIndexChanged
        UpdateImage()
    End Sub

    Private Sub ComboBoxPointStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxPointStyle.SelectedIndexChanged
        UpdateImage()
    End Sub

    ''' <summary>
    ''' Owner-draw handler: fills the background according to the state, draws a 32 pixel line in
    ''' the item's dash style, then the name at left plus 40 pixels.
    ''' </summary>
    Private Sub ComboBoxLineStyle_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBoxLineStyle.DrawItem

        Dim backBrush As Brush = Nothing

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            backBrush = SystemBrushes.Highlight
        ElseIf (e.State And DrawItemState.Disabled) = DrawItemState.Disabled Then
            backBrush = SystemBrushes.Control
        Else
            backBrush = SystemBrushes.Window
        End If

        e.Graphics.FillRectangle(backBrush, e.Bounds)

        Dim cbo As ComboBox = CType(sender, ComboBox)

        Dim textBrush As Brush = Nothing

        ' Index -1 is drawn when no item is selected, so it shows placeholder text instead of
        ' reading Items.
        If e.Index = -1 Then
            e.Graphics.DrawString("< None Selected >", cbo.Font, Brushes.Black, e.Bounds.Left + 40, e.Bounds.Top)
            Return
        End If

        ' The boxed item converts to DashStyle implicitly, which works because InitControls added
        ' only DashStyle values.
        Dim penstyle As System.Drawing.Drawing2D.DashStyle = cbo.Items(e.Index)

        Dim penDraw As Pen = New Pen(Color.Black)
        penDraw.DashStyle = penstyle
        penDraw.Width = 2.0F
        Dim yCenter As Integer = e.Bounds.Top + (e.Bounds.Height \ 2)
        e.Graphics.DrawLine(penDraw, e.Bounds.Left + 4, yCenter, e.Bounds.Left + 4 + 32, yCenter)
        penDraw.Dispose()
        penDraw = Nothing

        textBrush = Nothing

        ' The focused item uses the highlight text colour to match the highlight background above;
        ' the brushes are created here and disposed, unlike the shared system brushes.
        If (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
            textBrush = New SolidBrush(Color.FromKnownColor(KnownColor.HighlightText))
        Else
            textBrush = New SolidBrush(cbo.ForeColor)
        End If

        e.Graphics.DrawString(penstyle.ToString(), cbo.Font, textBrush, e.Bounds.Left + 40, e.Bounds.Top)
        textBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Draws each width as a sample line with that many pixels of pen width, followed by the
    ''' number.
    ''' </summary>
    Private Sub ComboBoxLineWidth_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBoxLineWidth.DrawItem

        Dim backBrush As Brush = Nothing

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            backBrush = SystemBrushes.Highlight
        ElseIf (e.State And DrawItemState.Disabled) = DrawItemState.Disabled Then
            backBrush = SystemBrushes.Control
        Else
            backBrush = SystemBrushes.Window
        End If

        e.Graphics.FillRectangle(backBrush, e.Bounds)

        Dim cbo As ComboBox = CType(sender, ComboBox)

        Dim textBrush As Brush = Nothing

        If e.Index = -1 Then
            Return
        End If

        ' Items are boxed Integers from 1 to 5, so the conversion yields the pen width directly.
        Dim penWidth As Integer = cbo.Items(e.Index)

        Dim penLine As Pen = New Pen(Color.Black, penWidth)
        Dim yCenter As Integer = e.Bounds.Top + (e.Bounds.Height \ 2)
        e.Graphics.DrawLine(penLine, e.Bounds.Left + 4, yCenter, e.Bounds.Left + 4 + 32, yCenter)
        penLine.Dispose()
        penLine = Nothing

        textBrush = Nothing

        If (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
            textBrush = New SolidBrush(Color.FromKnownColor(KnownColor.HighlightText))
        Else
            textBrush = New SolidBrush(cbo.ForeColor)
        End If

        e.Graphics.DrawString(penWidth.ToString(), cbo.Font, textBrush, e.Bounds.Left + 40, e.Bounds.Top)
        textBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Index 0 is the solid-fill placeholder and gets text only; other items get a framed swatch of
    ''' the hatch in black on transparent, 32 pixels wide inside a 34 pixel frame.
    ''' </summary>
    Private Sub ComboBoxFillStyle_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBoxFillStyle.DrawItem

        Dim backBrush As Brush = Nothing

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            backBrush = SystemBrushes.Highlight
        ElseIf (e.State And DrawItemState.Disabled) = DrawItemState.Disabled Then
            backBrush = SystemBrushes.Control
        Else
            backBrush = SystemBrushes.Window
        End If

        e.Graphics.FillRectangle(backBrush, e.Bounds)

        If e.Index = -1 Then
            Return
        End If

        Dim cbo As ComboBox = CType(sender, ComboBox)

        Dim hStyle As System.Drawing.Drawing2D.HatchStyle
        Dim hatchstyleName As String = String.Empty
        If e.Index = 0 Then
            hatchstyleName = "< Solid Fill >"
        Else
            hStyle = cbo.Items(e.Index)
            Dim brushHatch As HatchBrush = New HatchBrush(hStyle, Color.Black, Color.Transparent)
            ' The frame sits one pixel outside the hatch area on each side, and its height is 2
            ' less than the item height to stay inside the bounds.
            e.Graphics.DrawRectangle(System.Drawing.Pens.Black, e.Bounds.Left + 3, e.Bounds.Top + 1, 34, e.Bounds.Height - 2)
            e.Graphics.FillRectangle(brushHatch, e.Bounds.Left + 4, e.Bounds.Top + 2, 32, e.Bounds.Height - 4)
            brushHatch.Dispose()
            brushHatch = Nothing
            hatchstyleName = hStyle.ToString()
        End If

        Dim textBrush As Brush = Nothing
        If (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
            textBrush = New SolidBrush(Color.FromKnownColor(KnownColor.HighlightText))
        Else
            textBrush = New SolidBrush(cbo.ForeColor)
        End If

        e.Graphics.DrawString(hatchstyleName, cbo.Font, textBrush, e.Bounds.Left + 40, e.Bounds.Top)
        textBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Draws each marker in light green, centred 20 pixels from the left edge, using the same
    ''' offsets as the markers in UpdateImage, so the list matches the preview.
    ''' </summary>
    Private Sub ComboBoxPointStyle_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBoxPointStyle.DrawItem

        Dim backBrush As Brush = Nothing

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            backBrush = SystemBrushes.Highlight
        ElseIf (e.State And DrawItemState.Disabled) = DrawItemState.Disabled Then
            backBrush = SystemBrushes.Control
        Else
            backBrush = SystemBrushes.Window
        End If

        e.Graphics.FillRectangle(backBrush, e.Bounds)

        If e.Index = -1 Then
            Return
        End If

        Dim cbo As ComboBox = CType(sender, ComboBox)

        Dim ptStyle As PointStyle = cbo.Items(e.Index)
        ' x is the centre of the same 32 pixel sample area used by the other combo boxes, and y is
        ' the vertical middle of the item.
        Dim x As Integer = e.Bounds.Left + 4 + 16
        Dim y As Integer = e.Bounds.Top + (e.Bounds.Height \ 2)

        Dim absPolygonPoints As Point() = Nothing

        Select Case ptStyle
            Case PointStyle.Circle
                e.Graphics.FillEllipse(Brushes.LightGreen, New RectangleF(x - 5.0F, y - 5.0F, 10.0F, 10.0F))
                e.Graphics.DrawEllipse(System.Drawing.Pens.Black, New RectangleF(x - 5.0F, y - 5.0F, 10.0F, 10.0F))

            Case PointStyle.Diamond
                absPolygonPoints = New Point() {New Point(x, y - 5), New Point(x + 5, y), _
                New Point(x, y + 5), New Point(x - 5, y)}
                e.Graphics.FillPolygon(Brushes.LightGreen, absPolygonPoints)
                e.Graphics.DrawPolygon(System.Drawing.Pens.Black, absPolygonPoints)

            Case PointStyle.Pentagon
                absPolygonPoints = New Point() {New Point(x, y - 5), New Point(x + 5, y), _
                New Point(x + 3, y + 5), New Point(x - 3, y + 5), New Point(x - 5, y)}
                e.Graphics.FillPolygon(Brushes.LightGreen, absPolygonPoints)
                e.Graphics.DrawPolygon(System.Drawing.Pens.Black, absPolygonPoints)

            Case PointStyle.Square
                e.Graphics.FillRectangle(Brushes.LightGreen, x - 4, y - 4, 9, 9)
                e.Graphics.DrawRectangle(Pens.Black, x - 4, y - 4, 9, 9)

            Case PointStyle.Triangle
                absPolygonPoints = New Point() {New Point(x, y - 5), New Point(x + 5, y + 4), _
                New Point(x - 5, y + 4)}
                e.Graphics.FillPolygon(Brushes.LightGreen, absPolygonPoints)
                e.Graphics.DrawPolygon(System.Drawing.Pens.Black, absPolygonPoints)

        End Select

        Dim textBrush As Brush = Nothing
        If (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
            textBrush = New SolidBrush(Color.FromKnownColor(KnownColor.HighlightText))
        Else
            textBrush = New SolidBrush(cbo.ForeColor)
        End If

        e.Graphics.DrawString(ptStyle.ToString(), cbo.Font, textBrush, e.Bounds.Left + 40, e.Bounds.Top)
        textBrush.Dispose()

    End Sub
End Class
