Imports System.Windows.Forms

''' <summary>
''' Panel that arranges its children left to right in TabIndex order, wraps onto new rows when the
''' width runs out, and resizes its own height to fit the rows.
''' </summary>
Public Class ToolbarPanel
	Inherits Panel

	Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
		MyBase.OnLayout(levent)
		If DesignMode Then Exit Sub
		RefreshControlLayout()
	End Sub

	Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
		MyBase.OnControlAdded(e)
		If DesignMode Then Exit Sub
		' Only Buttons get the popup style, lose their tab stop and trigger a relayout when their
		' visibility changes. Other controls are still positioned, but only when layout runs for
		' another reason.
		If TypeOf e.Control Is Button Then
			Dim b As Button = CType(e.Control, Button)
			b.FlatStyle = Windows.Forms.FlatStyle.Popup
			b.TabStop = False
			AddHandler b.VisibleChanged, New EventHandler(AddressOf OnChildControlVisibleChanged)
		End If
	End Sub

	Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
		MyBase.OnControlRemoved(e)
		If DesignMode Then Exit Sub
		If TypeOf e.Control Is Button Then
			Dim b As Button = CType(e.Control, Button)
			' RemoveHandler matches the delegate by target and method, so a new delegate to the
			' same method on this instance detaches the one added earlier.
			RemoveHandler b.VisibleChanged, New EventHandler(AddressOf OnChildControlVisibleChanged)
		End If

	End Sub

	Private Sub OnChildControlVisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
		RefreshControlLayout()
	End Sub

	''' <summary>
	''' Repeatedly picks the lowest TabIndex among those left. The strict &lt; keeps ties in the
	''' order of the Controls collection.
	''' </summary>
	Private Function GetControlsInTabOrder() As ArrayList
		Dim controlList As New ArrayList, tabList As New ArrayList
		For Each c As Control In Controls
			controlList.Add(c)
		Next
		While controlList.Count > 0
			'Find control with lowest tab index
			Dim cLowestTabIndex As Control = Nothing
			For Each c As Control In controlList
				If cLowestTabIndex Is Nothing Then
					cLowestTabIndex = c
				Else
					If c.TabIndex < cLowestTabIndex.TabIndex Then
						cLowestTabIndex = c
					End If
				End If
			Next
			tabList.Add(cLowestTabIndex)
			controlList.Remove(cLowestTabIndex)
		End While
		Return tabList
	End Function

	Private Sub RefreshControlLayout()
		Dim arControlsInTabOrder As ArrayList = GetControlsInTabOrder()
		' With no children, the panel keeps its current height.
		If arControlsInTabOrder.Count = 0 Then Exit Sub
		Dim currentX As Integer = 4
		Dim currentY As Integer = 2
		Dim maxHeight As Integer = 0

		For Each c As Control In arControlsInTabOrder
			If c.Visible Then
				' Wraps only when the control would overflow and is not already at the start of a
				' row, so a control wider than the panel still gets a row of its own. With Width
				' 100 and 50-wide controls, the second one would end at 106 and wraps.
				If currentX + c.Width > Width AndAlso currentX > 4 Then
					currentX = 4
					currentY += maxHeight
					maxHeight = 0
				End If
				c.Location = New Point(currentX, currentY)
				currentX += c.Width + 2
				maxHeight = Math.Max(maxHeight, c.Height)
			Else
				' A hidden control is parked at the current position without advancing it or
				' adding to the row height.
				c.Location = New Point(currentX, currentY)
			End If
		Next
		' Height becomes the top of the last row plus its tallest control plus a 2-pixel bottom
		' margin.
		Height = currentY + maxHeight + 2
	End Sub

	Protected Overrides Sub OnNotifyMessage(ByVal m As Message)
		MyBase.OnNotifyMessage(m)
	End Sub
End Class
