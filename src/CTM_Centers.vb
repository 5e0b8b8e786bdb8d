' Stores one center's settings and converts them between DataRow columns, other instances, and
' comma-separated SQL value text. Reset gives each field an empty, zero or False default, and the
' copy constructors reuse the two CopyFrom overloads. The four SQL builders each choose a
' different subset of fields, but all of them keep declaration order, quote and escape strings,
' and write each Boolean as 1 or 0.
Imports Microsoft.VisualBasic
Imports System
Imports System.Text

<Serializable()> _
Public Class CTM_Centers
	Public m_id As Integer
	Public m_center_id As Integer
	Public m_center_name As String
	Public m_center_abbrev As String
	Public m_state As String
	Public m_enabled As Boolean
	Public m_posresp As Boolean
	''' <summary>
	''' The hostname and port are the only fields whose database nulls are mapped to defaults (""
	''' and 0) instead of raising an error.
	''' </summary>
	Public m_posresp_hostname As String
	Public m_posresp_port As Integer
	Public m_mapping As Boolean
	Public m_quickmap_grids As Boolean
	Public m_geocode As Boolean
	Public m_domain_name As String

	Public Sub New()
		Reset()
	End Sub

	Public Sub New(ByRef T As CTM_Centers)
		Me.CopyFrom(T)
	End Sub

	Public Sub New(ByRef DR As DataRow)
		Me.CopyFrom(DR)
	End Sub

	''' <summary>
	''' This gives the abbreviation and then the name, for example "AB: Alpha Base".
	''' </summary>
	Public Overrides Function ToString() As String
		Return String.Format("{0}: {1}", m_center_abbrev, m_center_name)
	End Function

	Public Sub Reset()
		m_id = 0
		m_center_id = 0
		m_center_name = ""
		m_center_abbrev = ""
		m_state = ""
		m_enabled = False
		m_posresp = False
		m_posresp_hostname = ""
		m_posresp_port = 0
		m_mapping = False
		m_quickmap_grids = False
		m_geocode = False
		m_domain_name = ""
	End Sub

	Public Sub CopyFrom(ByRef T As CTM_Centers)
		m_id = T.m_id
		m_center_id = T.m_center_id
		m_center_name = T.m_center_name
		m_center_abbrev = T.m_center_abbrev
		m_state = T.m_state
		m_enabled = T.m_enabled
		m_posresp = T.m_posresp
		m_posresp_hostname = T.m_posresp_hostname
		m_posresp_port = T.m_posresp_port
		m_mapping = T.m_mapping
		m_quickmap_grids = T.m_quickmap_grids
		m_geocode = T.m_geocode
		m_domain_name = T.m_domain_name
	End Sub

	''' <summary>
	''' Every column except posresp_hostname and posresp_port is assigned without a DBNull check, so
	''' a null in any other column makes the implicit conversion throw.
	''' </summary>
	Public Sub CopyFrom(ByRef DR As DataRow)
		m_id = DR("id")
		m_center_id = DR("center_id")
		m_center_name = DR("center_name")
		m_center_abbrev = DR("center_abbrev")
		m_state = DR("state")
		m_enabled = DR("enabled")
		m_posresp = DR("posresp")
		' A null hostname becomes "" so that Replace in the SQL builders has a string to work on.
		If IsDBNull(DR("posresp_hostname")) Then
			m_posresp_hostname = ""
		Else
			m_posresp_hostname = DR("posresp_hostname")
		End If
		' A null port becomes 0, the same value Reset gives.
		If IsDBNull(DR("posresp_port")) Then
			m_posresp_port = 0
		Else
			m_posresp_port = DR("posresp_port")
		End If
		m_mapping = DR("mapping")
		m_quickmap_grids = DR("quickmap_grids")
		m_geocode = DR("geocode")
		m_domain_name = DR("domain_name")
	End Sub

	''' <summary>
	''' The fields are compared in declaration order, and the first mismatch returns False; string
	''' fields that are Nothing and "" count as equal.
	''' </summary>
	Public Function Identical(ByRef T As CTM_Centers) As Boolean
		If (m_id <> T.m_id) Then Return False
		If (m_center_id <> T.m_center_id) Then Return False
		If (m_center_name <> T.m_center_name) Then Return False
		If (m_center_abbrev <> T.m_center_abbrev) Then Return False
		If (m_state <> T.m_state) Then Return False
		If (m_enabled <> T.m_enabled) Then Return False
		If (m_posresp <> T.m_posresp) Then Return False
		If (m_posresp_hostname <> T.m_posresp_hostname) Then Return False
		If (m_posresp_port <> T.m_posresp_port) Then Return False
		If (m_mapping <> T.m_mapping) Then Return False
		If (m_quickmap_grids <> T.m_quickmap_grids) Then Return False
		If (m_geocode <> T.m_geocode) Then Return False
		If (m_domain_name <> T.m_domain_name) Then Return False
		Return True
	End Function

	''' <summary>
	''' Builds all thirteen values in declaration order, or twelve when bIncludeID is False. A comma
	''' goes before a value only once the builder holds text. Example: enabled True and posresp
	''' False are written as ,1,0 in positions six and seven when the id is included.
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
		' Each single quote is doubled so the text stays inside its SQL string literal.
		sb.AppendFormat("'{0}'", m_center_name.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_center_abbrev.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_state.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		' IIf boxes 1 or 0, so the Boolean is written as a digit, not True or False.
		sb.AppendFormat("{0}", IIf(m_enabled, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_posresp, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_posresp_hostname.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_posresp_port)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_mapping, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_quickmap_grids, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_geocode, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_domain_name.Replace("'", "''"))
		Return sb.ToString()
	End Function

	''' <summary>
	''' This leaves out both m_id and m_center_id, so the list starts with the quoted center name
	''' and holds eleven values.
	''' </summary>
	Public Function GET_SQL_VALUES_FOR_INSERT() As String
		Dim sb As New StringBuilder(4096)

		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_center_name.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_center_abbrev.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_state.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_enabled, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_posresp, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_posresp_hostname.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_posresp_port)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_mapping, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_quickmap_grids, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_geocode, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_domain_name.Replace("'", "''"))
		Return sb.ToString()
	End Function

	''' <summary>
	''' Writes every field, id first, and returns the same text as GET_SQL_VALUES(True).
	''' </summary>
	Public Function GET_SQL_VALUES_FOR_UPDATE() As String
		Dim sb As New StringBuilder(4096)

		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_center_name.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_center_abbrev.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_state.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_enabled, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_posresp, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_posresp_hostname.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_posresp_port)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_mapping, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_quickmap_grids, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_geocode, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_domain_name.Replace("'", "''"))
		Return sb.ToString()
	End Function

	''' <summary>
	''' Emits only three values: id, center_id and the quoted abbreviation. Example: id 4, center
	''' 12, abbreviation AB gives 4,12,'AB'.
	''' </summary>
	Public Function GET_SQL_VALUES_FOR_DELETE() As String
		Dim sb As New StringBuilder(4096)

		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_center_abbrev.Replace("'", "''"))
		Return sb.ToString()
	End Function

End Class
