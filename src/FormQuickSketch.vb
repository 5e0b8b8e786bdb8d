''' <summary>
''' A modal sketch editor: the user picks a tool, color and width from three owner-drawn combo boxes
''' and draws shapes or text on PictureBox1, optionally over a template chosen in a second dialog.
''' Finished shapes are kept in m_History as QuickSketchItem objects. UpdateImage rebuilds the
''' picture box's background bitmap from scratch each time: it clears the bitmap or draws the
''' template, then renders every history item in order. m_CurTool holds the single shape in progress
''' between the begin and end calls of HELPER_TOOL_BEGIN_END, and mouse moves draw it only as an
''' on-screen preview. Save hands the background bitmap out through m_Image and closes the form with
''' OK.
''' </summary>
Public Class FormQuickSketch
    Inherits System.Windows.Forms.Form


#Region " Vars "

    ''' <summary>
    ''' Result for the caller. It is set only when the user confirms Save, and then refers to the
    ''' picture box's background bitmap itself.
    ''' </summary>
    Public m_Image As Image = Nothing
    ''' <summary>
    ''' Pen widths offered in ComboBoxWidth, in list order, so a list index maps directly to a width
    ''' here.
    ''' </summary>
    Private m_Widths() As Integer = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10}
    ''' <summary>
    ''' Set only when an item is committed to m_History. Undo and Clear leave it set, so the cancel
    ''' prompt still appears after everything has been undone.
    ''' </summary>
    Private m_bModified As Boolean = False

    ''' <summary>
    ''' The values start at 1 and Enum.GetValues returns them in numeric order, so Pen becomes index
    ''' 0 of ComboBoxTool and is the tool selected at load.
    ''' </summary>
    Private Enum QuickSketchTool
        Pen = 1
        Line
        Arrow
        Rectangle
        Filled_Rectangle
        Ellipse
        Filled_Ellipse
        Text
    End Enum

    ''' <summary>
    ''' Updated from ComboBoxTool, except that a cancelled text prompt forces it to Line without
    ''' changing the combo box.
    ''' </summary>
    Private m_Tool As QuickSketchTool
    Private m_Color As Color = Color.Black
    Private m_Width As Integer = 1

    ''' <summary>
    ''' Optional background, stretched under the history on every redraw. Clear keeps it, and only a
    ''' new template replaces it.
    ''' </summary>
    Private m_Template_Image As Image = Nothing

    ''' <summary>
    ''' Last cursor position over the picture box. Clicks and mouse-downs use this stored point
    ''' rather than the event's own coordinates.
    ''' </summary>
    Private m_ptMouseLast As Point

    ''' <summary>
    ''' Non-Nothing means a shape has been started but not yet committed. Undo, Clear and the UI
    ''' instructions all branch on this.
    ''' </summary>
    Private m_CurTool As QuickSketchItem = Nothing
    ''' <summary>
    ''' Committed QuickSketchItem objects, oldest first. Render order follows list order, so later
    ''' items paint over earlier ones.
    ''' </summary>
    Private m_History As New ArrayList

    ''' <summary>
    ''' The string placed by the Text tool, captured once when that tool is selected and reused for
    ''' every text click.
    ''' </summary>
    Private m_Text As String = String.Empty
    ''' <summary>
    ''' No shown code changes this flag. While it is True, drawing is driven by MouseDown and
    ''' MouseUp, and Click is ignored.
    ''' </summary>
    Private m_bClickAndHoldDrawing As Boolean = True  ' otherwise, multiple clicks
#End Region


#Region " Form Routines "

    Private Sub FormQuickSketch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Filling the combo boxes raises their SelectedIndexChanged handlers, so m_Tool, m_Color
        ' and m_Width are synced before UpdateUI reads them.
        Me.InitFormControls()
        Me.UpdateUI()
    End Sub

    Private Sub FormQuickSketch_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Only a cancelled close prompts. The OK path from Save must keep the background bitmap
        ' alive because m_Image refers to it.
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            If (m_bModified = True) AndAlso (MsgBox("Image has been modified, are you sure you want to cancel?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, "Confirm") = MsgBoxResult.Cancel) Then
                ' Keeps the form open when the user backs out of discarding changes.
                e.Cancel = True
                Exit Sub
            End If

            If Not Me.PictureBox1.BackgroundImage Is Nothing Then
                Me.PictureBox1.BackgroundImage.Dispose()
            End If
        End If
    End Sub

    Private Sub InitFormControls()
        For Each entry As QuickSketchTool In System.Enum.GetValues(GetType(QuickSketchTool))
            Me.ComboBoxTool.Items.Add(entry)
        Next
        Me.ComboBoxTool.SelectedIndex = 0

        For Each entry As KnownColor In System.Enum.GetValues(GetType(KnownColor))
            ' Transparent and the system UI colors are left out, so only named colors remain in
            ' the list.
            If entry <> KnownColor.Transparent Then
                Dim dotNetColor As Color = Color.FromKnownColor(entry)
                If Not dotNetColor.IsSystemColor Then
                    Me.ComboBoxColor.Items.Add(dotNetColor)
                End If
            End If
        Next
        ' A freshly built Color compares equal to the listed Black entry, which selects it and
        ' sets m_Color through the change handler.
        Me.ComboBoxColor.SelectedItem = Color.FromKnownColor(KnownColor.Black)

        Dim width As Integer
        For Each width In Me.m_Widths
            Me.ComboBoxWidth.Items.Add(width)
        Next
        ' Index 2 of m_Widths selects width 3, which overwrites the field's initial 1.
        Me.ComboBoxWidth.SelectedIndex = 2
    End Sub

    Private Sub UpdateUI()
        ' Saving needs at least one committed item and is disabled once m_Image has been assigned.
        Me.btnSave.Enabled = ((Me.m_History.Count > 0) AndAlso (Me.m_Image Is Nothing))

        ' Undo is also available mid-shape, where it discards m_CurTool instead of popping
        ' history.
        Me.btnUndo.Enabled = ((Me.m_History.Count > 0) Or Not (Me.m_CurTool Is Nothing))
        Me.btnUndo.Visible = ((Me.m_History.Count > 0) Or Not (Me.m_CurTool Is Nothing))

        Select Case Me.m_Tool
            Case QuickSketchTool.Text
                Me.PictureBox1.Cursor = Cursors.IBeam
                Me.Label_Instructions.Text = "Click point to place text"
            Case Else
                Me.PictureBox1.Cursor = Cursors.Default

                ' Shows a two-step prompt: "start point" before a shape is begun and "end point"
                ' while m_CurTool is pending.
                If Me.m_CurTool Is Nothing Then
                    Me.Label_Instructions.Text = "Click start point"
                Else
                    Me.Label_Instructions.Text = "Move and click end point"
                End If
        End Select
    End Sub

    Private Sub UpdateImage()
        Dim imageCanvas As Image = Nothing
        ' Reuses the existing background bitmap as the canvas. A new one sized to the picture box
        ' is created only on the first draw or after the template dialog has disposed it.
        If Not Me.PictureBox1.BackgroundImage Is Nothing Then
            imageCanvas = Me.PictureBox1.BackgroundImage
        Else
            imageCanvas = New System.Drawing.Bitmap(Me.PictureBox1.Width, Me.PictureBox1.Height, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
        End If
        Dim g As Graphics = Graphics.FromImage(imageCanvas)

        If Me.m_Template_Image Is Nothing Then
            ' Every redraw starts from a blank or template canvas and replays all of m_History, so
            ' removing an item from the list is enough to erase it.
            g.Clear(Color.White)
        Else
            Dim rctSource As RectangleF = New RectangleF(0, 0, Me.PictureBox1.Width, Me.PictureBox1.Height)
            Dim rctDest As RectangleF = New RectangleF(0, 0, Me.m_Template_Image.Width, Me.m_Template_Image.Height)
            ' The whole template is drawn into the picture box's full area, so it is stretched or
            ' shrunk to fit.
            g.DrawImage(Me.m_Template_Image, rctSource, rctDest, System.Drawing.GraphicsUnit.Pixel)
        End If

        Dim item As QuickSketchItem
        For Each item In Me.m_History
            item.Render(g)
        Next

        g.Dispose()

        Me.PictureBox1.BackgroundImage = imageCanvas
        ' Assigning the same bitmap object again may not repaint by itself, so Invalidate forces
        ' the new pixels onto the screen.
        Me.PictureBox1.Invalidate()
    End Sub

#End Region


#Region " Draw "

    Private Sub ComboBoxColor_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBoxColor.DrawItem
        ' Index -1 is raised for an empty or unselected slot and has no color to draw.
        If e.Index = -1 Then Exit Sub

        Dim cbo As ComboBox = CType(sender, ComboBox)
        Dim drawColor As Color = CType(cbo.Items(e.Index), Color)
        Dim brush As Brush

        If (e.State And System.Windows.Forms.DrawItemState.Selected) = System.Windows.Forms.DrawItemState.Selected Then
            ' Highlight covers only the text area, from 40 px right of the left edge, so the
            ' swatch keeps its own color.
            e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds.Left + 40, e.Bounds.Top, e.Bounds.Width - 40, e.Bounds.Height)
        ElseIf (e.State And System.Windows.Forms.DrawItemState.Disabled) = System.Windows.Forms.DrawItemState.Disabled Then
            e.Graphics.FillRectangle(SystemBrushes.Control, e.Bounds.Left + 40, e.Bounds.Top, e.Bounds.Width - 40, e.Bounds.Height)
        Else
            e.Graphics.FillRectangle(SystemBrushes.Window, e.Bounds.Left + 40, e.Bounds.Top, e.Bounds.Width - 40, e.Bounds.Height)
        End If

        brush = New SolidBrush(drawColor)
        ' Swatch: 32 px wide starting 4 px in, inset 2 px top and bottom. For a 16 px item it is
        ' 12 px tall.
        e.Graphics.FillRectangle(brush, e.Bounds.Left + 4, e.Bounds.Top + 2, 32, e.Bounds.Height - 4)
        brush.Dispose()

        e.Graphics.DrawRectangle(Pens.Black, e.Bounds.Left + 4, e.Bounds.Top + 2, 32, e.Bounds.Height - 4)

        If (e.State And System.Windows.Forms.DrawItemState.Focus) = System.Windows.Forms.DrawItemState.Focus Then
            brush = New SolidBrush(Color.FromKnownColor(KnownColor.HighlightText))
        Else
            brush = New SolidBrush(cbo.ForeColor)
        End If
        e.Graphics.DrawString(drawColor.Name, cbo.Font, brush, e.Bounds.Left + 40, e.Bounds.Top)

        brush.Dispose()
    End Sub

    Private Sub ComboBoxWidth_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBoxWidth.DrawItem
        If e.Index = -1 Then Exit Sub

        Dim cbo As ComboBox = CType(sender, ComboBox)
        ' Each item is one of the m_Widths integers and is shown both as a line of that thickness
        ' and as a number.
        Dim drawSize As Integer = CType(cbo.Items(e.Index), Integer)
        Dim brush As SolidBrush

        If (e.State And System.Windows.Forms.DrawItemState.Selected) = System.Windows.Forms.DrawItemState.Selected Then
            e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds.Left + 40, e.Bounds.Top, e.Bounds.Width - 40, e.Bounds.Height)
        ElseIf (e.State And System.Windows.Forms.DrawItemState.Disabled) = System.Windows.Forms.DrawItemState.Disabled Then
            e.Graphics.FillRectangle(SystemBrushes.Control, e.Bounds.Left + 40, e.Bounds.Top, e.Bounds.Width - 40, e.Bounds.Height)
        Else
            e.Graphics.FillRectangle(SystemBrushes.Window, e.Bounds.Left + 40, e.Bounds.Top, e.Bounds.Width - 40, e.Bounds.Height)
        End If

        Dim pen As Pen = New Pen(Color.Black, drawSize)
        ' Vertical middle of the item. For Top 0 and Height 16 this gives 8, so the sample line is
        ' centred on that row.
        Dim VCenter As Integer = CInt(e.Bounds.Top + (e.Bounds.Height / 2))
        e.Graphics.DrawLine(pen, e.Bounds.Left + 4, VCenter, e.Bounds.Left + 4 + 32, VCenter)
        pen.Dispose()

        If (e.State And System.Windows.Forms.DrawItemState.Focus) = System.Windows.Forms.DrawItemState.Focus Then
            brush = New SolidBrush(Color.FromKnownColor(KnownColor.HighlightText))
        Else
            brush = New SolidBrush(cbo.ForeColor)
        End If
        e.Graphics.DrawString(drawSize.ToString(), cbo.Font, brush, e.Bounds.Left + 40, e.Bounds.Top)

        brush.Dispose()
    End Sub

    Private Sub ComboBoxColor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxColor.SelectedIndexChanged
        Me.m_Color = DirectCast(Me.ComboBoxColor.SelectedItem, Color)
    End Sub

    Private Sub ComboBoxTool_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxTool.SelectedIndexChanged
        ' A sketch tool pick always goes through UpdateUI, which swaps the cursor and instruction
        ' text.
        m_Tool = DirectCast(Me.ComboBoxTool.SelectedItem, QuickSketchTool)

        If Me.m_Tool = QuickSketchTool.Text Then
            Try
                ' InputBox returns an empty string when cancelled, and that case is treated the
                ' same as entering nothing.
                Me.m_Text = InputBox("Enter text to render:", "Text", "")
                If String.IsNullOrEmpty(Me.m_Text) Then Me.m_Tool = QuickSketchTool.Line 'cancel
            Catch ex As Exception
                Me.m_Tool = QuickSketchTool.Line 'cancel
            End Try
        End If

        Me.UpdateUI()
    End Sub

    Private Sub ComboBoxWidth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxWidth.SelectedIndexChanged
        Me.m_Width = CType(Me.ComboBoxWidth.SelectedItem, Integer)
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' When click-and-hold drawing is on, MouseDown and MouseUp already started and finished
        ' the shape, so Click must not trigger a third call.
        If Me.m_bClickAndHoldDrawing Then Return        ' already processed
        Me.HELPER_TOOL_BEGIN_END()  ' point and click - click once to begin, click again to complete 
    End Sub

    Private Sub HELPER_TOOL_BEGIN_END()
        ' First call starts a shape with start and end at the same point. A second call with
        ' m_CurTool set finishes it.
        If Me.m_CurTool Is Nothing Then
            Select Case Me.m_Tool
                Case QuickSketchTool.Arrow
                    Me.m_CurTool = New QuickSketchItem_Arrow(Me.m_ptMouseLast, Me.m_ptMouseLast, Me.m_Color, Me.m_Width, String.Empty)
                Case QuickSketchTool.Ellipse
                    Me.m_CurTool = New QuickSketchItem_Ellipse(Me.m_ptMouseLast, Me.m_ptMouseLast, Me.m_Color, Me.m_Width, String.Empty)
                Case QuickSketchTool.Filled_Ellipse
                    Me.m_CurTool = New QuickSketchItem_FilledEllipse(Me.m_ptMouseLast, Me.m_ptMouseLast, Me.m_Color, Me.m_Width, String.Empty)
                Case QuickSketchTool.Filled_Rectangle
                    Me.m_CurTool = New QuickSketchItem_FilledRectangle(Me.m_ptMouseLast, Me.m_ptMouseLast, Me.m_Color, Me.m_Width, String.Empty)
                Case QuickSketchTool.Line
                    Me.m_CurTool = New QuickSketchItem_Line(Me.m_ptMouseLast, Me.m_ptMouseLast, Me.m_Color, Me.m_Width, String.Empty)
                Case QuickSketchTool.Rectangle
                    Me.m_CurTool = New QuickSketchItem_Rectangle(Me.m_ptMouseLast, Me.m_ptMouseLast, Me.m_Color, Me.m_Width, String.Empty)
                Case QuickSketchTool.Text
                    ' Text is committed at once, without using m_CurTool, so it needs a single
                    ' click. The anchor is raised 8 px above the cursor.
                    Dim Vertex As New Point(Me.m_ptMouseLast.X, Me.m_ptMouseLast.Y - 8)
                    Me.m_History.Add(New QuickSketchItem_Text(Vertex, Vertex, Me.m_Color, Me.m_Width, Me.m_Text))
                    Me.m_bModified = True
                    Me.UpdateImage()
                Case QuickSketchTool.Pen
                    Me.m_CurTool = New QuickSketchItem_Pen(Me.m_ptMouseLast, Me.m_ptMouseLast, Me.m_Color, Me.m_Width, String.Empty)
            End Select
        Else
            ' The end point is fixed at the last mouse position, replacing the value the preview
            ' kept updating.
            Me.m_CurTool.EndPoint = Me.m_ptMouseLast
            Me.m_CurTool.DebugInfo()
            ' A shape whose points coincide, for example a click without dragging, is judged by
            ' the item itself and dropped silently.
            If Me.m_CurTool.IsDegenerate = False Then       ' don't add to list if invalid
                Me.m_History.Add(Me.m_CurTool)
                Me.m_bModified = True
            End If

            ' Cleared whether or not the shape was kept, so the next call begins a new shape.
            Me.m_CurTool = Nothing

            Me.UpdateImage()
        End If

        Me.UpdateUI()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        Me.m_ptMouseLast = New Point(e.X, e.Y)

        ' Status text shows cursor coordinates plus the number of committed items in brackets.
        Me.LabelXY.Text = String.Format("({0}, {1})    [{2}]", e.X, e.Y, Me.m_History.Count)

        If Me.m_CurTool Is Nothing Then Exit Sub

        ' Refresh repaints the committed background first, wiping the previous preview frame
        ' before the new one is drawn.
        Me.PictureBox1.Refresh()

        ' The preview draws straight to the screen, not onto the background bitmap, so it vanishes
        ' on the next repaint unless it is committed.
        Dim g As Graphics = Me.PictureBox1.CreateGraphics

        Me.m_CurTool.EndPoint = Me.m_ptMouseLast
        Me.m_CurTool.Render(g)

        g.Dispose()
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If Me.m_bClickAndHoldDrawing = False Then Exit Sub

        Me.HELPER_TOOL_BEGIN_END() 'point and click - click once to begin, click again to complete
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        If Me.m_bClickAndHoldDrawing = False Then Exit Sub
        ' Guards the Text tool and any other mouse-up with no shape in progress, because a call
        ' here with m_CurTool Nothing would start a new shape.
        If Me.m_CurTool Is Nothing Then Exit Sub

        Me.HELPER_TOOL_BEGIN_END() 'click-and-hold - clone once to begin, one mouse up reocrds the item    
    End Sub

    Private Sub btnUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        ' Undo is two-level: a pending shape is discarded first, and only when none is pending is
        ' the newest committed item removed.
        If Me.m_CurTool Is Nothing Then
            If Me.m_History.Count > 0 Then
                Me.m_History.RemoveAt(Me.m_History.Count - 1)
                Me.UpdateImage()
            End If
        Else
            Me.m_CurTool = Nothing
            ' Repaints from the unchanged background to erase the on-screen preview of the
            ' discarded shape.
            Me.PictureBox1.Invalidate()
        End If

        Me.UpdateUI()
    End Sub

    Private Sub btnTemplates_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTemplates.Click
        Dim iDialogResult As System.Windows.Forms.DialogResult

        Dim dlg As New FormQuickSketchTemplates()
        ' pass in current picture
        If Me.m_History.Count > 0 Then dlg.m_TemplateImage = Me.PictureBox1.BackgroundImage

        iDialogResult = dlg.ShowDialog(Me)


        ' A dialog confirmed without an image changes nothing.
        If (iDialogResult = Windows.Forms.DialogResult.OK) AndAlso (Not dlg.m_TemplateImage Is Nothing) Then
            If Not Me.PictureBox1.BackgroundImage Is Nothing Then
                ' Disposing and clearing the canvas makes UpdateImage allocate a fresh bitmap
                ' sized to the picture box.
                Me.PictureBox1.BackgroundImage.Dispose()
                Me.PictureBox1.BackgroundImage = Nothing
            End If

            If Not Me.m_Template_Image Is Nothing Then
                Me.m_Template_Image.Dispose()
                Me.m_Template_Image = Nothing
            End If
            Me.m_Template_Image = dlg.m_TemplateImage

            ' History is cleared because the template replaces the drawing, which may already be
            ' baked into it, so undo cannot go back past a template change.
            Me.m_History.Clear()
            Me.UpdateImage()
        End If

        dlg.Dispose()
        Me.UpdateUI()
    End Sub

    Private Sub btnClearImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearImage.Click
        If MsgBox("Clear image?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, "Confirm") = MsgBoxResult.Cancel Then Exit Sub

        ' Drops any pending shape so a later mouse-up does not commit it onto the cleared image.
        If Not Me.m_CurTool Is Nothing Then Me.m_CurTool = Nothing
        Me.m_History.Clear()
        Me.UpdateImage()
        Me.UpdateUI()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If MsgBox("Save and Exit?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, "Confirm") = MsgBoxResult.Ok Then
            ' Passes out the live background bitmap. The Closing handler leaves it undisposed
            ' because DialogResult is OK here.
            Me.m_Image = Me.PictureBox1.BackgroundImage
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting Cancel routes Closing through the unsaved-changes prompt and the disposal of the
        ' bitmap.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FormQuickSketch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If Asc(e.KeyChar) = 26 Then ' ctrl-Z
            ' Reuses the Undo button's enabled state so the shortcut follows the same rules as the
            ' button.
            If Me.btnUndo.Enabled Then Me.btnUndo_Click(Nothing, Nothing)
        End If
    End Sub

#End Region

End Class
