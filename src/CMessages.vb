' Holds one message record and moves it between a DataRow, another instance and SQL value text.
' CMessages carries the full record including header and body, while CMessagesView keeps the six
' other fields and can be filled from a CMessages. A usual path is a DataRow into CopyFrom, edits
' to the public fields, Identical against a saved copy to detect a change, then a GET_SQL_VALUES
' function to produce the value list for the caller's statement.
Imports System.Text

Public Class CMessages
#Region "Members"
	Public m_id As Integer
	Public m_cid As Integer
	Public m_center_id As Integer
	''' <summary>
	''' Reset sets this to a fixed placeholder date, not the zero Date that the queue view classes
	''' use as their empty value.
	''' </summary>
	Public m_received As Date
	Public m_mailto As String
	Public m_subject As String
	Public m_email_head As String
	Public m_email_body As String
#End Region

#Region "Object Methods"
	Public Sub New()
		Reset()
	End Sub

	Public Sub New(ByRef T As CMessages)
		Me.CopyFrom(T)
	End Sub

	Public Sub New(ByRef DR As DataRow)
		Me.CopyFrom(DR)
	End Sub

	Public Sub Reset()
		m_id = 0
		m_cid = 0
		m_center_id = 0
		m_received = New Date(1990, 1, 1)
		m_mailto = ""
		m_subject = ""
		m_email_head = ""
		m_email_body = ""
	End Sub

	Public Sub CopyFrom(ByRef T As CMessages)
		m_id = T.m_id
		m_cid = T.m_cid
		m_center_id = T.m_center_id
		m_received = T.m_received
		m_mailto = T.m_mailto
		m_subject = T.m_subject
		m_email_head = T.m_email_head
		m_email_body = T.m_email_body
	End Sub

	''' <summary>
	''' Each column is converted implicitly with no DBNull check, so a NULL in any of these eight
	''' columns fails the conversion instead of becoming a default, unlike CPlaces.CopyFrom. A
	''' missing column name also fails.
	''' </summary>
	Public Sub CopyFrom(ByRef DR As DataRow)
		m_id = DR("id")
		m_cid = DR("cid")
		m_center_id = DR("center_id")
		m_received = DR("received")
		m_mailto = DR("mailto")
		m_subject = DR("subject")
		m_email_head = DR("email_head")
		m_email_body = DR("email_body")
	End Sub

	''' <summary>
	''' Returns False at the first field that differs. VB string &lt;&gt; treats Nothing and an
	''' empty string as equal, and T must not be Nothing.
	''' </summary>
	Public Function Identical(ByRef T As CMessages) As Boolean
		If m_id <> T.m_id Then Return False
		If m_cid <> T.m_cid Then Return False
		If m_center_id <> T.m_center_id Then Return False
		If m_received <> T.m_received Then Return False
		If m_mailto <> T.m_mailto Then Return False
		If m_subject <> T.m_subject Then Return False
		If m_email_head <> T.m_email_head Then Return False
		If m_email_body <> T.m_email_body Then Return False
		Return True
	End Function

	''' <summary>
	''' Builds a comma-separated value list in the order id, cid, center_id, received, mailto,
	''' subject, email_head, email_body, leaving out id when bIncludeID is False. Numbers are
	''' written bare, and the date and strings are quoted with each single quote doubled, so a
	''' subject of it's becomes 'it''s'.
	''' </summary>
	Public Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
		Dim S As StringBuilder = New StringBuilder(4096)
		If bIncludeID Then
			If S.Length > 0 Then S.Append(",")
			S.AppendFormat("{0}", m_id)
		End If
		' When bIncludeID is False the builder is still empty here, so this check adds no comma
		' and cid comes first: cid 7 and center 3 give 7,3,... rather than ,7,3,...
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("{0}", m_cid)
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("{0}", m_center_id)
		If S.Length > 0 Then S.Append(",")
		' "s" is the sortable ISO 8601 pattern. It keeps seconds, and its text doesn't depend on
		' the machine's locale.
		S.AppendFormat("'{0}'", m_received.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_mailto.Replace("'", "''"))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_subject.Replace("'", "''"))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_email_head.Replace("'", "''"))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_email_body.Replace("'", "''"))
		Return S.ToString
	End Function

	''' <summary>
	''' Produces the same text as GET_SQL_VALUES(True), as do the UPDATE and DELETE variants, so a
	''' change to the column list has to be made in all four functions.
	''' </summary>
	Public Function GET_SQL_VALUES_FOR_INSERT() As String
		Dim S As StringBuilder = New StringBuilder(4096)
		' This check never fires because the builder is new; only the later checks add commas.
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("{0}", m_id)
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("{0}", m_cid)
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("{0}", m_center_id)
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_received.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_mailto.Replace("'", "''"))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_subject.Replace("'", "''"))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_email_head.Replace("'", "''"))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_email_body.Replace("'", "''"))
		Return S.ToString
	End Function

	Public Function GET_SQL_VALUES_FOR_UPDATE() As String
		Dim S As StringBuilder = New StringBuilder(4096)
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("{0}", m_id)
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("{0}", m_cid)
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("{0}", m_center_id)
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_received.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_mailto.Replace("'", "''"))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_subject.Replace("'", "''"))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_email_head.Replace("'", "''"))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_email_body.Replace("'", "''"))
		Return S.ToString
	End Function

	Public Function GET_SQL_VALUES_FOR_DELETE() As String
		Dim S As StringBuilder = New StringBuilder(4096)
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("{0}", m_id)
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("{0}", m_cid)
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("{0}", m_center_id)
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_received.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_mailto.Replace("'", "''"))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_subject.Replace("'", "''"))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_email_head.Replace("'", "''"))
		If S.Length > 0 Then S.Append(",")
		S.AppendFormat("'{0}'", m_email_body.Replace("'", "''"))
		Return S.ToString
	End Function
#End Region
End Class

''' <summary>
''' Serializable copy of a message without email_head and email_body. Its Identical takes a full
''' CMessages and compares only the six shared fields, so a change in header or body goes unseen.
''' </summary>
<Serializable()> _
Public Class CMessagesView
#Region "Members"
	Public m_id As Integer
	Public m_cid As Integer
	Public m_center_id As Integer
	Public m_received As Date
	Public m_mailto As String
	Public m_subject As String
#End Region

#Region "Object Methods"
	Public Sub New()
		Reset()
	End Sub

	Public Sub New(ByRef T As CMessages)
		Me.CopyFrom(T)
	End Sub

	Public Sub New(ByRef DR As DataRow)
		Me.CopyFrom(DR)
	End Sub

	Public Sub Reset()
		m_id = 0
		m_cid = 0
		m_center_id = 0
		m_received = New Date(1990, 1, 1)
		m_mailto = ""
		m_subject = ""
	End Sub

	Public Sub CopyFrom(ByRef T As CMessages)
		m_id = T.m_id
		m_cid = T.m_cid
		m_center_id = T.m_center_id
		m_received = T.m_received
		m_mailto = T.m_mailto
		m_subject = T.m_subject
	End Sub

	''' <summary>
	''' Reads the same six columns with the same unchecked conversions as
	''' CMessages.CopyFrom(DataRow); the header and body columns are not read.
	''' </summary>
	Public Sub CopyFrom(ByRef DR As DataRow)
		m_id = DR("id")
		m_cid = DR("cid")
		m_center_id = DR("center_id")
		m_received = DR("received")
		m_mailto = DR("mailto")
		m_subject = DR("subject")
	End Sub

	Public Function Identical(ByRef T As CMessages) As Boolean
		If m_id <> T.m_id Then Return False
		If m_cid <> T.m_cid Then Return False
		If m_center_id <> T.m_center_id Then Return False
		If m_received <> T.m_received Then Return False
		If m_mailto <> T.m_mailto Then Return False
		If m_subject <> T.m_subject Then Return False
		Return True
	End Function
#End Region
End Class
