' Stores one ticket-priority row for a center and moves it between a DataRow, another instance and
' comma-separated SQL value text. A new instance gets its defaults from Reset, or is copied from
' another instance or from the "id", "center_id" and "priority" columns. The GET_SQL_VALUES family
' writes the fields back out in that same column order, with the priority quoted.
Imports Microsoft.VisualBasic
Imports System
Imports System.Text

<Serializable()> _
Public Class CTM_Center_Ticket_Priorities
	Public m_id As Integer
	Public m_center_id As Integer
	Public m_priority As String

	Public Sub New()
		Reset()
	End Sub

	Public Sub New(ByRef T As CTM_Center_Ticket_Priorities)
		Me.CopyFrom(T)
	End Sub

	Public Sub New(ByRef DR As DataRow)
		Me.CopyFrom(DR)
	End Sub

	Public Sub Reset()
		m_id = 0
		m_center_id = 0
		m_priority = ""
	End Sub

	Public Sub CopyFrom(ByRef T As CTM_Center_Ticket_Priorities)
		m_id = T.m_id
		m_center_id = T.m_center_id
		m_priority = T.m_priority
	End Sub

	Public Sub CopyFrom(ByRef DR As DataRow)
		' Each column is read by name and converted implicitly, and no column is checked for
		' DBNull, so a null value makes the assignment throw.
		m_id = DR("id")
		m_center_id = DR("center_id")
		m_priority = DR("priority")
	End Sub

	''' <summary>
	''' Fields are compared in declaration order, and the first mismatch returns False; under VB
	''' string comparison, Nothing and an empty priority count as equal.
	''' </summary>
	Public Function Identical(ByRef T As CTM_Center_Ticket_Priorities) As Boolean
		If (m_id <> T.m_id) Then Return False
		If (m_center_id <> T.m_center_id) Then Return False
		If (m_priority <> T.m_priority) Then Return False
		Return True
	End Function

	''' <summary>
	''' A comma goes before each value only once the builder holds text, so the list never starts
	''' with one. Example: id 7, center 3, priority it's gives 7,3,'it''s' when bIncludeID is True
	''' and 3,'it''s' when it is False.
	''' </summary>
	Public Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
		Dim sb As New StringBuilder(4096)

		If (bIncludeID) Then
			If sb.Length > 0 Then sb.Append(",")
			sb.AppendFormat("{0}", m_id)
		End If
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		If sb.Length > 0 Then sb.Append(",")
		' Doubling each single quote keeps the text inside one SQL string literal.
		sb.AppendFormat("'{0}'", m_priority.Replace("'", "''"))
		Return sb.ToString()
	End Function

	''' <summary>
	''' This always starts with the id, so it returns the same text as GET_SQL_VALUES(True).
	''' </summary>
	Public Function GET_SQL_VALUES_FOR_INSERT() As String
		Dim sb As New StringBuilder(4096)

		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_priority.Replace("'", "''"))
		Return sb.ToString()
	End Function

	''' <summary>
	''' The output matches the insert text: all three values, id first.
	''' </summary>
	Public Function GET_SQL_VALUES_FOR_UPDATE() As String
		Dim sb As New StringBuilder(4096)

		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_priority.Replace("'", "''"))
		Return sb.ToString()
	End Function

	''' <summary>
	''' This also emits all three values, not only the id.
	''' </summary>
	Public Function GET_SQL_VALUES_FOR_DELETE() As String
		Dim sb As New StringBuilder(4096)

		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_priority.Replace("'", "''"))
		Return sb.ToString()
	End Function

End Class
