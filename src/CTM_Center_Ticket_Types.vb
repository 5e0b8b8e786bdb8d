' Stores one ticket-type row for a center and converts it to and from a DataRow, another instance,
' and SQL value text. The constructors call Reset, CopyFrom(instance) or CopyFrom(DataRow). The
' SQL builders emit id, center_id and type in the same order the row columns are read.
Imports Microsoft.VisualBasic
Imports System
Imports System.Text

<Serializable()> _
Public Class CTM_Center_Ticket_Types
	Public m_id As Integer
	Public m_center_id As Integer
	Public m_type As String

	Public Sub New()
		Reset()
	End Sub

	Public Sub New(ByRef T As CTM_Center_Ticket_Types)
		Me.CopyFrom(T)
	End Sub

	Public Sub New(ByRef DR As DataRow)
		Me.CopyFrom(DR)
	End Sub

	Public Sub Reset()
		m_id = 0
		m_center_id = 0
		m_type = ""
	End Sub

	Public Sub CopyFrom(ByRef T As CTM_Center_Ticket_Types)
		m_id = T.m_id
		m_center_id = T.m_center_id
		m_type = T.m_type
	End Sub

	''' <summary>
	''' The "id", "center_id" and "type" columns are converted without DBNull checks, so a null in
	''' any of them throws.
	''' </summary>
	Public Sub CopyFrom(ByRef DR As DataRow)
		m_id = DR("id")
		m_center_id = DR("center_id")
		m_type = DR("type")
	End Sub

	''' <summary>
	''' Returns False at the first field that differs; Nothing and "" compare equal as VB strings.
	''' </summary>
	Public Function Identical(ByRef T As CTM_Center_Ticket_Types) As Boolean
		If (m_id <> T.m_id) Then Return False
		If (m_center_id <> T.m_center_id) Then Return False
		If (m_type <> T.m_type) Then Return False
		Return True
	End Function

	''' <summary>
	''' The leading comma is skipped while the builder is empty. Example: id 2, center 9, type a'b
	''' gives 2,9,'a''b', or 9,'a''b' when bIncludeID is False.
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
		sb.AppendFormat("'{0}'", m_type.Replace("'", "''"))
		Return sb.ToString()
	End Function

	''' <summary>
	''' The id is always included, so the output equals GET_SQL_VALUES(True); the update and delete
	''' builders return the same text too.
	''' </summary>
	Public Function GET_SQL_VALUES_FOR_INSERT() As String
		Dim sb As New StringBuilder(4096)

		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_type.Replace("'", "''"))
		Return sb.ToString()
	End Function

	Public Function GET_SQL_VALUES_FOR_UPDATE() As String
		Dim sb As New StringBuilder(4096)

		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_type.Replace("'", "''"))
		Return sb.ToString()
	End Function

	Public Function GET_SQL_VALUES_FOR_DELETE() As String
		Dim sb As New StringBuilder(4096)

		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_type.Replace("'", "''"))
		Return sb.ToString()
	End Function

End Class
