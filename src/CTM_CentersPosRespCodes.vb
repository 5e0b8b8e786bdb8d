' Stores one position-response code for a center, with its description and two flags. An instance
' gets its values from Reset, from another instance, or from the "id", "center_id", "code",
' "completes", "description" and "contacted_field_required" columns. Identical compares every one
' of those fields.
Imports Microsoft.VisualBasic
Imports System

<Serializable()> _
Public Class CTM_CentersPosRespCodes
	Public m_id As Integer
	Public m_center_id As Integer
	Public m_code As String
	Public m_completes As Boolean
	Public m_description As String
	Public m_contacted_field_required As Boolean

	Public Sub New()
		Reset()
	End Sub

	Public Sub New(ByRef T As CTM_CentersPosRespCodes)
		Me.CopyFrom(T)
	End Sub

	Public Sub New(ByRef DR As DataRow)
		Me.CopyFrom(DR)
	End Sub

	''' <summary>
	''' m_completes defaults to True, while m_contacted_field_required defaults to False.
	''' </summary>
	Public Sub Reset()
		m_id = 0
		m_center_id = 0
		m_code = ""
		m_completes = True
		m_description = ""
		m_contacted_field_required = False
	End Sub

	''' <summary>
	''' This gives the code and then the description, for example "C1: Closed".
	''' </summary>
	Public Overrides Function ToString() As String
		Return String.Format("{0}: {1}", m_code, m_description)
	End Function

	Public Sub CopyFrom(ByRef T As CTM_CentersPosRespCodes)
		m_id = T.m_id
		m_center_id = T.m_center_id
		m_code = T.m_code
		m_completes = T.m_completes
		m_description = T.m_description
		m_contacted_field_required = T.m_contacted_field_required
	End Sub

	''' <summary>
	''' No column is checked for DBNull, so a null in any of them throws when it is converted.
	''' </summary>
	Public Sub CopyFrom(ByRef DR As DataRow)
		m_id = DR("id")
		m_center_id = DR("center_id")
		m_code = DR("code")
		m_completes = DR("completes")
		m_description = DR("description")
		m_contacted_field_required = DR("contacted_field_required")
	End Sub

	''' <summary>
	''' Stops at the first field that differs; Nothing and "" compare equal for the strings.
	''' </summary>
	Public Function Identical(ByRef T As CTM_CentersPosRespCodes) As Boolean
		If (m_id <> T.m_id) Then Return False
		If (m_center_id <> T.m_center_id) Then Return False
		If (m_code <> T.m_code) Then Return False
		If (m_completes <> T.m_completes) Then Return False
		If (m_description <> T.m_description) Then Return False
		If (m_contacted_field_required <> T.m_contacted_field_required) Then Return False
		Return True
	End Function

End Class
