' Defines drawable sketch shapes that keep a start point, an end point, a colour, a line width and
' a text in a shared abstract base and paint themselves onto a supplied GDI+ Graphics through
' Render. The box-based shapes normalise the two corners with Min and Max so a drag in any
' direction yields a positive-sized area. Each Render creates its own pen, brush or font and
' disposes it before returning, and leaves the Graphics in anti-aliased smoothing mode. The
' freehand pen shape overrides EndPoint so each new distinct end point is appended to its point
' list, and it counts as degenerate until it holds two points.
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Collections

Public Class QuickSketchItem_FilledRectangle
    Inherits QuickSketchItem

    Public Sub New(ByVal ptStart As System.Drawing.Point, ByVal ptEnd As System.Drawing.Point, ByVal C As System.Drawing.Color, ByVal nLineWidth As Integer, ByVal szText As String)
        MyBase.New(ptStart, ptEnd, C, nLineWidth, szText)
    End Sub

    Public Overrides ReadOnly Property IsDegenerate() As Boolean
        Get
            Return (m_ptStart.Equals(m_ptEnd))
        End Get
    End Property

    Public Overrides Sub Render(ByRef G As System.Drawing.Graphics)
        Dim brush As Brush = New SolidBrush(Me.m_Color)
        G.SmoothingMode = SmoothingMode.AntiAlias

        ' Example: start (50,10) and end (20,40) give a box at (20,10) of size 30 by 30; without
        ' Min and Max a leftward or upward drag would produce a negative width or height.
        Dim nMinX As Integer = Math.Min(Me.m_ptStart.X, Me.m_ptEnd.X)
        Dim nMaxX As Integer = Math.Max(Me.m_ptStart.X, Me.m_ptEnd.X)
        Dim nMinY As Integer = Math.Min(Me.m_ptStart.Y, Me.m_ptEnd.Y)
        Dim nMaxY As Integer = Math.Max(Me.m_ptStart.Y, Me.m_ptEnd.Y)
        G.FillRectangle(brush, New Rectangle(nMinX, nMinY, nMaxX - nMinX, nMaxY - nMinY))

        ' The brush wraps a GDI+ resource, so it is released on every call rather than left for
        ' the garbage collector.
        brush.Dispose()
    End Sub

End Class

''' <summary>
''' Outlined ellipse drawn with the item's line width, inscribed in the box spanned by the two
''' points.
''' </summary>
Public Class QuickSketchItem_Ellipse
    Inherits QuickSketchItem

    Public Sub New(ByVal ptStart As System.Drawing.Point, ByVal ptEnd As System.Drawing.Point, ByVal C As System.Drawing.Color, ByVal nLineWidth As Integer, ByVal szText As String)
        MyBase.New(ptStart, ptEnd, C, nLineWidth, szText)
    End Sub

    Public Overrides ReadOnly Property IsDegenerate() As Boolean
        Get
            Return (m_ptStart.Equals(m_ptEnd))
        End Get
    End Property

    Public Overrides Sub Render(ByRef G As System.Drawing.Graphics)
        Dim pen As Pen = New Pen(Me.m_Color, m_Width)
        G.SmoothingMode = SmoothingMode.AntiAlias

        Dim nMinX As Integer = Math.Min(Me.m_ptStart.X, Me.m_ptEnd.X)
        Dim nMaxX As Integer = Math.Max(Me.m_ptStart.X, Me.m_ptEnd.X)
        Dim nMinY As Integer = Math.Min(Me.m_ptStart.Y, Me.m_ptEnd.Y)
        Dim nMaxY As Integer = Math.Max(Me.m_ptStart.Y, Me.m_ptEnd.Y)
        ' The ellipse fills the normalised bounding box, so equal sides give a circle.
        G.DrawEllipse(pen, New Rectangle(nMinX, nMinY, nMaxX - nMinX, nMaxY - nMinY))

        pen.Dispose()
    End Sub
End Class

Public Class QuickSketchItem_FilledEllipse
    Inherits QuickSketchItem

    Public Sub New(ByVal ptStart As System.Drawing.Point, ByVal ptEnd As System.Drawing.Point, ByVal C As System.Drawing.Color, ByVal nLineWidth As Integer, ByVal szText As String)
        MyBase.New(ptStart, ptEnd, C, nLineWidth, szText)
    End Sub

    Public Overrides ReadOnly Property IsDegenerate() As Boolean
        Get
            Return (m_ptStart.Equals(m_ptEnd))
        End Get
    End Property

    Public Overrides Sub Render(ByRef G As System.Drawing.Graphics)
        Dim brush As Brush = New SolidBrush(Me.m_Color)
        G.SmoothingMode = SmoothingMode.AntiAlias

        Dim nMinX As Integer = Math.Min(Me.m_ptStart.X, Me.m_ptEnd.X)
        Dim nMaxX As Integer = Math.Max(Me.m_ptStart.X, Me.m_ptEnd.X)
        Dim nMinY As Integer = Math.Min(Me.m_ptStart.Y, Me.m_ptEnd.Y)
        Dim nMaxY As Integer = Math.Max(Me.m_ptStart.Y, Me.m_ptEnd.Y)
        G.FillEllipse(brush, New Rectangle(nMinX, nMinY, nMaxX - nMinX, nMaxY - nMinY))

        brush.Dispose()
    End Sub
End Class

''' <summary>
''' Text item drawn in the item's colour; its line width plays no part in rendering.
''' </summary>
Public Class QuickSketchItem_Text
    Inherits QuickSketchItem

    Public Sub New(ByVal ptStart As System.Drawing.Point, ByVal ptEnd As System.Drawing.Point, ByVal C As System.Drawing.Color, ByVal nLineWidth As Integer, ByVal szText As String)
        MyBase.New(ptStart, ptEnd, C, nLineWidth, szText)
    End Sub

    Public Overrides ReadOnly Property IsDegenerate() As Boolean
        Get
            ' Only the text decides degeneracy, so a click with identical corners still keeps a
            ' text item that has characters, and it renders at the start point.
            Return (m_Text.Length = 0)
        End Get
    End Property

    Public Overrides Sub Render(ByRef G As System.Drawing.Graphics)
        Dim brush As Brush = New SolidBrush(Me.m_Color)
        ' The font is fixed at 10-point bold and is not scaled by the item's line width.
        Dim font As Font = New Font("Courier New", 10, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        G.SmoothingMode = SmoothingMode.AntiAlias

        Dim nMinX As Integer = Math.Min(Me.m_ptStart.X, Me.m_ptEnd.X)
        Dim nMaxX As Integer = Math.Max(Me.m_ptStart.X, Me.m_ptEnd.X)
        Dim nMinY As Integer = Math.Min(Me.m_ptStart.Y, Me.m_ptEnd.Y)
        Dim nMaxY As Integer = Math.Max(Me.m_ptStart.Y, Me.m_ptEnd.Y)

        ' If the box has zero width or zero height the text is drawn unbounded at the start point;
        ' otherwise it is laid out and wrapped inside the box. Example: start (100,50) and end
        ' (10,10) wrap the text into a 90 by 40 box at (10,10), while start (5,5) and end (5,30)
        ' draw it from (5,5).
        If Not ((nMaxX <> nMinX) And (nMaxY <> nMinY)) Then
            G.DrawString(Me.m_Text, font, brush, Me.m_ptStart.X, Me.m_ptStart.Y)
        Else
            G.DrawString(Me.m_Text, font, brush, New RectangleF(nMinX, nMinY, nMaxX - nMinX, nMaxY - nMinY))
        End If

        brush.Dispose()
        font.Dispose()
    End Sub

End Class

''' <summary>
''' Freehand stroke that records every position its end point is moved to and draws them as one
''' connected polyline.
''' </summary>
Public Class QuickSketchItem_Pen
    Inherits QuickSketchItem

    ''' <summary>
    ''' Ordered stroke vertices, seeded with the start point; the constructor's end point is not
    ''' added.
    ''' </summary>
    Public m_Points As ArrayList

    Public Sub New(ByVal ptStart As System.Drawing.Point, ByVal ptEnd As System.Drawing.Point, ByVal C As System.Drawing.Color, ByVal nLineWidth As Integer, ByVal szText As String)
        MyBase.New(ptStart, ptEnd, C, nLineWidth, szText)

        m_Points = New ArrayList()
        m_Points.Add(ptStart)
    End Sub

    Public Overrides Property EndPoint() As Point
        Get
            Return (Me.m_ptEnd)
        End Get

        Set(ByVal Value As Point)
            ' A position equal to the current end point is skipped, so repeated identical moves
            ' add no duplicate vertices. Example: constructed at (0,0) to (0,0), setting (0,0)
            ' adds nothing and setting (3,4) makes the list [(0,0),(3,4)].
            If (Me.m_ptEnd.X <> Value.X OrElse Me.m_ptEnd.Y <> Value.Y) Then
                Me.m_ptEnd = Value
                m_Points.Add(Value)
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property IsDegenerate() As Boolean
        Get

            ' DrawLines needs at least two points, so a stroke with only its seed point is
            ' degenerate.
            Return (m_Points.Count < 2)
        End Get
    End Property

    Public Overrides Sub Render(ByRef G As System.Drawing.Graphics)
        ' Guards Render directly, since it may be called whether or not the degeneracy check was
        ' made.
        If m_Points.Count < 2 Then Return

        Dim pen As Pen = New Pen(Me.m_Color, m_Width)
        ' Round joins smooth the corners between the many short segments of a thick stroke.
        pen.LineJoin = System.Drawing.Drawing2D.LineJoin.Round
        G.SmoothingMode = SmoothingMode.AntiAlias

        ' The ArrayList is copied into a typed Point array because DrawLines takes an array; the
        ' VB upper bound Count - 1 gives exactly Count elements.
        Dim lPts(m_Points.Count - 1) As System.Drawing.Point
        Dim lPt As System.Drawing.Point

        Dim idx As Integer = 0
        For Each lPt In m_Points
            lPts(idx) = lPt
            idx = idx + 1
        Next

        G.DrawLines(pen, lPts)

        pen.Dispose()
    End Sub

End Class

''' <summary>
''' Base of every sketch tool: a start and an end point, a colour, a line width and a text.
''' </summary>
Public MustInherit Class QuickSketchItem
    ''' <summary>
    ''' State read directly by every subclass's Render; m_ptEnd changes after construction only
    ''' through EndPoint.
    ''' </summary>
    Protected m_ptStart As System.Drawing.Point
    Protected m_ptEnd As System.Drawing.Point
    Protected m_Color As System.Drawing.Color
    Protected m_Width As Integer
    Protected m_Text As String

    Public Sub New(ByVal ptStart As System.Drawing.Point, ByVal ptEnd As System.Drawing.Point, ByVal C As System.Drawing.Color, ByVal nLineWidth As Integer, ByVal szText As String)
        m_ptStart = ptStart
        m_ptEnd = ptEnd
        m_Color = C
        m_Width = nLineWidth
        m_Text = szText
    End Sub

    ''' <summary>
    ''' An item whose corners are identical draws nothing and is not kept.
    ''' </summary>
    Public Overridable ReadOnly Property IsDegenerate() As Boolean
        Get
            ' Point equality compares both X and Y, so a zero-width but tall shape is not
            ' degenerate here.
            Return (m_ptStart.Equals(m_ptEnd))
        End Get
    End Property

    ''' <summary>
    ''' Implementations change SmoothingMode on G, and that setting stays on the caller's Graphics
    ''' after the call.
    ''' </summary>
    Public MustOverride Sub Render(ByRef G As System.Drawing.Graphics)

    ''' <summary>
    ''' Overridable so the pen item can record each new end point instead of only replacing it.
    ''' </summary>
    Public Overridable Property EndPoint() As Point
        Get
            Return (Me.m_ptEnd)
        End Get
        Set(ByVal Value As Point)
            Me.m_ptEnd = Value
        End Set
    End Property

    Public Sub DebugInfo()
        ' Debug.WriteLine is conditional on the DEBUG symbol, so this prints nothing in builds
        ' without it.
        Debug.WriteLine(String.Format("{0}: {1} - {2}", Me.GetType().Name, m_ptStart, m_ptEnd))
    End Sub
End Class

Public Class QuickSketchItem_Rectangle
    Inherits QuickSketchItem

    Public Sub New(ByVal ptStart As System.Drawing.Point, ByVal ptEnd As System.Drawing.Point, ByVal C As System.Drawing.Color, ByVal nLineWidth As Integer, ByVal szText As String)
        MyBase.New(ptStart, ptEnd, C, nLineWidth, szText)
    End Sub

    Public Overrides Sub Render(ByRef G As System.Drawing.Graphics)
        ' Uses the base degeneracy rule, so only identical corners count as empty.
        Dim pen As Pen = New Pen(Me.m_Color, m_Width)
        G.SmoothingMode = SmoothingMode.AntiAlias
        ' Corners are normalised so the user can drag in any direction.
        G.DrawRectangle(pen, Rectangle.FromLTRB(Math.Min(m_ptStart.X, m_ptEnd.X), Math.Min(m_ptStart.Y, m_ptEnd.Y), Math.Max(m_ptStart.X, m_ptEnd.X), Math.Max(m_ptStart.Y, m_ptEnd.Y)))

        pen.Dispose()
    End Sub
End Class

Public Class QuickSketchItem_Line
    Inherits QuickSketchItem

    Public Sub New(ByVal ptStart As System.Drawing.Point, ByVal ptEnd As System.Drawing.Point, ByVal C As System.Drawing.Color, ByVal nLineWidth As Integer, ByVal szText As String)
        MyBase.New(ptStart, ptEnd, C, nLineWidth, szText)
    End Sub

    Public Overrides Sub Render(ByRef G As System.Drawing.Graphics)
        Dim pen As Pen = New Pen(Me.m_Color, m_Width)
        ' Round caps give thick lines rounded tips instead of square ends.
        pen.StartCap = LineCap.Round
        pen.EndCap = LineCap.Round
        G.SmoothingMode = SmoothingMode.AntiAlias
        G.DrawLine(pen, Me.m_ptStart, Me.m_ptEnd)
        pen.Dispose()
    End Sub
End Class

Public Class QuickSketchItem_Arrow
    Inherits QuickSketchItem

    Public Sub New(ByVal ptStart As System.Drawing.Point, ByVal ptEnd As System.Drawing.Point, ByVal C As System.Drawing.Color, ByVal nLineWidth As Integer, ByVal szText As String)
        MyBase.New(ptStart, ptEnd, C, nLineWidth, szText)
    End Sub

    Public Overrides Sub Render(ByRef G As System.Drawing.Graphics)
        ' The arrow cap's 4 by 4 size is measured in multiples of the pen width, so a thicker line
        ' gets a proportionally larger head.
        Dim pen As Pen = New Pen(Me.m_Color, m_Width)
        ' The arrow head sits at the end point, the place the drag finished.
        pen.CustomEndCap = New AdjustableArrowCap(4, 4)
        G.SmoothingMode = SmoothingMode.AntiAlias
        G.DrawLine(pen, Me.m_ptStart, Me.m_ptEnd)
        pen.Dispose()
    End Sub
End Class
