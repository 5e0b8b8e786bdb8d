Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Forms.Controls

    ''' <summary>
    ''' Carries the panel whose state changed with the PanelStateChanged event.
    ''' </summary>
    Public Class PanelEventArgs
        Inherits EventArgs

        Private m_Panel As CollapsiblePanel

        Public Sub New(ByVal panel As CollapsiblePanel)
            m_Panel = panel
        End Sub

        Public ReadOnly Property CollapsiblePanel() As CollapsiblePanel
            Get
                Return m_Panel
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A panel with a caption bar. Clicking the caption collapses the panel to the caption or
    ''' expands it to the height given by SetPanelHeight. Collapsing only shrinks the panel, so the
    ''' child controls keep their Visible state and are merely clipped.
    ''' </summary>
    Public Class CollapsiblePanel
        Inherits Panel

        Public Const CaptionHeight As Integer = 24

        Private m_PanelState As PanelState = PanelState.Expanded
        Private m_nExpandedHeight As Integer = 100

        Public Event PanelStateChanged As PanelStateChangedEventHandler

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            BackColor = Color.FromArgb(214, 223, 247)
        End Sub

        <Category("Appearance"), DefaultValue(GetType(PanelState), "Expanded")> _
        Public Property PanelState() As PanelState
            Get
                Return m_PanelState
            End Get
            Set(ByVal value As PanelState)
                Dim bChanged As Boolean = (value <> m_PanelState)
                m_PanelState = value
                If value = PanelState.Expanded Then
                    Height = m_nExpandedHeight
                Else
                    Height = CaptionHeight
                End If
                If bChanged Then
                    Invalidate()
                    RaiseEvent PanelStateChanged(Me, New PanelEventArgs(Me))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sets the expanded height; a collapsed panel keeps its caption height until expanded.
        ''' </summary>
        Public Sub SetPanelHeight(ByVal nHeight As Integer)
            m_nExpandedHeight = Math.Max(nHeight, CaptionHeight)
            If m_PanelState = PanelState.Expanded Then Height = m_nExpandedHeight
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Width < 32 Then Return
            Dim rcCaption As New Rectangle(0, 0, Width, CaptionHeight)
            Using br As New LinearGradientBrush(rcCaption, Color.White, Color.FromArgb(199, 211, 247), LinearGradientMode.Horizontal)
                e.Graphics.FillRectangle(br, rcCaption)
            End Using
            Using fnt As New Font(Font, FontStyle.Bold)
                TextRenderer.DrawText(e.Graphics, Text, fnt, New Rectangle(6, 0, Width - 30, CaptionHeight), Color.FromArgb(33, 93, 198), _
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis)
            End Using
            ' The glyph points up when expanded (click to collapse) and down when collapsed.
            Dim x As Integer = Width - 16, y As Integer = CaptionHeight \ 2
            Dim dy As Integer = If(m_PanelState = PanelState.Expanded, -3, 3)
            Using pen As New Pen(Color.FromArgb(33, 93, 198), 2)
                e.Graphics.DrawLines(pen, New Point() {New Point(x - 4, y - dy), New Point(x, y + dy), New Point(x + 4, y - dy)})
            End Using
        End Sub

        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            MyBase.OnSizeChanged(e)
            If m_PanelState = PanelState.Expanded Then m_nExpandedHeight = Height
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Button = MouseButtons.Left AndAlso e.Y < CaptionHeight Then
                If m_PanelState = PanelState.Expanded Then
                    PanelState = PanelState.Collapsed
                Else
                    PanelState = PanelState.Expanded
                End If
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Stacks its CollapsiblePanels from the top in the order of its Controls collection, skipping
    ''' hidden ones, and restacks whenever a panel collapses or expands.
    ''' </summary>
    Public Class CollapsiblePanelBar
        Inherits Panel

        Private Const Spacing As Integer = 8

        Public Sub New()
            AutoScroll = True
            BackColor = Color.FromArgb(123, 162, 231)
        End Sub

        ''' <summary>
        ''' Repositions the panels from index nIndex on (-1 or 0: all of them).
        ''' </summary>
        Public Sub UpdatePositions(ByVal nIndex As Integer)
            Dim nTotal As Integer = Spacing
            For Each ctrl As Control In Controls
                If TypeOf ctrl Is CollapsiblePanel AndAlso ctrl.Visible Then nTotal += ctrl.Height + Spacing
            Next
            ' The panels fill the width, less the vertical scroll bar when they are taller than the bar.
            Dim nWidth As Integer = Width - 2 * Spacing
            If nTotal > Height Then nWidth -= SystemInformation.VerticalScrollBarWidth

            Dim nTop As Integer = Spacing + AutoScrollPosition.Y
            Dim i As Integer = 0
            For Each ctrl As Control In Controls
                If TypeOf ctrl Is CollapsiblePanel AndAlso ctrl.Visible Then
                    If i >= nIndex Then ctrl.SetBounds(Spacing, nTop, nWidth, ctrl.Height) Else ctrl.Width = nWidth
                    nTop += ctrl.Height + Spacing
                End If
                i += 1
            Next
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If TypeOf e.Control Is CollapsiblePanel Then
                AddHandler CType(e.Control, CollapsiblePanel).PanelStateChanged, AddressOf OnPanelStateChanged
                AddHandler e.Control.VisibleChanged, AddressOf OnPanelLayoutChanged
            End If
        End Sub

        Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
            MyBase.OnControlRemoved(e)
            If TypeOf e.Control Is CollapsiblePanel Then
                RemoveHandler CType(e.Control, CollapsiblePanel).PanelStateChanged, AddressOf OnPanelStateChanged
                RemoveHandler e.Control.VisibleChanged, AddressOf OnPanelLayoutChanged
            End If
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            UpdatePositions(-1)
        End Sub

        Private Sub OnPanelStateChanged(ByVal sender As Object, ByVal e As PanelEventArgs)
            UpdatePositions(Controls.GetChildIndex(e.CollapsiblePanel))
        End Sub

        Private Sub OnPanelLayoutChanged(ByVal sender As Object, ByVal e As EventArgs)
            UpdatePositions(-1)
        End Sub
    End Class

End Namespace
