Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Button that does its own painting outside the designer. It fills the back color, overlays a
''' half-transparent rounded shape while hovered, and draws centered text that shifts slightly while
''' pressed.
''' </summary>
Public Class ToolbarButton
	Inherits Button

	''' <summary>
	''' Set by OnMouseEnter and cleared by OnMouseLeave. OnPaint reads it to choose the text color
	''' and whether to draw the hover shape.
	''' </summary>
	Private m_bMouseOver As Boolean = False
	''' <summary>
	''' Set on mouse down and cleared on mouse up. OnPaint reads it to offset the text rectangle.
	''' </summary>
	Private m_bButtonPressed As Boolean = False
	Private m_MouseOverForeColor As Color = Color.Ivory
	Private m_MouseOverBackColor As Color = Color.Gold

	<Category("Appearance"), Description("The foreground text color used when mouse is hovering over button.")> _
	Public Property MouseOverForeColor() As Color
		Get
			Return m_MouseOverForeColor
		End Get
		Set(ByVal value As Color)
			m_MouseOverForeColor = value
			' Invalidate makes a changed color visible right away instead of at the next unrelated
			' repaint.
			Invalidate()
		End Set
	End Property

	<Category("Appearance"), Description("The background color used when mouse is hovering over button.")> _
	Public Property MouseOverBackColor() As Color
		Get
			Return m_MouseOverBackColor
		End Get
		Set(ByVal value As Color)
			m_MouseOverBackColor = value
			Invalidate()
		End Set
	End Property

	Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)

		' In the designer, the base button paints itself, so the custom drawing only appears at
		' run time.
		If DesignMode Then
			MyBase.OnPaint(pevent)
			Return
		End If

		Dim g As Graphics = pevent.Graphics

		Dim clip As RectangleF = ClientRectangle
		Dim rectF As New RectangleF(clip.X, clip.Y, clip.Width, clip.Height)

		Dim layoutRectangle As RectangleF = rectF

		' Moving the rectangle by 2 while shrinking it by 2 shifts the center by 1 pixel. With a
		' width of 80, the center moves from 40 to 41, so centered text nudges down and to the
		' right.
		If m_bButtonPressed Then
			layoutRectangle.X += 2
			layoutRectangle.Y += 2
			layoutRectangle.Height -= 2
			layoutRectangle.Width -= 2
		End If

		Dim backColor As Color = Me.BackColor
		Dim foreColor As Color = Me.ForeColor

		If m_bMouseOver Then foreColor = m_MouseOverForeColor

		' This check comes after the hover check, so a disabled button shows DimGray even while
		' hovered.
		If Not Enabled Then foreColor = Color.DimGray

		Dim backBrush As New SolidBrush(backColor)
		' Keeps only the RGB of MouseOverBackColor and forces alpha 128, so any alpha set on the
		' property is ignored and the overlay is about half opaque.
		Dim topFadeColor As Color = Color.FromArgb(128, m_MouseOverBackColor.R, m_MouseOverBackColor.G, m_MouseOverBackColor.B)
		Dim topFadeBrush As New SolidBrush(topFadeColor)
		Dim topFadePen As New Pen(topFadeColor)
		Dim foreBrush As New SolidBrush(foreColor)

		Dim stringFormat As New StringFormat

		stringFormat.Alignment = StringAlignment.Center
		stringFormat.LineAlignment = StringAlignment.Center

		g.FillRectangle(backBrush, clip)

		If m_bMouseOver Then
			Dim ClipRect As Rectangle = ClientRectangle
			' Insets the shape by 1 pixel on the left, top and right, and 2 at the bottom. An
			' 80x24 client area gives a shape at (1,1) sized 78x21.
			rectF = New RectangleF(CSng(ClipRect.X + 1), CSng(ClipRect.Y + 1), CSng(ClipRect.Width - 2), CSng(ClipRect.Height - 3))
			' A radius of 8 is below half the shorter side (10.5 for 78x21), so corners are
			' rounded. Once the inset height falls to 16 or less, GetRoundedRect returns a capsule
			' instead.
			Dim path As GraphicsPath = GetRoundedRect(rectF, 8)

			g.DrawPath(topFadePen, path)
			g.FillPath(topFadeBrush, path)
			path.Dispose()
		End If

		' Text uses layoutRectangle, not the hover-inset rectF, so hovering never moves the text;
		' only pressing does.
		g.DrawString(Text, Font, foreBrush, layoutRectangle, stringFormat)

		' Every brush, pen and format is created anew on each paint, so each one is disposed here
		' to release its GDI+ handle.
		backBrush.Dispose()
		foreBrush.Dispose()
		topFadeBrush.Dispose()
		topFadePen.Dispose()
		stringFormat.Dispose()

	End Sub

	Protected Overrides Sub OnMouseEnter(ByVal eventargs As EventArgs)
		m_bMouseOver = True
		MyBase.OnMouseEnter(eventargs)
		Invalidate()
	End Sub 'OnMouseEnter

	Protected Overrides Sub OnMouseLeave(ByVal eventargs As EventArgs)
		m_bMouseOver = False
		MyBase.OnMouseLeave(eventargs)
		Invalidate()
	End Sub 'OnMouseLeave

	Protected Overrides Sub OnMouseDown(ByVal mevent As MouseEventArgs)
		m_bButtonPressed = True
		MyBase.OnMouseDown(mevent)
	End Sub

	Protected Overrides Sub OnMouseUp(ByVal mevent As MouseEventArgs)
		m_bButtonPressed = False
		MyBase.OnMouseUp(mevent)
	End Sub

	''' <summary>
	''' A radius of zero or less gives a plain rectangle. A radius reaching half the shorter side
	''' gives a capsule. Otherwise four quarter arcs are added clockwise from the top left,
	''' GraphicsPath joins consecutive arcs with straight lines, and CloseFigure adds the final left
	''' edge.
	''' </summary>
	Public Function GetRoundedRect(ByVal baseRect As RectangleF, ByVal radius As Single) As GraphicsPath

		' if corner radius is less than or equal to zero, 
		' return the original rectangle 
		If radius <= 0.0F Then
			Dim mPath As New GraphicsPath
			mPath.AddRectangle(baseRect)
			mPath.CloseFigure()
			Return mPath
		End If

		' if the corner radius is greater than or equal to 
		' half the width, or height (whichever is shorter) 
		' then return a capsule instead of a lozenge 
		If radius >= (Math.Min(baseRect.Width, baseRect.Height)) / 2 Then
			Return GetCapsule(baseRect)
		End If

		' create the arc for the rectangle sides and declare 
		' a graphics path object for the drawing 
		Dim diameter As Single = radius * 2.0F
		Dim sizeF As New SizeF(diameter, diameter)
		Dim arc As New RectangleF(baseRect.Location, sizeF)
		Dim path As New GraphicsPath

		' top left arc 
		path.AddArc(arc, 180, 90)

		' top right arc 
		arc.X = (baseRect.Right - diameter)
		path.AddArc(arc, 270, 90)

		' bottom right arc 
		arc.Y = (baseRect.Bottom - diameter)
		path.AddArc(arc, 0, 90)

		' bottom left arc
		arc.X = baseRect.Left
		path.AddArc(arc, 90, 90)

		path.CloseFigure()
		Return path

	End Function

	''' <summary>
	''' Puts half-circles across the two ends of the longer side, or an ellipse when the sides are
	''' equal. If building the arcs throws, it falls back to an ellipse, and Finally always closes
	''' the figure before returning.
	''' </summary>
	Private Function GetCapsule(ByVal baseRect As RectangleF) As GraphicsPath
		Dim diameter As Single
		Dim arc As RectangleF
		Dim path As GraphicsPath = New GraphicsPath
		Try

			If baseRect.Width > baseRect.Height Then

				' return horizontal capsule 
				diameter = baseRect.Height
				Dim sizeF As New SizeF(diameter, diameter)
				arc = New RectangleF(baseRect.Location, sizeF)
				path.AddArc(arc, 90, 180)
				arc.X = (baseRect.Right - diameter)
				path.AddArc(arc, 270, 180)

			ElseIf baseRect.Width < baseRect.Height Then

				' return vertical capsule 
				diameter = baseRect.Width
				Dim sizeF As New SizeF(diameter, diameter)
				arc = New RectangleF(baseRect.Location, sizeF)
				path.AddArc(arc, 180, 180)
				arc.Y = (baseRect.Bottom - diameter)
				path.AddArc(arc, 0, 180)

			Else

				' return circle 
				path.AddEllipse(baseRect)

			End If

		Catch ex As Exception
			path.AddEllipse(baseRect)
		Finally
			path.CloseFigure()
		End Try
		Return path
	End Function

End Class
