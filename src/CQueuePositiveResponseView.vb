''' <summary>
''' Carries one queued positive-response row: its member and response codes, who responded, retry
''' count and last error, plus center, ticket and revision. It is loaded from a DataRow or copied
''' from another instance.
''' </summary>
<Serializable()> _
		 Public Class CQueuePositiveResponseView
#Region "Members"
	Public m_id As Integer
	Public m_cid As Integer
	Public m_tid As Integer
	Public m_queued As Date
	Public m_member_code As String
	Public m_response_code As String
	Public m_response_by As String
	Public m_failed_attempts As Integer
	Public m_last_error As String
	Public m_last_attempt As Date
	Public m_center As String
	Public m_center_id As Integer
	Public m_ticket As String
	Public m_revision As String
#End Region

#Region "Object Methods"
	Public Sub New()
		Reset()
	End Sub

	Public Sub New(ByRef T As CQueuePositiveResponseView)
		Me.CopyFrom(T)
	End Sub

	Public Sub New(ByRef DR As DataRow)
		Me.CopyFrom(DR)
	End Sub

	Public Sub Reset()
		m_id = 0
		m_cid = 0
		m_tid = 0
		' m_queued resets to a fixed placeholder date, while m_last_attempt resets to the zero
		' Date, which is also what CopyFrom stores when last_attempt is NULL.
		m_queued = New Date(1990, 1, 1)
		m_member_code = ""
		m_response_code = ""
		m_response_by = ""
		m_failed_attempts = 0
		m_last_error = ""
		m_last_attempt = New Date
		m_center = ""
		m_center_id = 0
		m_ticket = ""
		m_revision = ""
	End Sub

	Public Sub CopyFrom(ByRef T As CQueuePositiveResponseView)
		m_id = T.m_id
		m_cid = T.m_cid
		m_tid = T.m_tid
		m_queued = T.m_queued
		m_member_code = T.m_member_code
		m_response_code = T.m_response_code
		m_response_by = T.m_response_by
		m_failed_attempts = T.m_failed_attempts
		m_last_error = T.m_last_error
		m_last_attempt = T.m_last_attempt
		m_center = T.m_center
		m_center_id = T.m_center_id
		m_ticket = T.m_ticket
		m_revision = T.m_revision
	End Sub

	''' <summary>
	''' Only last_error and last_attempt are checked for DBNull, and a NULL in any of the other
	''' twelve columns fails its implicit conversion. The date column is read as queued, not
	''' queued_date as in CQueueMessagesView.
	''' </summary>
	Public Sub CopyFrom(ByRef DR As DataRow)
		m_id = DR("id")
		m_cid = DR("cid")
		m_tid = DR("tid")
		m_queued = DR("queued")
		m_member_code = DR("member_code")
		m_response_code = DR("response_code")
		m_response_by = DR("response_by")
		m_failed_attempts = DR("failed_attempts")
		If IsDBNull(DR("last_error")) Then
			m_last_error = ""
		Else
			m_last_error = DR("last_error")
		End If
		If IsDBNull(DR("last_attempt")) Then
			m_last_attempt = New Date
		Else
			m_last_attempt = DR("last_attempt")
		End If
		m_center = DR("center")
		m_center_id = DR("center_id")
		m_ticket = DR("ticket")
		m_revision = DR("revision")
	End Sub
#End Region
End Class
