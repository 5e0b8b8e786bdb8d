''' <summary>
''' Carries one queued-message row: delivery state and response, retry count, last error and
''' attempt, plus the related account, subject, center, ticket and revision. It is loaded from a
''' DataRow or copied from another instance, and it has no Identical or SQL methods.
''' </summary>
<Serializable()> _
 Public Class CQueueMessagesView
#Region "Members"
	Public m_id As Integer
	Public m_cid As Integer
	Public m_tid As Integer
	Public m_queued_date As Date
	Public m_delivered As Boolean
	Public m_delivered_date As Date
	Public m_delivery_response As String
	Public m_failed_attempts As Integer
	Public m_last_error As String
	Public m_last_attempt As Date
	Public m_account As String
	Public m_subject As String
	Public m_center As String
	Public m_center_id As Integer
	Public m_ticket As String
	Public m_revision As String
#End Region

#Region "Object Methods"
	Public Sub New()
		Reset()
	End Sub

	Public Sub New(ByRef T As CQueueMessagesView)
		Me.CopyFrom(T)
	End Sub

	Public Sub New(ByRef DR As DataRow)
		Me.CopyFrom(DR)
	End Sub

	Public Sub Reset()
		m_id = 0
		m_cid = 0
		m_tid = 0
		m_queued_date = New Date(1990, 1, 1)
		m_delivered = False
		' m_queued_date gets a fixed placeholder, but the delivered and last-attempt dates reset
		' to the zero Date. CopyFrom stores that same value for a NULL column, so a zero Date here
		' means either a fresh instance or a NULL in the row.
		m_delivered_date = New Date
		m_delivery_response = ""
		m_failed_attempts = 0
		m_last_error = ""
		m_last_attempt = New Date
		m_account = ""
		m_subject = ""
		m_center_id = 0
		m_center = ""
		m_ticket = ""
		m_revision = ""
	End Sub

	Public Sub CopyFrom(ByRef T As CQueueMessagesView)
		m_id = T.m_id
		m_cid = T.m_cid
		m_tid = T.m_tid
		m_queued_date = T.m_queued_date
		m_delivered = T.m_delivered
		m_delivered_date = T.m_delivered_date
		m_delivery_response = T.m_delivery_response
		m_failed_attempts = T.m_failed_attempts
		m_last_error = T.m_last_error
		m_last_attempt = T.m_last_attempt
		m_account = T.m_account
		m_subject = T.m_subject
		m_center_id = T.m_center_id
		m_center = T.m_center
		m_ticket = T.m_ticket
		m_revision = T.m_revision
	End Sub

	''' <summary>
	''' Only delivered_date, delivery_response, last_error and last_attempt are checked for DBNull,
	''' and a NULL in any other column fails its implicit conversion. The row must contain all
	''' sixteen columns.
	''' </summary>
	Public Sub CopyFrom(ByRef DR As DataRow)
		m_id = DR("id")
		m_cid = DR("cid")
		m_tid = DR("tid")
		m_queued_date = DR("queued_date")
		m_delivered = DR("delivered")
		If IsDBNull(DR("delivered_date")) = True Then
			m_delivered_date = New Date
		Else
			m_delivered_date = DR("delivered_date")
		End If
		If IsDBNull(DR("delivery_response")) = True Then
			m_delivery_response = ""
		Else
			m_delivery_response = DR("delivery_response")
		End If
		m_failed_attempts = DR("failed_attempts")
		If IsDBNull(DR("last_error")) = True Then
			m_last_error = ""
		Else
			m_last_error = DR("last_error")
		End If
		If IsDBNull(DR("last_attempt")) = True Then
			m_last_attempt = New Date
		Else
			m_last_attempt = DR("last_attempt")
		End If
		m_account = DR("account")
		m_subject = DR("subject")
		m_center_id = DR("center_id")
		m_center = DR("center")
		m_ticket = DR("ticket")
		m_revision = DR("revision")
	End Sub
#End Region
End Class
