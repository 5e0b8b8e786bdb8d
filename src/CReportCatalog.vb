' Describes one report catalog entry: its identifiers, display name, executable and URL,
' description, availability flag and three role access flags. Instances are filled from a DataRow
' or another instance, compared with Identical to detect changes, and displayed by report name
' through ToString.
Imports System.IO.Path
Imports System.Collections.SortedList
Imports System.Management

<Serializable()> _
Public Class CReportCatalog
#Region "Members"
	Public m_id As Integer
	Public m_report_id As String
	Public m_report_name As String
	Public m_report_exe As String
	Public m_report_url As String
	''' <summary>
	''' Each access flag is set on its own, and nothing here limits which combinations of flags are
	''' allowed.
	''' </summary>
	Public m_access_admin As Boolean
	Public m_access_operator As Boolean
	Public m_access_locator As Boolean
	Public m_report_desc As String
	Public m_available As Boolean
#End Region

#Region "Object Methods"
	Public Sub New()
		Reset()
	End Sub

	Public Sub New(ByRef T As CReportCatalog)
		Me.CopyFrom(T)
	End Sub

	Public Sub New(ByRef DR As DataRow)
		Me.CopyFrom(DR)
	End Sub

	Public Overrides Function ToString() As String
		Return m_report_name
	End Function

	Public Sub Reset()
		m_id = 0
		m_report_id = ""
		m_report_name = ""
		m_report_exe = ""
		m_report_url = ""
		m_access_admin = False
		m_access_operator = False
		m_access_locator = False
		m_report_desc = ""
		m_available = False
	End Sub

	Public Sub CopyFrom(ByRef T As CReportCatalog)
		m_id = T.m_id
		m_report_id = T.m_report_id
		m_report_name = T.m_report_name
		m_report_exe = T.m_report_exe
		m_report_url = T.m_report_url
		m_access_admin = T.m_access_admin
		m_access_operator = T.m_access_operator
		m_access_locator = T.m_access_locator
		m_report_desc = T.m_report_desc
		m_available = T.m_available
	End Sub

	''' <summary>
	''' id goes through an explicit CInt while the other columns are converted implicitly. No column
	''' is checked for DBNull, so a NULL text or flag column fails rather than becoming empty or
	''' False.
	''' </summary>
	Public Sub CopyFrom(ByRef DR As DataRow)
		m_id = CInt(DR("id"))
		m_report_id = DR("report_id")
		m_report_name = DR("report_name")
		m_report_exe = DR("report_exe")
		m_report_url = DR("report_url")
		m_access_admin = DR("access_admin")
		m_access_operator = DR("access_operator")
		m_access_locator = DR("access_locator")
		m_report_desc = DR("report_desc")
		m_available = DR("available")
	End Sub

	''' <summary>
	''' All ten fields must match, and the first difference returns False. VB string &lt;&gt; treats
	''' Nothing and an empty string as equal.
	''' </summary>
	Public Function Identical(ByRef T As CReportCatalog) As Boolean
		If m_id <> T.m_id Then Return False
		If m_report_id <> T.m_report_id Then Return False
		If m_report_name <> T.m_report_name Then Return False
		If m_report_exe <> T.m_report_exe Then Return False
		If m_report_url <> T.m_report_url Then Return False
		If m_access_admin <> T.m_access_admin Then Return False
		If m_access_operator <> T.m_access_operator Then Return False
		If m_access_locator <> T.m_access_locator Then Return False
		If m_report_desc <> T.m_report_desc Then Return False
		If m_available <> T.m_available Then Return False

		Return True
	End Function
#End Region
End Class
