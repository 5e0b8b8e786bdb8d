Imports WebTMS.PolyMap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
<Serializable()> _
Public Class AppData
	Implements IDisposable

#Region " Connection Information "

	''' <summary>
	''' Only the ONLINE setter and OFFLINE_DATA_LOAD assign this field. ONLINE_FLAG falls back to it
	''' when no entry in m_Geminis matches the current web host and port. LANLETRA_GetCommand,
	''' LANLETRA_GetDataSet and LANLETRA_QuickMapZoom read it directly, so they ignore WORK_OFFLINE.
	''' Because it is NonSerialized, a deserialized copy starts at False, and OFFLINE_DATA_LOAD also
	''' sets that explicitly.
	''' </summary>
	<NonSerialized()> Public m_bONLINE As Boolean = True				'Assume online while online
	<NonSerialized()> Public m_bWORK_OFFLINE As Boolean = False			'Assume online mode
	<NonSerialized()> Public m_bInitialStartupCompleted As Boolean = True
	''' <summary>
	''' Only the two-argument SetConnectionInfo overload sets this; the five-argument overload
	''' leaves it unchanged. OFFLINE_DATA_SAVE builds the snapshot file name from it, while the
	''' ServerHostname property reads the host from m_ConnectionInfo instead.
	''' </summary>
	Public m_szServerHostname As String = String.Empty
	''' <summary>
	''' Holds host, port, user, password and login time. The ServerHostname, ServerPort,
	''' ServerUsername and ServerPassword properties read from it, and the SQL builders use
	''' ServerUsername.
	''' </summary>
	Private m_ConnectionInfo As LanletraHostInfo = New LanletraHostInfo()	'Lanletra Connection Info
	Public m_STARTUP_INFO As WebTMS_StartupInfo = Nothing				'Startup server info obtained during logon
	''' <summary>
	''' Starts as Nothing and is created by either SetConnectionInfo overload. Every LANLETRA_*
	''' proxy except the shared INI_LoadDefaults call, and ONLINE_FLAG, dereference it, so
	''' SetConnectionInfo must run before any of them.
	''' </summary>
	Private m_Lanletra As Lanletra = Nothing
	''' <summary>
	''' LOAD_LANLETRA_INI fills this only once, from the "geminis" setting, while the list is still
	''' empty. ONLINE_FLAG scans it to decide online state for the current host and port.
	''' </summary>
	Public m_Geminis As ArrayList = New ArrayList()

	''' <summary>
	''' Set by the constructor to a WebTMS folder under the local application data folder. The
	''' bootstrap log, offline snapshots and the attachment queue all live beneath it.
	''' </summary>
	Public m_szAppDataFolder As String = String.Empty
	''' <summary>
	''' Shared error slot. The loaders, queue functions and INI parser write to it when they return
	''' False, and the WTM_EXEC family shows it when the data dialog reports failure.
	''' </summary>
	Public m_szLastError As String = String.Empty

#End Region

#Region " Startup Data "

	Private m_nCID As Integer = 0
	Public m_USER As CUsers = Nothing
	Public m_CUSTOMER As CTM_Customers = Nothing
	''' <summary>
	''' A list of DictionaryEntry pairs rebuilt by LOAD_LANLETRA_INI in file order, with keys
	''' lower-cased and values kept as raw strings. Duplicate keys are all kept, and every lookup
	''' below stops at the first match, so the earliest line wins.
	''' </summary>
	Public m_LANLETRA_SETTINGS As ArrayList = New ArrayList()
	Public m_szCenter As String = String.Empty
	Public m_szCompany As String = String.Empty
	''' <summary>
	''' Default wait values that LOAD_LANLETRA_INI overrides when the matching settings hold
	''' numbers, then pushes into every m_Geminis entry.
	''' </summary>
	Public m_nMonitorWaitOnline As Integer = 15
	Public m_nMonitorWaitOffline As Integer = 10
	Public m_nTicketNumberLength As Integer = 10
	Public m_szMonitorLanletraCommand As String = "time"
	Public m_nMaxWebPostLength As Integer = 4194304
	''' <summary>
	''' Starts True. LOAD_LANLETRA_INI can only turn it off, and nothing sets it back, so one "0",
	''' "false" or "no" value keeps it False for the life of this object.
	''' </summary>
	Private m_bTMSDisplayGeoLatLong As Boolean = True

	Public ReadOnly Property IsEnabled_DisplayGeoLatLong() As Boolean
		Get
			Return m_bTMSDisplayGeoLatLong
		End Get
	End Property

	''' <summary>
	''' Locators are enabled before m_CUSTOMER is touched. Other user types require both the
	''' customer and the user pro flags, so m_CUSTOMER and m_USER must be loaded first.
	''' </summary>
	Public ReadOnly Property IsEnabled_Clipboard() As Boolean
		Get
			If m_UserType = UserType.Locator Then Return True
			If m_CUSTOMER.m_enable_pro AndAlso m_USER.m_enable_pro Then Return True
			Return False
		End Get
	End Property

	''' <summary>
	''' Default indexed property, so appData("name") works. The name is matched case-insensitively
	''' against the lower-cased stored keys; "CLIENT_CONFIRM_APPLICATION_SHUTDOWN" therefore finds
	''' "client_confirm_application_shutdown". The value's truth is judged by
	''' HelperFunc.IsStringTrue. An absent setting gives False.
	''' </summary>
	Default Public ReadOnly Property IsEnabledFeature(ByVal szIniFeatureName As String) As Boolean
		Get
			For Each DE As System.Collections.DictionaryEntry In m_LANLETRA_SETTINGS
				If String.Compare(szIniFeatureName, CType(DE.Key, String), True) = 0 Then
					Return HelperFunc.IsStringTrue(CType(DE.Value, String))
				End If
			Next
			Return False
		End Get
	End Property

	''' <summary>
	''' Same first-match, case-insensitive scan as IsEnabledFeature, but returns the raw value, or
	''' an empty string when the setting is absent.
	''' </summary>
	Public ReadOnly Property ArchiveDBNAME() As String
		Get
			For Each DE As System.Collections.DictionaryEntry In m_LANLETRA_SETTINGS
				If String.Compare("webtms_archive_db", CType(DE.Key, String), True) = 0 Then
					Return CType(DE.Value, String)
				End If
			Next
			Return String.Empty
		End Get
	End Property

	''' <summary>
	''' Compares the server's reported application version with the running assembly. Any
	''' difference, higher or lower, yields True; equality or an empty server string yields False.
	''' m_STARTUP_INFO must be set, and New Version throws on a malformed string.
	''' </summary>
	Public ReadOnly Property UpdatedVersion() As Boolean
		Get
			Dim execVersion As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName().Version
			If Me.m_STARTUP_INFO.ApplicationVersionOnServer.Length = 0 Then Return False
			Dim serverVersion As Version = New Version(Me.m_STARTUP_INFO.ApplicationVersionOnServer)
			Dim cv As Integer = serverVersion.CompareTo(execVersion)
			If cv = 0 Then Return False
			Return True
		End Get
	End Property

	Public ReadOnly Property UpdateRequired() As Boolean
		Get
			Dim cv As Integer = WebTMSClientMinVersion.CompareTo(Reflection.Assembly.GetExecutingAssembly.GetName().Version)
			If cv > 0 Then Return True
			Return False
		End Get
	End Property

	''' <summary>
	''' Precedence, highest first: a "webtms_client_min_version" setting, then a non-empty server
	''' application version, then the running assembly's own version. The last case makes
	''' UpdateRequired compare equal and return False.
	''' </summary>
	Public ReadOnly Property WebTMSClientMinVersion() As Version
		Get
			Dim szClientMinVersion As Version = Reflection.Assembly.GetExecutingAssembly.GetName().Version
			If m_STARTUP_INFO.ApplicationVersionOnServer.Length > 0 Then
				szClientMinVersion = New Version(m_STARTUP_INFO.ApplicationVersionOnServer)
			End If
			For Each DE As System.Collections.DictionaryEntry In m_LANLETRA_SETTINGS
				If String.Compare("webtms_client_min_version", CType(DE.Key, String), True) = 0 Then
					Return New Version(CType(DE.Value, String))
				End If
			Next
			Return szClientMinVersion
		End Get
	End Property 'WebTMSClientMinVersion

	Public ReadOnly Property IsEnabled_ArchiveTicketSearch() As Boolean
		Get
			Return Me.IsEnabledFeature("enable_archive_ticket_search")
		End Get
	End Property

	Public ReadOnly Property IsEnabled_ConfirmApplicationShutdown() As Boolean
		Get
			Return Me.IsEnabledFeature("CLIENT_CONFIRM_APPLICATION_SHUTDOWN")
		End Get
	End Property

	Public ReadOnly Property IsEnabled_ExportPolygons() As Boolean
		Get
			Return Me.IsEnabledFeature("enable_export_polygons")
		End Get
	End Property

	''' <summary>
	''' Both operands of the non-short-circuit And are evaluated, so m_CUSTOMER must be loaded even
	''' when the setting is off.
	''' </summary>
	Public ReadOnly Property IsEnabled_UserMapLayers() As Boolean
		Get
			Return Me.IsEnabledFeature("enable_user_map_layers") And Me.m_CUSTOMER.m_enable_user_map_layers
		End Get
	End Property

	''' <summary>
	''' Both the server setting and the customer record flag must be on. Sketches below follow the
	''' same two-gate rule.
	''' </summary>
	Public ReadOnly Property IsEnabled_Attachments() As Boolean
		Get
			If Not IsEnabledFeature("enable_attachments") Then Return False
			If Not Me.m_CUSTOMER.m_enable_attachments Then Return False
			Return True
		End Get
	End Property

	Public ReadOnly Property IsEnabled_Sketches() As Boolean
		Get
			If Not IsEnabledFeature("enable_sketches") Then Return False
			If Not Me.m_CUSTOMER.m_enable_sketch Then Return False
			Return True
		End Get
	End Property

	Public ReadOnly Property IsEnabled_SupplementalEmailSendTimes() As Boolean
		Get
			Return Me.IsEnabledFeature("enable_supplemental_email_send_times")
		End Get
	End Property 'IsEnabled_SupplementalEmailSendTimes

#End Region

#Region " Main Menu Data Defitions "

	''' <summary>
	''' Chooses whether GET_CUSTOMER_STATES returns state abbreviation strings or CStates objects.
	''' </summary>
	Public Enum GetStatesFormat
		FormatString = 1
		FormatCStates = 2
	End Enum

	Public Enum UserType
		TypeUnknown = 0
		Administrator = 1
		[Operator] = 2
		Locator = 3
	End Enum

	''' <summary>
	''' Stays TypeUnknown until other code assigns it. In that state AREA_ID_FILTER_PASS rejects
	''' every area, and GET_REFRESH_SQL and LOAD_REFRESH_DATA take the non-locator branch.
	''' </summary>
	Public m_UserType As UserType = UserType.TypeUnknown
	''' <summary>
	''' Capacities passed to these ArrayList constructors are only initial sizes; the lists grow as
	''' the ILOAD_* routines add rows.
	''' </summary>
	Public m_DATA_STATES As New ArrayList(128)
	Public m_DATA_COUNTIES As New ArrayList(1440)
	Public m_DATA_PLACES As New ArrayList(1440)
	Public m_DATA_TM_CENTERS As New ArrayList(64)
	Public m_DATA_TICKET_COLUMNS As New ArrayList(32)
	Public m_DATA_TICKET_SEARCH_COLUMNS As New ArrayList(32)
	Public m_DATA_TICKET_TYPES As New ArrayList(32)
	Public m_DATA_TICKET_PRIORITIES As New ArrayList(32)
	Public m_DATA_CUSTOMER_CENTERS As New ArrayList(32)
	Public m_DATA_CUSTOMER_MEMBER_CODES As New ArrayList(32)
	Public m_DATA_CUSTOMER_RESPONSE_CODES As New ArrayList(32)
	Public m_DATA_USER_LOCATORS As New ArrayList(32)
	Public m_DATA_USERS As New ArrayList(32)
	Public m_DATA_CUSTOMER_LOCAL_AREAS As New ArrayList(16)
	''' <summary>
	''' Keyed by CCustomer_ResponseTranslation.HashKey. GET_Contacted_Field_Required rebuilds keys
	''' as "centerID:code", so the two formats must agree.
	''' </summary>
	Public m_DATA_CUSTOMER_RESPONSE_TRANSLATION As New Hashtable()
	Public m_DATA_CUSTOMER_EOD_STATS As New ArrayList()
	Public m_CUSTOMER_OPTIONS As New ArrayList(16)
	Public m_USER_OPTIONS As New ArrayList(64)
	Public m_REPORT_CATALOG As New ArrayList(24)
	''' <summary>
	''' Both DataSets are owned by this object: SET_EVENT_LOG, LOAD_REFRESH_DATA and Dispose dispose
	''' the previous instance before dropping it.
	''' </summary>
	Public m_DS_EventLog As DataSet = Nothing
	Public m_DS_TicketData As DataSet = Nothing
	Public m_DATA_MSG As New ArrayList(128)
	''' <summary>
	''' The constructor sets these to the first day of the current month and the first day of the
	''' next month. GET_REFRESH_SQL sends them as the message range.
	''' </summary>
	Public m_Date_Messages_FROM As DateTime = Nothing
	Public m_Date_Messages_TO As DateTime = Nothing

	''' <summary>
	''' A user whose area is 0 always qualifies. Otherwise only an Operator qualifies, and only when
	''' the customer option holds exactly "1". A missing option returns Nothing, which compares
	''' unequal to "1".
	''' </summary>
	Public ReadOnly Property USER_CAN_SEE_DEFAULT_LOCAL_AREA() As Boolean
		Get
			If m_USER.m_area_id = 0 Then Return True
			If m_UserType <> UserType.Operator Then Return False
			If Me.CUSTOMER_OPTION_GET(CustomerOptionEnum.OP_SEE_DEFAULT_LOCAL_AREA) = ("1") Then Return True
			Return False
		End Get
	End Property
	''' <summary>
	''' Administrators pass every area, and unknown types pass none. Operators pass their own area
	''' and also area 0 when they are themselves in area 0 or the customer option is "1". Locators
	''' pass only their own area. Example: an operator in area 5, option unset: area 0 is False,
	''' area 5 is True, area 7 is False.
	''' </summary>
	Public ReadOnly Property AREA_ID_FILTER_PASS(ByVal nAreaID As Integer) As Boolean
		Get
			Select Case m_UserType
				Case UserType.Administrator : Return True 'see everything
				Case UserType.Operator
					If nAreaID = 0 Then
						If m_USER.m_area_id = 0 Then Return True
						If Me.CUSTOMER_OPTION_GET(CustomerOptionEnum.OP_SEE_DEFAULT_LOCAL_AREA) = ("1") Then Return True
						Return False
					End If
					Return nAreaID = Me.m_USER.m_area_id
				Case UserType.Locator : Return nAreaID = Me.m_USER.m_area_id
				Case Else : Return False
			End Select 'USER TYPE
		End Get
	End Property 'AREA_ID_FILTER_PASS

#End Region

#Region " Constructor "

	Public Sub New()
		m_szAppDataFolder = String.Format("{0}\WebTMS", Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
		' Creating the folder can fail. The error is only shown in a message box and construction
		' continues, so later file operations under this folder may throw.
		If Not Directory.Exists(m_szAppDataFolder) Then
			Try
				Directory.CreateDirectory(m_szAppDataFolder)
			Catch ex As Exception
				Dim szMessage As String = String.Format("Application Setup Exception:{0}{0}Could not create WebTMS Applicatin folder:{0}{1}{0}{0}{2}", vbCrLf, m_szAppDataFolder, ex.Message)
				MsgBox(szMessage, MsgBoxStyle.Critical)
			End Try
		End If

		'messages from the first of this month to the first of next month
		Dim dtNow As DateTime = DateTime.Now
		Dim nYear As Integer = dtNow.Year
		Dim nMonth As Integer = dtNow.Month
		Dim nNextYear As Integer = nYear
		Dim nNextMonth As Integer = nMonth + 1
		' Month rollover: when the current month is 12, the end of the range becomes month 1 of
		' the following year, so the range never holds an invalid month 13.
		If nNextMonth > 12 Then
			nNextMonth = 1
			nNextYear += 1
		End If
		Me.m_Date_Messages_FROM = New DateTime(nYear, nMonth, 1)
		Me.m_Date_Messages_TO = New DateTime(nNextYear, nNextMonth, 1)
	End Sub

#End Region

#Region " Lanletra Functions "

	''' <summary>
	''' Stores the values and replaces the client. Unlike the other overload, it leaves
	''' m_szServerHostname as it was.
	''' </summary>
	Public Sub SetConnectionInfo(ByVal szServer As String, ByVal nPort As Integer, ByVal szUsername As String, ByVal szPassword As String, ByVal szLoginTime As String)
		m_ConnectionInfo.m_szLanletra_Host = szServer
		m_ConnectionInfo.m_nLanletra_Port = nPort
		m_ConnectionInfo.m_szLanletra_USER = szUsername
		m_ConnectionInfo.m_szLanletra_PASS = szPassword
		m_ConnectionInfo.m_szLanletra_TIME = szLoginTime
		m_Lanletra = Nothing
		m_Lanletra = New Lanletra(szServer, nPort, szUsername, szPassword)
	End Sub

	''' <summary>
	''' Adopts the caller's host info object itself, so later changes to that object show through
	''' the Server* properties. The hostname argument is kept separately for offline file naming.
	''' </summary>
	Public Sub SetConnectionInfo(ByVal szServerHostname As String, ByVal objLanletraHostInfo As LanletraHostInfo)
		m_szServerHostname = szServerHostname
		m_ConnectionInfo = objLanletraHostInfo
		m_Lanletra = Nothing
		m_Lanletra = New Lanletra( _
		  m_ConnectionInfo.m_szLanletra_Host _
		, m_ConnectionInfo.m_nLanletra_Port _
		, m_ConnectionInfo.m_szLanletra_USER _
		, m_ConnectionInfo.m_szLanletra_PASS)
	End Sub

	Public ReadOnly Property ServerHostname() As String
		Get
			Return m_ConnectionInfo.m_szLanletra_Host
		End Get
	End Property
	Public ReadOnly Property ServerPort() As Integer
		Get
			Return m_ConnectionInfo.m_nLanletra_Port
		End Get
	End Property
	Public ReadOnly Property ServerUsername() As String
		Get
			Return m_ConnectionInfo.m_szLanletra_USER
		End Get
	End Property
	Public ReadOnly Property ServerPassword() As String
		Get
			Return m_ConnectionInfo.m_szLanletra_PASS
		End Get
	End Property

	''' <summary>
	''' Appends one timestamped line to BOOTSTRAP.TXT in the application folder, creating the file
	''' if needed. Any I/O error is swallowed after closing the writer, so logging never interrupts
	''' the caller.
	''' </summary>
	Public Sub BootstrapLog(ByRef szText As String)
		Dim szFilename As String = String.Format("{0}\BOOTSTRAP.TXT", Me.m_szAppDataFolder)
		Dim SW As System.IO.StreamWriter = Nothing
		Try
			SW = New System.IO.StreamWriter(szFilename, True)
			SW.WriteLine(String.Format("{0}: {1}", Now.ToString("yyyy-MM-dd hh:mm:ss tt"), szText))
			SW.Close()
			SW = Nothing
		Catch ex As Exception
			If SW IsNot Nothing Then
				SW.Close()
				SW = Nothing
			End If
		End Try
	End Sub

	Public Sub WarnOffline()
		MsgBox("Unavailable: WebTMS Is Currently Offline", MsgBoxStyle.Information, "Offline")
	End Sub

	''' <summary>
	''' A user-chosen offline switch. ONLINE returns False whenever it is set, whatever the link
	''' state.
	''' </summary>
	Public Property WORK_OFFLINE() As Boolean
		Get
			Return m_bWORK_OFFLINE
		End Get
		Set(ByVal Value As Boolean)
			m_bWORK_OFFLINE = Value
		End Set
	End Property

	''' <summary>
	''' The getter honours WORK_OFFLINE first, then ONLINE_FLAG. Setting False also forces
	''' WORK_OFFLINE on. Setting True clears neither flag, so once offline, ONLINE keeps returning
	''' False until WORK_OFFLINE is set back to False.
	''' </summary>
	Public Property ONLINE() As Boolean
		Get
			If m_bWORK_OFFLINE Then Return False
			Return ONLINE_FLAG
		End Get
		Set(ByVal Value As Boolean)
			m_bONLINE = Value
			If Not m_bONLINE Then m_bWORK_OFFLINE = True
		End Set
	End Property

	''' <summary>
	''' Uses the first m_Geminis entry whose IP (case-sensitive) and port equal the client's
	''' web_host and web_port, and returns that entry's IsOnline result. With no match it returns
	''' m_bONLINE. Needs m_Lanletra to be set.
	''' </summary>
	Public ReadOnly Property ONLINE_FLAG() As Boolean
		Get
			Dim Gemini As CGeminiStatus
			Dim szWebHost As String = m_Lanletra.web_host
			For Each Gemini In m_Geminis
				If String.Compare(Gemini.IP, m_Lanletra.web_host) = 0 AndAlso Gemini.PORT = m_Lanletra.web_port Then
					Return Gemini.IsOnline()
				End If
			Next
			Return m_bONLINE
		End Get
	End Property

	Public Property CID() As Integer
		Get
			Return m_nCID
		End Get
		Set(ByVal Value As Integer)
			m_nCID = Value
		End Set
	End Property

#End Region

#Region " INI Configuration Functions "

	''' <summary>
	''' Builds one batch of 21 statements whose order fixes the table indices read by
	''' LOAD_STARTUP_DATA. Any statement added, removed or moved here must be matched there, along
	''' with the count check. Single quotes in the account name are doubled so it stays inside the
	''' string literal.
	''' </summary>
	Public Function GET_STARTUP_SQL() As String
		Dim SQL As New Text.StringBuilder(4095)
		Dim CID As Integer = Me.CID
		Dim szUser As String = Replace(Me.ServerUsername, "'", "''")

		SQL.Append("SELECT * FROM [States];")
		' Counties, and Places further down, are limited to states served by the customer's
		' centers. This keeps those lists small for customers in few states.
		SQL.Append("SELECT C.[id], C.[st], C.[co], S.[state], C.[county] FROM [Counties] C, [States] S")
		SQL.Append(" WHERE C.[st] = S.[st]")
		SQL.Append(" AND [state] IN (SELECT [state] FROM [TM_Centers] CTR, [Customer_Centers] CUST")
		SQL.AppendFormat(" WHERE CTR.center_id = CUST.center_id AND CUST.cid = {0})", CID)
		SQL.Append(" ORDER BY C.[county], S.[state];")

		SQL.Append("SELECT * FROM [TM_Centers];")
		SQL.Append("SELECT * FROM [User_OptionsCatalog];")
		SQL.Append("SELECT * FROM [Customer_OptionsCatalog];")

		SQL.AppendFormat("SELECT * FROM [TM_Customers] WHERE [cid] = {0};", CID)
		SQL.AppendFormat("SELECT * FROM [Users] WHERE [cid] = {0} AND [account] = '{1}';", CID, szUser)
		SQL.AppendFormat("SELECT * FROM [User_Options] WHERE [cid] = {0} AND [account] = '{1}';", CID, szUser)

		SQL.AppendFormat("SELECT C.*, TMC.[center_name], TMC.[center_abbrev], TMC.[state] FROM [Customer_Centers] C JOIN [TM_Centers] TMC ON C.center_id = TMC.center_id WHERE C.[cid] = {0};", CID)
		SQL.AppendFormat("SELECT * FROM [Customer_MemberCodes] WHERE [cid] = {0} ORDER BY [center_id], [member_code];", CID)
		SQL.AppendFormat("SELECT * FROM [Customer_Options] WHERE [cid] = {0};", CID)
		SQL.AppendFormat("SELECT * FROM [Customer_ResponseCodes] WHERE [cid] = {0} ORDER BY [response_code];", CID)
		SQL.AppendFormat("SELECT * FROM [Users] WHERE [cid] = {0} AND [allowed] = 1 ORDER BY [account];", CID)

		SQL.Append("SELECT * FROM [TM_Ticket_Columns] ORDER BY [col_number];")
		SQL.AppendFormat("SELECT * FROM [TM_Center_Ticket_Types] WHERE [center_id] IN (SELECT [center_id] FROM [Customer_Centers] WHERE [cid] = {0});", CID)
		SQL.AppendFormat("SELECT * FROM [TM_Center_Ticket_Priorities] WHERE [center_id] IN (SELECT [center_id] FROM [Customer_Centers] WHERE [cid] = {0});", CID)

		SQL.AppendFormat("SELECT * FROM [ReportCatalog] ORDER BY [report_name];")
		SQL.Append("SELECT P.[st], P.[co], P.[place] FROM [Places] P, [States] S")
		SQL.Append(" WHERE P.[st] = S.[st]")
		SQL.Append(" AND [state] IN (SELECT [state] FROM [TM_Centers] CTR, [Customer_Centers] CUST")
		SQL.AppendFormat(" WHERE CTR.[center_id] = CUST.[center_id] AND CUST.[cid] = {0})", CID)
		SQL.Append(" ORDER BY P.[st], P.[co], P.[place];")

		SQL.AppendFormat("SELECT * FROM [Customer_LocalAreas] WHERE [cid]={0} ORDER BY [name];", CID)
		SQL.AppendFormat("EXEC WTM_GET_ResponseTranslation {0};", CID)
		SQL.AppendFormat("EXEC WTM_GET_EOD_AUDIT_Stats {0};", CID)

		Return SQL.ToString
	End Function

	''' <summary>
	''' Fills every startup list from the 21 result sets. Customer options (table 10) load before
	''' local areas (table 18) because the default area's name is read from a customer option. A
	''' failure returns False with m_szLastError set and leaves the earlier lists already replaced.
	''' </summary>
	Public Function LOAD_STARTUP_DATA(ByRef DS As DataSet) As Boolean
		Try
			If DS.Tables.Count <> 21 Then Throw New Exception("Unexpected Data Size Returned from Server")

			ILOAD_STATES(DS.Tables(0))
			ILOAD_COUNTIES(DS.Tables(1))
			ILOAD_TM_CENTERS(DS.Tables(2))
			' Customer and user loaders return False on a row count other than one, setting their
			' own message. They are checked explicitly because they signal failure without
			' throwing.
			If Not ILOAD_TM_CUSTOMER(DS.Tables(5)) Then Return False
			If Not ILOAD_USER(DS.Tables(6)) Then Return False
			ILOAD_USER_OPTIONS(DS.Tables(7), DS.Tables(3))
			ILOAD_CUSTOMER_CENTERS(DS.Tables(8))
			ILOAD_CUSTOMER_MEMBER_CODES(DS.Tables(9))
			ILOAD_CUSTOMER_OPTIONS(DS.Tables(10), DS.Tables(4))
			ILOAD_CUSTOMER_RESPONSE_CODES(DS.Tables(11))
			ILOAD_USERS_AND_LOCATORS(DS.Tables(12))
			ILOAD_TICKET_COLUMNS(DS.Tables(13))
			ILOAD_TICKET_TYPES(DS.Tables(14))
			ILOAD_TICKET_PRIORITIES(DS.Tables(15))
			ILOAD_REPORT_CATALOG(DS.Tables(16))
			ILOAD_PLACES(DS.Tables(17))
			ILOAD_CUSTOMER_LOCAL_AREAS(DS.Tables(18))
			ILOAD_CUSTOMER_RESPONSE_TRANSLATION(DS.Tables(19))
			ILOAD_CUSTOMER_EOD_AUDIT_STATS(DS.Tables(20))
		Catch ex As Exception
			m_szLastError = ex.Message
			Return False
		End Try
		Return True
	End Function

	''' <summary>
	''' All ILOAD_* list loaders follow this pattern: clear the target list, then wrap each row in
	''' its class. Reloading replaces the data rather than appending to it.
	''' </summary>
	Private Function ILOAD_STATES(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim objStates As CStates = Nothing
		m_DATA_STATES.Clear()
		For Each R In T.Rows
			objStates = New CStates(R)
			m_DATA_STATES.Add(objStates)
		Next
		Return True
	End Function

	Private Function ILOAD_PLACES(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim objPlaces As CPlaces = Nothing
		m_DATA_PLACES.Clear()
		For Each R In T.Rows
			objPlaces = New CPlaces(R)
			m_DATA_PLACES.Add(objPlaces)
		Next
		Return True
	End Function

	''' <summary>
	''' The list always starts with a synthetic area of id 0, followed by the server rows.
	''' GET_CUSTOMER_LOCAL_AREA(0) therefore always succeeds after a load, even when the customer
	''' has defined no areas.
	''' </summary>
	Private Function ILOAD_CUSTOMER_LOCAL_AREAS(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim D As CCustomer_LocalAreas = Nothing
		m_DATA_CUSTOMER_LOCAL_AREAS.Clear()

		'Add a default local area id=0
		D = New CCustomer_LocalAreas()
		D.m_area_id = 0
		D.m_cid = Me.CID
		D.m_created = Now()
		D.m_created_by = "WebTMS"
		D.m_description = "Default Local Area (Unspecified)"
		D.m_id = 0
		' Taken from the customer options, so those must already be loaded.
		' UPDATE_LOCAL_AREA_NAME_DEFAULT renames this entry later when the option changes.
		D.m_name = CUSTOMER_OPTION_GET(CustomerOptionEnum.DEFAULT_LOCAL_AREA_NAME)
		m_DATA_CUSTOMER_LOCAL_AREAS.Add(D)

		'Add defined local areas from server
		For Each R In T.Rows
			D = New CCustomer_LocalAreas(R)
			m_DATA_CUSTOMER_LOCAL_AREAS.Add(D)
		Next
		Return True
	End Function

	Private Function ILOAD_CUSTOMER_RESPONSE_TRANSLATION(ByVal T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim CRT As CCustomer_ResponseTranslation = Nothing
		m_DATA_CUSTOMER_RESPONSE_TRANSLATION.Clear()
		For Each R In T.Rows
			CRT = New CCustomer_ResponseTranslation(R)
			' Hashtable.Add throws on a repeated key. Inside LOAD_STARTUP_DATA that exception is
			' caught and the whole startup load reports failure.
			m_DATA_CUSTOMER_RESPONSE_TRANSLATION.Add(CRT.HashKey(), CRT)
		Next

		Return True
	End Function

	Private Function ILOAD_CUSTOMER_EOD_AUDIT_STATS(ByVal T As DataTable) As Boolean
		Dim R As DataRow
		m_DATA_CUSTOMER_EOD_STATS.Clear()
		For Each R In T.Rows
			' Each row becomes a plain string of the month and count joined by one space, not an
			' object.
			m_DATA_CUSTOMER_EOD_STATS.Add(String.Format("{0} {1}", R("month"), R("count")))
		Next
	End Function

	Private Function ILOAD_COUNTIES(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim objCounties As CCounties = Nothing
		m_DATA_COUNTIES.Clear()
		For Each R In T.Rows
			objCounties = New CCounties(R)
			m_DATA_COUNTIES.Add(objCounties)
		Next
		Return True
	End Function

	''' <summary>
	''' Matches county and then state, both case-insensitive, and returns the first hit's FIPS. An
	''' empty string means no match.
	''' </summary>
	Public Function GetCountyFIPS(ByVal szState As String, ByVal szCounty As String) As String
		For Each C As CCounties In Me.m_DATA_COUNTIES
			If String.Compare(C.m_county, szCounty, True) = 0 Then
				If String.Compare(C.m_state, szState, True) = 0 Then
					Return C.FIPS
				End If
			End If
		Next
		Return String.Empty 'not found
	End Function

	Private Function ILOAD_TM_CENTERS(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim objCenter As CTM_Centers = Nothing
		m_DATA_TM_CENTERS.Clear()
		For Each R In T.Rows
			objCenter = New CTM_Centers(R)
			m_DATA_TM_CENTERS.Add(objCenter)
		Next
		Return True
	End Function

	Public Function GET_TM_CENTER(ByVal szCenterAbbrev As String) As CTM_Centers
		Dim C As CTM_Centers
		For Each C In m_DATA_TM_CENTERS
			If String.Compare(C.m_center_abbrev, szCenterAbbrev, True) = 0 Then
				Return C
			End If
		Next
		Return Nothing
	End Function 'GET_TM_CENTER

	''' <summary>
	''' Returns 0 when no center has that abbreviation. Callers cannot tell that apart from a real
	''' center id of 0.
	''' </summary>
	Public Function GET_TM_CENTER_ID(ByVal szCenterAbbrev As String) As Integer
		Dim C As CTM_Centers
		For Each C In m_DATA_TM_CENTERS
			If String.Compare(C.m_center_abbrev, szCenterAbbrev, True) = 0 Then
				Return C.m_center_id
			End If
		Next
		Return 0
	End Function 'GET_TM_CENTER_ID

	Public Function GET_TM_CENTER(ByVal nCenterID As Integer) As CTM_Centers
		Dim C As CTM_Centers
		For Each C In m_DATA_TM_CENTERS
			If C.m_center_id = nCenterID Then
				Return C
			End If
		Next
		Return Nothing
	End Function 'GET_TM_CENTER

	''' <summary>
	''' -1 is the "any area" sentinel and gives "&lt;Any&gt;" without a lookup. An id not in the
	''' list gives "[Unknown]".
	''' </summary>
	Public Function GET_CUSTOMER_LOCAL_AREA_NAME(ByVal nAreaID As Integer) As String
		If nAreaID = -1 Then
			Return "<Any>"
		Else
			Dim C As CCustomer_LocalAreas = GET_CUSTOMER_LOCAL_AREA(nAreaID)
			If C Is Nothing Then Return "[Unknown]"
			Return C.m_name
		End If
	End Function 'GET_CUSTOMER_LOCAL_AREA_NAME

	Public Function GET_CUSTOMER_LOCAL_AREA(ByVal nAreaID As Integer) As CCustomer_LocalAreas
		Dim C As CCustomer_LocalAreas
		For Each C In m_DATA_CUSTOMER_LOCAL_AREAS
			If C.m_area_id = nAreaID Then
				Return C
			End If
		Next
		Return Nothing
	End Function 'GET_CUSTOMER_LOCAL_AREA

	''' <summary>
	''' Collects each customer center's state once, case-insensitively, in order of first
	''' appearance. For centers in states A, B, A the result is [A, B]. FormatCStates then maps each
	''' to a CStates and silently drops any that GET_STATE cannot find.
	''' </summary>
	Public Function GET_CUSTOMER_STATES(ByVal nFormat As GetStatesFormat) As ArrayList
		Dim ARR_ABR As New ArrayList(16)
		Dim CC As CCustomer_Centers
		Dim CTMC As CTM_Centers
		Dim szState As String
		Dim bInList As Boolean

		'--get only abbreviations first
		For Each CC In m_DATA_CUSTOMER_CENTERS
			CTMC = GET_TM_CENTER(CC.m_center_id)
			If CTMC IsNot Nothing Then
				szState = CTMC.m_state
				bInList = False
				For Each S As String In ARR_ABR
					If String.Compare(S, szState, True) = 0 Then
						bInList = True
						Exit For
					End If
				Next
				If Not bInList Then ARR_ABR.Add(szState)
			End If
		Next

		If nFormat = GetStatesFormat.FormatString Then
			Return ARR_ABR
		End If

		Dim ARR_STATES As New ArrayList(16)
		Dim STATE As CStates
		For Each szState In ARR_ABR
			STATE = GET_STATE(szState)
			If STATE IsNot Nothing Then ARR_STATES.Add(STATE)
		Next 'szState
		Return ARR_STATES

	End Function 'GET_CUSTOMER_STATES

	''' <summary>
	''' Matches either the state value or the short code, case-sensitively. The first list entry
	''' matching either field is returned.
	''' </summary>
	Public Function GET_STATE(ByVal szState As String) As CStates
		Dim S As CStates
		For Each S In m_DATA_STATES
			If (S.m_state = szState) Or (S.m_st = szState) Then
				Return S
			End If
		Next
		Return Nothing
	End Function 'GET_STATE

	Public Function GET_CENTER_ABBREV(ByVal nCenterID As Integer) As String
		Dim C As CTM_Centers
		For Each C In m_DATA_TM_CENTERS
			If C.m_center_id = nCenterID Then
				Return C.m_center_abbrev
			End If
		Next
		' Reached only when no center has this id. A real center with id 0 would be returned above
		' instead of "<Any>".
		If nCenterID = 0 Then Return "<Any>"
		Return "<Unknown>"
	End Function

	''' <summary>
	''' Matches by m_id rather than by reference, so a different object with the same id removes the
	''' cached entry. It stops right after Remove because continuing a For Each over a modified
	''' ArrayList throws. Only the first match is removed.
	''' </summary>
	Public Sub REMOVE_CUSTOMER_MEMBER_CODE(ByRef CMC As CCustomer_MemberCodes)
		Dim T As CCustomer_MemberCodes
		For Each T In Me.m_DATA_CUSTOMER_MEMBER_CODES
			If T.m_id = CMC.m_id Then
				m_DATA_CUSTOMER_MEMBER_CODES.Remove(T)
				Exit Sub
			End If
		Next
	End Sub

	Public Sub REMOVE_CUSTOMER_LOCAL_AREA(ByRef CCLA As CCustomer_LocalAreas)
		Dim T As CCustomer_LocalAreas
		For Each T In Me.m_DATA_CUSTOMER_LOCAL_AREAS
			If T.m_id = CCLA.m_id Then
				m_DATA_CUSTOMER_LOCAL_AREAS.Remove(T)
				Exit Sub
			End If
		Next
	End Sub

	Public Sub REMOVE_CUSTOMER_RESPONSE_CODE(ByRef CRC As CCustomer_ResponseCodes)
		Dim T As CCustomer_ResponseCodes
		For Each T In Me.m_DATA_CUSTOMER_RESPONSE_CODES
			If T.m_id = CRC.m_id Then
				m_DATA_CUSTOMER_RESPONSE_CODES.Remove(T)
				Exit Sub
			End If
		Next
	End Sub

	''' <summary>
	''' Catalog defaults are applied first, then each user row overwrites its entry via
	''' USER_OPTION_SET's update-or-add. Options the user never set keep the catalog default. One
	''' CopyFrom holder object is reused for every row, and only its string fields are passed on.
	''' </summary>
	Private Function ILOAD_USER_OPTIONS(ByRef T_OPTIONS As DataTable, ByRef T_CATALOG As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim USER_OPT As New CUser_Options()
		Dim USER_OPTION_CATALOG As New CUser_OptionsCatalog()
		m_USER_OPTIONS.Clear()

		'load catalog defaults
		For Each R In T_CATALOG.Rows
			USER_OPTION_CATALOG.CopyFrom(R)
			USER_OPTION_SET(USER_OPTION.GetOptionEnum(USER_OPTION_CATALOG.m_opt_name), USER_OPTION_CATALOG.m_def_value)
		Next

		'load actual user settings
		For Each R In T_OPTIONS.Rows
			USER_OPT.CopyFrom(R)
			USER_OPTION_SET(USER_OPTION.GetOptionEnum(USER_OPT.m_opt_name), USER_OPT.m_opt_value)
		Next

		Return True
	End Function

	''' <summary>
	''' Same defaults-then-overrides layering as ILOAD_USER_OPTIONS, but for the customer options.
	''' </summary>
	Private Function ILOAD_CUSTOMER_OPTIONS(ByRef T_OPTIONS As DataTable, ByRef T_CATALOG As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim CUSTOMER_OPT As New CCustomer_Options()
		Dim CUSTOMER_OPTION_CATALOG As New CCustomer_OptionsCatalog()
		m_CUSTOMER_OPTIONS.Clear()

		'load catalog defaults
		For Each R In T_CATALOG.Rows
			CUSTOMER_OPTION_CATALOG.CopyFrom(R)
			CUSTOMER_OPTION_SET(CUSTOMER_OPTION.GetOptionEnum(CUSTOMER_OPTION_CATALOG.m_opt_name), CUSTOMER_OPTION_CATALOG.m_def_value)
		Next

		'setup CUSTOMER options in memory
		For Each R In T_OPTIONS.Rows
			CUSTOMER_OPT.CopyFrom(R)
			CUSTOMER_OPTION_SET(CUSTOMER_OPTION.GetOptionEnum(CUSTOMER_OPT.m_opt_name), CUSTOMER_OPT.m_opt_value)
		Next

		Return True
	End Function

	''' <summary>
	''' Update-or-add keyed by the option enum, so the list holds at most one entry per option as
	''' long as all changes go through here.
	''' </summary>
	Public Sub USER_OPTION_SET(ByVal nUserOption As UserOptionEnum, ByVal szValue As String)
		Dim USER_OPTION As USER_OPTION = Nothing
		For Each USER_OPTION In m_USER_OPTIONS
			If USER_OPTION.OptionEnum = nUserOption Then
				USER_OPTION.Value = szValue
				Exit Sub
			End If
		Next 'user option
		m_USER_OPTIONS.Add(New USER_OPTION(nUserOption, szValue))
		Return
	End Sub

	''' <summary>
	''' Returns Nothing for an option never set. In VB, comparing Nothing with "1" treats it as an
	''' empty string, which is why callers can test = "1" without a null check.
	''' </summary>
	Public Function USER_OPTION_GET(ByVal nUserOption As UserOptionEnum) As String
		Dim USER_OPTION As USER_OPTION = Nothing
		For Each USER_OPTION In m_USER_OPTIONS
			If USER_OPTION.OptionEnum = nUserOption Then
				Return USER_OPTION.Value
			End If
		Next 'user option
		Return Nothing
	End Function

	Public Function CUSTOMER_OPTION_GET(ByVal nCustomerOption As CustomerOptionEnum) As String
		Dim CUSTOMER_OPTION As CUSTOMER_OPTION = Nothing
		For Each CUSTOMER_OPTION In m_CUSTOMER_OPTIONS
			If CUSTOMER_OPTION.OptionEnum = nCustomerOption Then
				Return CUSTOMER_OPTION.Value
			End If
		Next 'customer option id
		Return Nothing
	End Function

	Public Sub CUSTOMER_OPTION_SET(ByVal nCustomerOption As CustomerOptionEnum, ByVal szValue As String)
		Dim CUSTOMER_OPTION As CUSTOMER_OPTION = Nothing
		For Each CUSTOMER_OPTION In m_CUSTOMER_OPTIONS
			If CUSTOMER_OPTION.OptionEnum = nCustomerOption Then
				CUSTOMER_OPTION.Value = szValue
				Exit Sub
			End If
		Next 'customer option id
		m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(nCustomerOption, szValue))
		Return
	End Sub

	''' <summary>
	''' Call after changing DEFAULT_LOCAL_AREA_NAME so the cached area-0 entry shows the new name
	''' without a reload.
	''' </summary>
	Public Sub UPDATE_LOCAL_AREA_NAME_DEFAULT()
		Dim szDefaultName As String = CUSTOMER_OPTION_GET(CustomerOptionEnum.DEFAULT_LOCAL_AREA_NAME)
		Dim LA As CCustomer_LocalAreas
		For Each LA In Me.m_DATA_CUSTOMER_LOCAL_AREAS
			If LA.m_area_id = 0 Then
				LA.m_name = szDefaultName
				Exit Sub
			End If 'area id=0 default system area
		Next 'LA
	End Sub 'UPDATE_LOCAL_AREA_NAME_DEFAULT

	Private Function ILOAD_TM_CUSTOMER(ByRef T As DataTable) As Boolean
		If T.Rows.Count <> 1 Then
			m_szLastError = String.Format("Expected 1 Customer Record; Found {0}", T.Rows.Count)
			Return False
		End If
		Me.m_CUSTOMER = New CTM_Customers(T.Rows(0))
		Return True
	End Function

	Private Function ILOAD_USER(ByRef T As DataTable) As Boolean
		If T.Rows.Count <> 1 Then
			m_szLastError = String.Format("Expected 1 User Record; Found {0}", T.Rows.Count)
			Return False
		End If
		Me.m_USER = New CUsers(T.Rows(0))
		Return True
	End Function

	Private Function ILOAD_CUSTOMER_CENTERS(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim CC As CCustomer_Centers = Nothing
		m_DATA_CUSTOMER_CENTERS.Clear()
		For Each R In T.Rows
			CC = New CCustomer_Centers(R)
			m_DATA_CUSTOMER_CENTERS.Add(CC)
		Next
		Return True
	End Function

	Private Function ILOAD_CUSTOMER_MEMBER_CODES(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim CMC As CCustomer_MemberCodes = Nothing
		m_DATA_CUSTOMER_MEMBER_CODES.Clear()
		For Each R In T.Rows
			CMC = New CCustomer_MemberCodes(R)
			m_DATA_CUSTOMER_MEMBER_CODES.Add(CMC)
		Next
		Return True
	End Function

	Private Function ILOAD_CUSTOMER_RESPONSE_CODES(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim CRC As CCustomer_ResponseCodes = Nothing
		m_DATA_CUSTOMER_RESPONSE_CODES.Clear()
		For Each R In T.Rows
			CRC = New CCustomer_ResponseCodes(R)
			m_DATA_CUSTOMER_RESPONSE_CODES.Add(CRC)
		Next
		Return True
	End Function

	''' <summary>
	''' Locators are those whose group name, upper-cased, starts with "LOCATOR". They are the same
	''' object references that are in m_DATA_USERS, not copies.
	''' </summary>
	Private Function ILOAD_USERS_AND_LOCATORS(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim U As CUsers = Nothing
		m_DATA_USERS.Clear()
		m_DATA_USER_LOCATORS.Clear()
		For Each R In T.Rows
			U = New CUsers(R)
			m_DATA_USERS.Add(U)
			If U.m_ingroup.ToUpper.StartsWith("LOCATOR") Then
				m_DATA_USER_LOCATORS.Add(U)
			End If
		Next
		Return True
	End Function

	Public Function GET_USER(ByVal szAccount As String) As CUsers
		Dim U As CUsers
		For Each U In Me.m_DATA_USERS
			If String.Compare(U.m_account, szAccount, True) = 0 Then
				Return U
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' The search list gets every server column plus six response fields with column number 0.
	''' GET_TICKET_COLUMN only searches m_DATA_TICKET_COLUMNS, so these extra search columns cannot
	''' be found by number.
	''' </summary>
	Private Function ILOAD_TICKET_COLUMNS(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim Col As CTM_Ticket_Columns = Nothing
		m_DATA_TICKET_COLUMNS.Clear()
		m_DATA_TICKET_SEARCH_COLUMNS.Clear()

		For Each R In T.Rows
			Col = New CTM_Ticket_Columns(R)
			m_DATA_TICKET_COLUMNS.Add(Col)
			m_DATA_TICKET_SEARCH_COLUMNS.Add(Col)
		Next

		m_DATA_TICKET_SEARCH_COLUMNS.Add(New CTM_Ticket_Columns(0, "[Response] Response Code", "Resp", "response_code", "S"))
		m_DATA_TICKET_SEARCH_COLUMNS.Add(New CTM_Ticket_Columns(0, "[Response] Member Code", "Member", "member_code", "S"))
		m_DATA_TICKET_SEARCH_COLUMNS.Add(New CTM_Ticket_Columns(0, "[Response] Locator", "Locator", "locator", "S"))
		m_DATA_TICKET_SEARCH_COLUMNS.Add(New CTM_Ticket_Columns(0, "[Response] Date Located", "Located Date", "date_located", "DL"))
		m_DATA_TICKET_SEARCH_COLUMNS.Add(New CTM_Ticket_Columns(0, "[Response] Work Done", "Work Done", "work_done", "S"))
		m_DATA_TICKET_SEARCH_COLUMNS.Add(New CTM_Ticket_Columns(0, "[Response] Last Updated", "Last Updated", "updated", "S"))

		Return True
	End Function

	Private Function ILOAD_TICKET_TYPES(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim Obj As CTM_Center_Ticket_Types = Nothing
		m_DATA_TICKET_TYPES.Clear()
		For Each R In T.Rows
			Obj = New CTM_Center_Ticket_Types(R)
			m_DATA_TICKET_TYPES.Add(Obj)
		Next
		Return True
	End Function

	Private Function ILOAD_TICKET_PRIORITIES(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim Obj As CTM_Center_Ticket_Priorities = Nothing
		m_DATA_TICKET_PRIORITIES.Clear()
		For Each R In T.Rows
			Obj = New CTM_Center_Ticket_Priorities(R)
			m_DATA_TICKET_PRIORITIES.Add(Obj)
		Next
		Return True
	End Function 'ILOAD_TICKET_PRIORITIES

	Private Function ILOAD_REPORT_CATALOG(ByRef T As DataTable) As Boolean
		Dim R As DataRow = Nothing
		Dim Obj As CReportCatalog = Nothing
		m_REPORT_CATALOG.Clear()
		For Each R In T.Rows
			Obj = New CReportCatalog(R)
			m_REPORT_CATALOG.Add(Obj)
		Next
		Return True
	End Function

	Public Function GET_TICKET_COLUMN(ByVal nColumnNumber As Integer) As CTM_Ticket_Columns
		Dim Col As CTM_Ticket_Columns
		For Each Col In m_DATA_TICKET_COLUMNS
			If Col.m_col_number = nColumnNumber Then
				Return Col
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' A 12-hour clock with an AM/PM marker, month first.
	''' </summary>
	Public Const ATTACHMENT_DATE_FORMAT As String = "MM/dd/yyyy hh:mm tt"

#End Region 'Lanletra INI Configuration Functions

#Region " Refresh Working Set "

	''' <summary>
	''' Four statements whose order matches the table indices read by LOAD_REFRESH_WORKING_SET_SQL.
	''' </summary>
	Public Function GET_REFRESH_WORKING_SET_SQL() As String
		Dim SQL As New Text.StringBuilder(1024)
		SQL.AppendFormat("SELECT * FROM [Users] WHERE [cid]={0} AND [allowed]=1 ORDER BY [account];", Me.CID)
		SQL.AppendFormat("SELECT * FROM [Customer_MemberCodes] WHERE [cid] = {0} ORDER BY [center_id], [member_code];", Me.CID)
		SQL.AppendFormat("SELECT * FROM [Customer_ResponseCodes] WHERE [cid] = {0} ORDER BY [response_code];", Me.CID)
		SQL.AppendFormat("SELECT * FROM [Customer_LocalAreas] WHERE [cid] = {0} ORDER BY [name];", Me.CID)
		Return SQL.ToString
	End Function

	''' <summary>
	''' Reloads users, member codes, response codes and local areas without touching options. The
	''' area-0 default name is therefore taken from the options already in memory. Unlike the
	''' startup loader, it shows failures in a message box.
	''' </summary>
	Public Function LOAD_REFRESH_WORKING_SET_SQL(ByRef DS As DataSet) As Boolean
		Try
			If CMUtility.ValidateDataset(DS) = False Then Throw New Exception("Invalid Data Returned From Server")
			If DS.Tables.Count <> 4 Then Throw New Exception("Unexpected Data Size Returned from Server")

			ILOAD_USERS_AND_LOCATORS(DS.Tables(0))
			ILOAD_CUSTOMER_MEMBER_CODES(DS.Tables(1))
			ILOAD_CUSTOMER_RESPONSE_CODES(DS.Tables(2))
			ILOAD_CUSTOMER_LOCAL_AREAS(DS.Tables(3))

		Catch ex As Exception
			m_szLastError = ex.Message
			MsgBox(m_szLastError)
			Return False
		End Try
		Return True
	End Function

#End Region

#Region " Refresh SQL "

	''' <summary>
	''' Locators get their own ticket, status and response procedures; every other user type gets
	''' the client ones. Message and overview calls follow for all, and only non-locators get the
	''' workload call. The resulting count of 5 or 6 statements is what LOAD_REFRESH_DATA checks.
	''' </summary>
	Public Function GET_REFRESH_SQL() As String
		Dim RS As New Text.StringBuilder(1024)

		If Me.m_UserType = UserType.Locator Then
			'LOCATOR REFRESH
			RS.AppendFormat("EXEC WTM_LOCATOR_REFRESH_Tickets {0},{1},'{2}';", Me.CID, Me.m_USER.m_id, Replace(Me.ServerUsername, "'", "''"))
			RS.AppendFormat("EXEC WTM_LOCATOR_REFRESH_Ticket_Status {0},{1};", Me.CID, Me.m_USER.m_id)
			' The third argument is 0 when the customer lets locators see all responses (option
			' "1"), and 1 otherwise, including when the option is absent.
			If Me.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_SHOW_ALL_RESP) = ("1") Then
				RS.AppendFormat("EXEC WTM_LOCATOR_REFRESH_Ticket_Responses {0},{1},0,'{2}';", Me.CID, Me.m_USER.m_id, Replace(Me.m_USER.m_account, "'", "''"))
			Else
				RS.AppendFormat("EXEC WTM_LOCATOR_REFRESH_Ticket_Responses {0},{1},1,'{2}';", Me.CID, Me.m_USER.m_id, Replace(Me.m_USER.m_account, "'", "''"))
			End If
		Else
			'CUSTOMER REFRESH
			RS.AppendFormat("EXEC WTM_CLIENT_REFRESH_Tickets {0},{1},'{2}';{3}", Me.CID, Me.m_USER.m_id, Me.m_USER.m_account.Replace("'", "''"), vbCrLf)
			RS.AppendFormat("EXEC WTM_CLIENT_REFRESH_Ticket_Status {0},{1};{2}", Me.CID, Me.m_USER.m_id, vbCrLf)
			RS.AppendFormat("EXEC WTM_CLIENT_REFRESH_Ticket_Responses {0},{1};{2}", Me.CID, Me.m_USER.m_id, vbCrLf)
		End If

		' The sortable "s" format with the invariant culture yields yyyy-MM-ddTHH:mm:ss, so the
		' literal does not depend on the client's regional settings.
		RS.AppendFormat("EXEC WTM_CLIENT_REFRESH_Messages {0},'{1}','{2}';", Me.CID, Me.m_Date_Messages_FROM.ToString("s", System.Globalization.CultureInfo.InvariantCulture), Me.m_Date_Messages_TO.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		RS.AppendFormat("EXEC WTM_GET_OVERVIEW_TODAY {0}; ", Me.CID)

		If Me.m_UserType <> UserType.Locator Then
			'administrator or operator
			RS.AppendFormat("EXEC WTM_GET_LOCATOR_WORKLOAD {0};", Me.CID)
		End If

		Return RS.ToString
	End Function

	''' <summary>
	''' Takes ownership of DS: it replaces and disposes the previous ticket DataSet, so the caller
	''' must not dispose DS afterwards. Tables 0 to 3 are tickets, status, responses and messages.
	''' The overview and, for non-locators, workload tables stay in the DataSet for other readers.
	''' </summary>
	Public Function LOAD_REFRESH_DATA(ByRef DS As DataSet) As Boolean
		Dim iv_nExpectedTableCount As Integer
		If Me.m_UserType = UserType.Locator Then
			iv_nExpectedTableCount = 5
		Else
			iv_nExpectedTableCount = 6
		End If
		If DS.Tables.Count <> iv_nExpectedTableCount Then
			m_szLastError = String.Format("Expected {0} Tables; Found {1}", iv_nExpectedTableCount, DS.Tables.Count)
			Return False
		End If

		If m_DS_TicketData IsNot Nothing Then
			m_DS_TicketData.Dispose()
			m_DS_TicketData = Nothing
		End If
		m_DS_TicketData = DS

		'manage relationships
		Dim TICKETS As DataTable = DS.Tables(0)
		Dim STATUS As DataTable = DS.Tables(1)
		Dim RESPONSES As DataTable = DS.Tables(2)
		Dim MESSAGES As DataTable = DS.Tables(3)

		Dim DR As DataRow = Nothing
		Dim nTID As Integer
		' Every ticket id goes into a Hashtable for quick lookup. A repeated tid makes Add throw,
		' and nothing in this method catches it.
		Dim ht_TID As New Hashtable(TICKETS.Rows.Count + 1)
		Dim ar_TO_DELETE As New ArrayList(32)
		For Each DR In TICKETS.Rows
			nTID = CType(DR("tid"), Integer)
			ht_TID.Add(nTID, DR)
		Next

		' Status and response rows whose tid has no ticket row are removed before the relations
		' are added. By default a DataRelation added to a DataSet creates a foreign key
		' constraint, and that fails when child rows have no parent.
		For Each DR In STATUS.Rows
			nTID = CType(DR("tid"), Integer)
			If Not ht_TID.ContainsKey(nTID) Then
				ar_TO_DELETE.Add(DR)
			End If
		Next
		' Rows are collected first and removed afterwards, because removing from Rows while
		' enumerating it would break the enumeration.
		For Each DR In ar_TO_DELETE
			STATUS.Rows.Remove(DR)
		Next
		ar_TO_DELETE.Clear()

		For Each DR In RESPONSES.Rows
			nTID = CType(DR("tid"), Integer)
			If Not ht_TID.ContainsKey(nTID) Then
				ar_TO_DELETE.Add(DR)
			End If
		Next
		For Each DR In ar_TO_DELETE
			RESPONSES.Rows.Remove(DR)
		Next
		ar_TO_DELETE.Clear()
		ar_TO_DELETE = Nothing

		ht_TID.Clear()
		ht_TID = Nothing

		' Relation names "STATUS" and "RESPONSES" let other code get a ticket's child rows through
		' DataRow.GetChildRows.
		Dim DRL_STATUS As New DataRelation("STATUS", TICKETS.Columns("tid"), STATUS.Columns("tid"))
		Dim DRL_RESPONSES As New DataRelation("RESPONSES", TICKETS.Columns("tid"), RESPONSES.Columns("tid"))
		m_DS_TicketData.Relations.Add(DRL_STATUS)
		m_DS_TicketData.Relations.Add(DRL_RESPONSES)

		Dim M As CMessagesView = Nothing
		m_DATA_MSG.Clear()
		For Each DR In MESSAGES.Rows
			M = New CMessagesView(DR)
			m_DATA_MSG.Add(M)
		Next

		Return True
	End Function

	''' <summary>
	''' Counts rows in the status table (table 1) by stage code. "PA" adds to both counts. Example:
	''' stages IR, AL, PA and one other give IR=2, AL=2. Requires LOAD_REFRESH_DATA to have run
	''' first.
	''' </summary>
	Public Sub GET_TICKET_COUNT_IR_AL(ByRef nCount_IR As Integer, ByRef nCount_AL As Integer)
		nCount_IR = 0
		nCount_AL = 0
		Dim DR As DataRow
		Dim szStage As String
		For Each DR In Me.m_DS_TicketData.Tables(1).Rows
			szStage = CType(DR("stage"), String)
			Select Case szStage
				Case "IR" : nCount_IR += 1
				Case "AL" : nCount_AL += 1
				Case "PA" : nCount_IR += 1 : nCount_AL += 1
			End Select
		Next
	End Sub

#End Region '#Refresh Ticket Data

#Region " WTM_EXEC "

	''' <summary>
	''' Runs one command through the modal FormGetData dialog and waits for it to close. If the
	''' dialog fails, the AppData's m_szLastError is shown and returned. Otherwise the first row of
	''' the first table must carry result_code and result_text, and only code 1 counts as success.
	''' </summary>
	Public Function WTM_EXEC(ByVal szCommand As String, ByVal bAsBulk As Boolean, ByVal szOperationText As String, ByVal OwnerForm As Form, ByRef szError As String) As Boolean
		Dim nRetval As Boolean
		Dim DATA_THREAD_PARAM As New FormGetDataThreadParam()
		DATA_THREAD_PARAM.m_AppData = Me
		DATA_THREAD_PARAM.m_bAsBulk = bAsBulk
		DATA_THREAD_PARAM.m_SQLDS_COMMANDS.Add(szCommand)
		Dim FGD As New FormGetData()
		FGD.m_PARAM = DATA_THREAD_PARAM
		FGD.m_szOperationText = szOperationText
		FGD.ShowDialog(OwnerForm)
		nRetval = FGD.m_bSuccess
		FGD.Dispose()

		If nRetval = False Then
			MsgBox(m_szLastError, MsgBoxStyle.Exclamation, "Error")
			szError = m_szLastError
			Return False
		End If

		Dim DS As DataSet = DATA_THREAD_PARAM.m_SQLDS_COMMANDS_RESULTS(0)
		Dim DT As DataTable = DS.Tables(0)
		Dim DR As DataRow = DT.Rows(0)

		Dim nCode As Integer = CType(DR("result_code"), Integer)
		Dim szText As String = CType(DR("result_text"), String)
		If nCode <> 1 Then
			szError = szText
			Return False
		End If

		Return True

	End Function

	''' <summary>
	''' Same flow as WTM_EXEC. On success it also reads the "id" column of that first result row
	''' into nRowID.
	''' </summary>
	Public Function WTM_EXEC_RET_ID(ByVal szCommand As String, ByVal bAsBulk As Boolean, ByVal szOperationText As String, ByVal OwnerForm As Form, ByRef nRowID As Integer, ByRef szError As String) As Boolean
		Dim nRetval As Boolean
		Dim DATA_THREAD_PARAM As New FormGetDataThreadParam()
		DATA_THREAD_PARAM.m_AppData = Me
		DATA_THREAD_PARAM.m_SQLDS_COMMANDS.Add(szCommand)
		Dim FGD As New FormGetData()
		FGD.m_PARAM = DATA_THREAD_PARAM
		DATA_THREAD_PARAM.m_bAsBulk = bAsBulk
		FGD.m_szOperationText = szOperationText
		FGD.ShowDialog(OwnerForm)
		nRetval = FGD.m_bSuccess
		FGD.Dispose()

		If nRetval = False Then
			MsgBox(m_szLastError, MsgBoxStyle.Exclamation, "Error")
			szError = m_szLastError
			Return False
		End If

		Dim DS As DataSet = DATA_THREAD_PARAM.m_SQLDS_COMMANDS_RESULTS(0)
		Dim DT As DataTable = DS.Tables(0)
		Dim DR As DataRow = DT.Rows(0)

		Dim nCode As Integer = CType(DR("result_code"), Integer)
		Dim szText As String = CType(DR("result_text"), String)
		If nCode <> 1 Then
			szError = szText
			Return False
		End If

		nRowID = CType(DR("id"), Integer)
		Return True

	End Function 'WTM_EXEC_RET_ID

	''' <summary>
	''' Same flow again, with both "id" and "id2" returned. szError is first taken from the dialog's
	''' own message, is overwritten on either failure path, and keeps the dialog's text on success.
	''' </summary>
	Public Function WTM_EXEC_RET_ID_ID2(ByVal szCommand As String, ByVal bAsBulk As Boolean, ByVal szOperationText As String _
			 , ByVal OwnerForm As Form, ByRef nRowID As Integer, ByRef nExtraID As Integer, ByRef szError As String) As Boolean

		Dim nRetval As Boolean
		Dim DATA_THREAD_PARAM As New FormGetDataThreadParam()
		DATA_THREAD_PARAM.m_AppData = Me
		DATA_THREAD_PARAM.m_SQLDS_COMMANDS.Add(szCommand)
		Dim FGD As New FormGetData()
		FGD.m_PARAM = DATA_THREAD_PARAM
		DATA_THREAD_PARAM.m_bAsBulk = bAsBulk
		FGD.m_szOperationText = szOperationText
		FGD.ShowDialog(OwnerForm)
		nRetval = FGD.m_bSuccess
		szError = FGD.m_szLastError
		FGD.Dispose()

		If nRetval = False Then
			MsgBox(m_szLastError, MsgBoxStyle.Exclamation, "Error")
			szError = m_szLastError
			Return False
		End If

		Dim DS As DataSet = DATA_THREAD_PARAM.m_SQLDS_COMMANDS_RESULTS(0)
		Dim DT As DataTable = DS.Tables(0)
		Dim DR As DataRow = DT.Rows(0)

		Dim nCode As Integer = CType(DR("result_code"), Integer)
		Dim szText As String = CType(DR("result_text"), String)
		If nCode <> 1 Then
			szError = szText
			Return False
		End If

		nRowID = CType(DR("id"), Integer)
		nExtraID = CType(DR("id2"), Integer)
		Return True

	End Function 'WTM_EXEC_RET_ID_ID2

#End Region

#Region " Event Log "

	''' <summary>
	''' Takes ownership of DS and disposes any previous event-log DataSet. The caller must not
	''' dispose DS afterwards.
	''' </summary>
	Public Sub SET_EVENT_LOG(ByRef DS As DataSet)
		If m_DS_EventLog IsNot Nothing Then
			m_DS_EventLog.Dispose()
			m_DS_EventLog = Nothing
		End If
		m_DS_EventLog = DS
	End Sub

#End Region

	Public Function GET_Contacted_Field_Required(ByVal nCenterID As Integer, ByVal szCustomerResponseCode As String) As Boolean
		' The key is the center id, a colon and the response code; for example, center 12 with
		' code "A" gives "12:A". A missing key means the contacted field is not required.
		Dim szHashKey As String = nCenterID.ToString & ":" & szCustomerResponseCode
		If Me.m_DATA_CUSTOMER_RESPONSE_TRANSLATION.ContainsKey(szHashKey) = False Then Return False
		Return CType(m_DATA_CUSTOMER_RESPONSE_TRANSLATION(szHashKey), CCustomer_ResponseTranslation).m_contacted_field_required
	End Function

	''' <summary>
	''' Any single customer center with the flag is enough; an empty center list gives False.
	''' GET_USES_MAPPING below works the same way.
	''' </summary>
	Public Function GET_USES_POSITIVE_RESPONSE() As Boolean
		'TRUE IF AT LEAST ONE CUSTOMER CENTER USES POSITIVE RESPONSE
		For Each cc As CCustomer_Centers In Me.m_DATA_CUSTOMER_CENTERS
			If cc.m_uses_posresp Then Return True
		Next
		Return False
	End Function
	Public Function GET_USES_MAPPING() As Boolean
		'TRUE IF AT LEAST ONE CUSTOMER CENTER USES MAPPING
		For Each cc As CCustomer_Centers In Me.m_DATA_CUSTOMER_CENTERS
			If cc.m_uses_mapping Then Return True
		Next
		Return False
	End Function

	''' <summary>
	''' Exact, case-sensitive comparison against the customer's codes.
	''' </summary>
	Public Function IS_VALID_RESPONSE_CODE(ByVal szResponseCode As String) As Boolean
		For Each CRC As CCustomer_ResponseCodes In Me.m_DATA_CUSTOMER_RESPONSE_CODES
			If CRC.m_response_code = szResponseCode Then
				Return True
			End If
		Next
		Return False
	End Function

#Region " Member Code Functions "

	''' <summary>
	''' An empty code gives an empty description. The Length test throws on Nothing, so callers must
	''' pass a string. An unknown code gives, for example, "X1: Undefined Response Code".
	''' </summary>
	Public Function GET_CUSTOMER_RESPONSE_CODE_DESC(ByVal szResponseCode As String) As String
		If (szResponseCode.Length = 0) Then Return ""
		For Each CRC As CCustomer_ResponseCodes In Me.m_DATA_CUSTOMER_RESPONSE_CODES
			If CRC.m_response_code = szResponseCode Then
				Return CRC.ToString()
			End If
		Next
		Return String.Format("{0}: Undefined Response Code", szResponseCode)
	End Function

	Public Function GET_CUSTOMER_RESPONSE_CODE(ByVal szResponseCode As String) As CCustomer_ResponseCodes
		For Each CRC As CCustomer_ResponseCodes In Me.m_DATA_CUSTOMER_RESPONSE_CODES
			If CRC.m_response_code = szResponseCode Then
				Return CRC
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' Returns the first description with that code, across all centers, in the loaded order of
	''' center_id then member_code. An unknown code gives "&lt;code Not Found&gt;".
	''' </summary>
	Public Function GET_MEMBER_CODE_DESC(ByVal szMemberCode As String) As String
		For Each CMC As CCustomer_MemberCodes In Me.m_DATA_CUSTOMER_MEMBER_CODES
			If CMC.m_member_code = szMemberCode Then
				Return CMC.m_description
			End If
		Next
		Return String.Format("<{0} Not Found>", szMemberCode)
	End Function

#End Region

#Region " View Ticket SQL "

	''' <summary>
	''' Builds a fixed sequence of statements for one ticket. When marking or attachments are off, a
	''' SELECT 1 placeholder stands in, so each later result set stays at the same position for
	''' whoever reads them. An optional USE switches database first, with "]" doubled so the name
	''' stays inside the brackets.
	''' </summary>
	Public Function GET_VIEW_TICKET_SQL(ByVal nTID As Integer, Optional ByVal bMarkTicketViewed As Boolean = True, Optional ByVal szUSEDB As String = "") As String
		Dim SQL As New System.Text.StringBuilder(2048)
		Dim CID As Integer = Me.CID
		If szUSEDB.Length > 0 Then SQL.AppendFormat("USE [{0}];", szUSEDB.Replace("]", "]]"))

		If bMarkTicketViewed Then
			SQL.AppendFormat("EXEC WTM_Ticket_Viewed {0}, '{1}', {2};", CID, Me.ServerUsername.Replace("'", "''"), nTID)
		Else
			SQL.AppendFormat("SELECT 1;")
		End If
		SQL.AppendFormat("SELECT * FROM [Ticket_Text] WHERE [cid] = {0} AND [tid] = {1};", CID, nTID)
		SQL.AppendFormat("SELECT * FROM [Ticket_History] WHERE [cid] = {0} AND [tid] = {1} ORDER BY [posted];", CID, nTID)
		SQL.AppendFormat("SELECT * FROM [Ticket_Grids] WHERE [cid] = {0} AND [tid] = {1};", CID, nTID)
		SQL.AppendFormat("SELECT * FROM [Ticket_Polygons] WHERE [cid] = {0} AND [tid] = {1};", CID, nTID)
		SQL.AppendFormat("SELECT * FROM [Ticket_AutoAssign_Reports] WHERE [cid] = {0} AND [tid] = {1};", CID, nTID)
		SQL.AppendFormat("SELECT * FROM [Ticket_Status] WHERE [cid] = {0} AND [tid] = {1};", CID, nTID)
		SQL.AppendFormat("SELECT * FROM [Ticket_Responses] WHERE [cid] = {0} AND [tid] = {1} ORDER BY [member_code];", CID, nTID)
		SQL.AppendFormat("SELECT * FROM [Ticket_Notes] WHERE [cid] = {0} AND [tid] = {1} ORDER BY [created];", CID, nTID)
		SQL.AppendFormat("SELECT T.*, T.[state] + ' / ' + T.[county] + ' / ' + T.[place] + ' / ' + T.[street] + ' / ' + T.[address] AS [loc_address] FROM [Tickets] T WHERE [cid] = {0} AND [tid] = {1};", CID, nTID)


		If Me.IsEnabled_Attachments Then
			SQL.AppendFormat("EXEC WTM_GET_TICKET_ATTACHMENT_SUMMARY {0}, {1}, '', 1;", CID, nTID)
		Else
			SQL.Append("SELECT 1;")
		End If

		SQL.AppendFormat("EXEC WTM_SELECT_RELATED_TICKETS {0},{1};", CID, nTID)
		SQL.AppendFormat("EXEC WTM_SELECT_RELATED_TICKET_RESPONSES {0},{1};", CID, nTID)
		Return SQL.ToString
	End Function

#End Region

#Region " Offline Response Queue "

	''' <summary>
	''' NonSerialized, so offline snapshots never carry it. It is Nothing until
	''' OFFLINE_QUEUE_LOAD_MDB runs, and OFFLINE_QUEUE_SAVE_MDB dereferences it.
	''' </summary>
	<NonSerialized()> Public m_OFFLINE_RESPONSE_QUEUE As COfflineResponseQueue = Nothing

	Public Sub OFFLINE_QUEUE_LOAD_MDB()
		m_OFFLINE_RESPONSE_QUEUE = COfflineResponseQueue.LOAD_RESP_QUEUE_MDB(Me)
	End Sub

	Public Function OFFLINE_QUEUE_SAVE_MDB() As Boolean
		Return m_OFFLINE_RESPONSE_QUEUE.SAVE_RESP_QUEUE_MDB(Me)
	End Function

#End Region

#Region " Clipboard "

	''' <summary>
	''' NonSerialized, so a deserialized AppData has Nothing here; OFFLINE_DATA_LOAD replaces it
	''' with an empty clipboard. CLIPBOARD_LOAD likewise never leaves it Nothing.
	''' </summary>
	<NonSerialized()> Public m_CLIPBOARD As New CClipboard()

	Public Sub CLIPBOARD_LOAD()
		m_CLIPBOARD = CClipboard.LOAD_CLIPBOARD(Me)
		If m_CLIPBOARD Is Nothing Then m_CLIPBOARD = New CClipboard()
	End Sub

	Public Function CLIPBOARD_SAVE() As Boolean
		Return CClipboard.SAVE_CLIPBOARD(Me)
	End Function

	Public Function CLIPBOARD_SAVE_MDB() As Boolean
		Return m_CLIPBOARD.SAVE_CLIPBOARD_MDB(Me)
	End Function

#End Region

#Region " OFFLINE FUNCTIONS "

	''' <summary>
	''' Appends to the caller's list, without clearing it, every .dat file in the application folder
	''' that passes CMUtility.ValidateOfflineFilename. Any error ends the scan silently, leaving
	''' whatever was added so far.
	''' </summary>
	Public Sub OFFLINE_DATA_FIND(ByRef ARR_Filenames As ArrayList)
		Dim szDetail As String
		Dim szFilename As String
		Dim STAT As String
		Dim argv() As String
		Try
			argv = Directory.GetFiles(m_szAppDataFolder, "*.dat")
			If argv Is Nothing Then Exit Sub
			If argv.Length = 0 Then Exit Sub
			For Each szFilename In argv
				If CMUtility.ValidateOfflineFilename(szFilename, STAT, szDetail) Then
					ARR_Filenames.Add(szFilename)
				End If
			Next
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' The host is lower-cased and the account upper-cased with spaces turned into underscores, so
	''' names match whatever case is typed. Example: host "HostA", port 8080, account "field ops"
	''' gives "hosta 8080 FIELD_OPS OFFLINE.dat". The Replace collapses any doubled backslash left
	''' by the join.
	''' </summary>
	Public Function OFFLINE_DATA_FILENAME(ByVal szHostname As String, ByVal nPort As Integer, ByVal szAccount As String) As String
		Dim szOfflineFilename As String = String.Format("{0}\{1} {2} {3} OFFLINE.dat", m_szAppDataFolder, szHostname.ToLower(), nPort, szAccount.ToUpper().Replace(" ", "_"))
		szOfflineFilename = szOfflineFilename.Replace("\\", "\")
		Return szOfflineFilename
	End Function

	''' <summary>
	''' Returns a new AppData read from the snapshot, not this instance, or Nothing when the file is
	''' missing or cannot be deserialized. Deserialization skips constructors and field
	''' initializers, so NonSerialized fields come back at their type defaults. The fix-ups below
	''' restore the ones callers rely on.
	''' </summary>
	Public Function OFFLINE_DATA_LOAD(ByVal szHostname As String, ByVal nPort As Integer, ByVal szAccount As String) As AppData
		Dim FS As Stream = Nothing
		Dim BF As BinaryFormatter = Nothing
		Dim objAppData As AppData = Nothing
		Dim szOfflineFilename As String = Me.OFFLINE_DATA_FILENAME(szHostname, nPort, szAccount)

		If Not System.IO.File.Exists(szOfflineFilename) Then
			Return Nothing
		End If

		Try
			FS = New FileStream(szOfflineFilename, FileMode.Open)
			BF = New BinaryFormatter
			objAppData = CType(BF.Deserialize(FS), AppData)
			FS.Close()
			FS = Nothing
		Catch ex As Exception
			objAppData = Nothing
		End Try
		If FS IsNot Nothing Then
			Try
				FS.Close()
			Catch ex As Exception

			End Try
		End If

		If objAppData IsNot Nothing Then
			objAppData.m_bONLINE = False
			objAppData.m_CLIPBOARD = New CClipboard()
			' m_Lanletra is serialized with the snapshot, so its login time is reset to the moment
			' of loading.
			objAppData.m_Lanletra.login_time = DateTime.Now
		End If

		Return objAppData

	End Function

	''' <summary>
	''' Writes this whole object graph, minus NonSerialized fields, to the file named by
	''' OFFLINE_DATA_FILENAME. Any old file is deleted first. If serialization fails, the partly
	''' written file is deleted, so a later OFFLINE_DATA_LOAD finds no file rather than a broken
	''' one.
	''' </summary>
	Public Function OFFLINE_DATA_SAVE() As Boolean
		Dim FS As Stream = Nothing
		Dim BF As BinaryFormatter = Nothing
		Dim objAppData As AppData = Nothing
		Dim nRetval As Boolean = True
		Dim szOfflineFilename As String = String.Empty

		Try
			szOfflineFilename = Me.OFFLINE_DATA_FILENAME(Me.m_szServerHostname, Me.ServerPort, Me.ServerUsername)
			If System.IO.File.Exists(szOfflineFilename) Then
				System.IO.File.Delete(szOfflineFilename)
			End If
			FS = New FileStream(szOfflineFilename, FileMode.OpenOrCreate)
			BF = New BinaryFormatter
			objAppData = Me
			BF.Serialize(FS, objAppData)
			FS.Close()
			FS = Nothing
		Catch ex As Exception
			objAppData = Nothing
			nRetval = False
		End Try
		If FS IsNot Nothing Then
			Try
				FS.Close()
			Catch ex As Exception

			End Try
		End If

		If Not nRetval Then
			Try
				If System.IO.File.Exists(szOfflineFilename) Then
					System.IO.File.Delete(szOfflineFilename)
				End If
			Catch ex As Exception

			End Try
		End If

		Return nRetval

	End Function 'OFFLINE_DATA_SAVE

#End Region

#Region " Destructor "

	''' <summary>
	''' Releases only the two owned DataSets. The lists, client and clipboard are left to garbage
	''' collection.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		If m_DS_EventLog IsNot Nothing Then
			m_DS_EventLog.Dispose()
			m_DS_EventLog = Nothing
		End If

		If m_DS_TicketData IsNot Nothing Then
			m_DS_TicketData.Dispose()
			m_DS_TicketData = Nothing
		End If

	End Sub

#End Region

#Region " Lanletra Proxy Functions "

	''' <summary>
	''' Tries up to three times, waiting 4 seconds before the second and third attempt, and swallows
	''' those errors. A Nothing response also counts as failure, because reading its Length throws.
	''' After three failures, one last call is made after 2 seconds and its exception reaches the
	''' caller, so the worst case adds 10 seconds of waiting.
	''' </summary>
	Public Function LANLETRA_GetCommand(ByVal szRequest As String) As String
		If m_bONLINE = False Then Throw New Exception("WebTMS Connection Currently Offline")

		Dim bSuccess As Boolean = False
		Dim szResponse As String
		Dim nAttempts As Integer = 1
		Do 'make maximum of 3 attempts
			Try
				If nAttempts > 1 Then Threading.Thread.Sleep(4000) 'sleep 4 seconds
				szResponse = m_Lanletra.GetCommand(szRequest, True)
				If szResponse.Length >= 0 Then
					bSuccess = True 'positive response OR empty response
				End If
			Catch ex As Exception
			End Try
			If bSuccess Then Exit Do
			nAttempts += 1
		Loop Until nAttempts > 3
		If bSuccess Then Return szResponse

		'final attempt, uncaught exception, sleep for 2 seconds first
		Threading.Thread.Sleep(2000)
		Return m_Lanletra.GetCommand(szRequest, True)

	End Function

	Public Function LANLETRA_GetDataSet_STATUS() As String
		Return m_Lanletra.STATUS_GetSqlDs
	End Function

	''' <summary>
	''' Makes up to four attempts 1 second apart; a non-Nothing DataSet counts as success. On
	''' failure it returns Nothing and sets szError to the client's status text, followed by the
	''' last error when one was given.
	''' </summary>
	Public Function LANLETRA_GetDataSet(ByVal szRequest As String, ByVal bAsBulk As Boolean, ByRef szError As String) As DataSet
		If Me.m_bONLINE = False Then
			szError = "WebTMS connection is currently OFFLINE"
			Return Nothing
		End If

		szError = String.Empty
		Dim DS As DataSet = Nothing

		Dim nAttempts As Integer = 1
		Do
			If nAttempts > 1 Then System.Threading.Thread.Sleep(1000)
			DS = m_Lanletra.GetDataSet(szRequest, bAsBulk, szError)
			If DS IsNot Nothing Then Return DS 'success
			nAttempts += 1
		Loop Until nAttempts > 4

		If szError.Length > 0 Then
			szError = m_Lanletra.STATUS_GetSqlDs & vbCrLf & "ERROR = " & szError
		Else
			szError = m_Lanletra.STATUS_GetSqlDs
		End If

		'error occurred
		Return Nothing

	End Function

	Public Function LANLETRA_QuickMapZoom(ByVal state As String, ByVal county As String, ByVal lat As Double, ByVal lon As Double, ByVal altitude As String, ByRef map As PictureBox, ByRef mapcoords As MapCoordinates) As String
		If m_bONLINE = False Then Throw New Exception("Unavailable: WebTMS Connection Currently Offline")
		Return m_Lanletra.QuickMapZoom(state, county, lat, lon, altitude, map, mapcoords, "")
	End Function

	''' <summary>
	''' Called on the Lanletra type rather than m_Lanletra, so it works before any connection is
	''' set. The save counterpart below needs m_Lanletra.
	''' </summary>
	Public Sub LANLETRA_INI_LoadDefaults(ByRef theDefaultServers As ArrayList, ByRef theDefaultAccount As String)
		Lanletra.INI_LoadDefaults(theDefaultServers, theDefaultAccount)
	End Sub

	Public Sub LANLETRA_INI_SaveDefaults(ByVal szCurrentHostname As String, ByRef theDefaultServers As ArrayList, ByVal szDefaultAccount As String)
		m_Lanletra.INI_SaveDefaults(szCurrentHostname, theDefaultServers, szDefaultAccount)
	End Sub

#End Region

	''' <summary>
	''' Parses key=value lines, skipping blanks, [section] headers, and lines starting with ';' or
	''' "'", plus lines without '='. Each line is split at its first '=' only, so values may contain
	''' '='. Keys are not trimmed: "center = X" gives key "center ", which matches no case below but
	''' is still stored.
	''' </summary>
	Public Function LOAD_LANLETRA_INI(ByRef szLanletraINI As String) As Boolean
		If (szLanletraINI Is Nothing) Then
			m_szLastError = "No Data Returned From Server"
			Return False
		End If
		If (szLanletraINI.Length = 0) Then
			m_szLastError = "No Data Returned From Server"
			Return False
		End If
		If szLanletraINI.StartsWith("ERR") Then
			m_szLastError = szLanletraINI
			Return False  'error returned
		End If

		Dim SR As New StringReader(szLanletraINI)
		Dim szLINE As String = SR.ReadLine()
		Dim LINE() As String
		Dim szGeminis() As String
		Dim szGemini As String
		Dim Gemini As CGeminiStatus

		m_LANLETRA_SETTINGS.Clear()
		Do While szLINE IsNot Nothing
			szLINE = szLINE.Trim
			If szLINE.Length = 0 Then GoTo ILOAD_NEXTLINE
			If szLINE.StartsWith("[") Then GoTo ILOAD_NEXTLINE
			If szLINE.StartsWith(";") Then GoTo ILOAD_NEXTLINE
			If szLINE.StartsWith("'") Then GoTo ILOAD_NEXTLINE
			If szLINE.IndexOf("=") < 0 Then GoTo ILOAD_NEXTLINE

			LINE = szLINE.Trim.Split("=".ToCharArray(), 2)

			If LINE.Length <> 2 Then GoTo ILOAD_NEXTLINE
			Select Case LINE(0).ToLower
				Case "webtms_monitor_lanletra_command" : Me.m_szMonitorLanletraCommand = LINE(1).Trim
				' The two wait settings change only when CMUtility.VerifyFieldNumeric accepts
				' them. ticketlength and maxwebpostlength are parsed without that check, so a
				' non-numeric value throws to the caller.
				Case "webtms_monitor_wait_online" : If CMUtility.VerifyFieldNumeric(LINE(1)) Then m_nMonitorWaitOnline = Integer.Parse(LINE(1))
				Case "webtms_monitor_wait_offline" : If CMUtility.VerifyFieldNumeric(LINE(1)) Then m_nMonitorWaitOffline = Integer.Parse(LINE(1))
				Case "ticketlength" : Me.m_nTicketNumberLength = Integer.Parse(LINE(1))
				' The comparison is case-sensitive, so "False" or "NO" leave display on. Any other
				' value leaves the flag as it was rather than turning it back on.
				Case "viewticket_displaygeolatlong" : If LINE(1) = "0" Or LINE(1) = "false" Or LINE(1) = "no" Then m_bTMSDisplayGeoLatLong = False
				Case "geminis"
					If m_Geminis.Count = 0 Then 'only setup the geminis once
						szGeminis = LINE(1).Split(",".ToCharArray())
						For Each szGemini In szGeminis
							m_Geminis.Add(New CGeminiStatus(szGemini, 15, 5))
						Next 'szGemini
					End If
				Case "center" : m_szCenter = LINE(1).Trim
				Case "company" : m_szCompany = LINE(1).Trim
				Case "maxwebpostlength" : m_nMaxWebPostLength = Integer.Parse(LINE(1))
			End Select
			m_LANLETRA_SETTINGS.Add(New System.Collections.DictionaryEntry(LINE(0).ToLower, LINE(1)))

ILOAD_NEXTLINE:
			szLINE = SR.ReadLine
		Loop
		SR.Close()
		' Wait times are applied after the whole text is read, so the order of the wait and
		' geminis lines in the file does not matter.
		For Each Gemini In m_Geminis
			Gemini.SetWaitTime_ONLINE(Me.m_nMonitorWaitOnline)
			Gemini.SetWaitTime_OFFLINE(Me.m_nMonitorWaitOffline)
		Next
		Return True
	End Function

	''' <summary>
	''' Always disposes and clears the caller's current layers first, even when it then returns
	''' False. False means the feature is off, the count is 0, or the folder or the state_county
	''' subfolder is missing. The count option must hold a number when layers are enabled, since
	''' Integer.Parse throws otherwise.
	''' </summary>
	Public Function HELPER_MAP_LOAD_USER_MAP_LAYERS(ByRef theMapUserLayers As ArrayList, ByVal szState As String, ByVal szCounty As String) As Boolean
		Dim nLayerCount As Integer
		Dim Layer As CShapefileLayer = Nothing

		'dispose all in memory before loading
		If theMapUserLayers.Count > 0 Then
			For Each Layer In theMapUserLayers
				Layer.Dispose()
				Layer = Nothing
			Next
			theMapUserLayers.Clear()
		End If

		If CUSTOMER_OPTION_GET(CustomerOptionEnum.USER_MAP_LAYERS_ENABLED) <> "1" Then
			Return False
		End If

		nLayerCount = Integer.Parse(CUSTOMER_OPTION_GET(CustomerOptionEnum.USER_MAP_LAYERS_COUNT))
		If nLayerCount = 0 Then
			Return False
		End If

		If Not IO.Directory.Exists(CUSTOMER_OPTION_GET(CustomerOptionEnum.USER_MAP_LAYERS_FOLDER)) Then
			Return False
		End If

		Dim szLayerRoot As String = IO.Path.Combine(CUSTOMER_OPTION_GET(CustomerOptionEnum.USER_MAP_LAYERS_FOLDER), szState & "_" & szCounty)
		If Not IO.Directory.Exists(szLayerRoot) Then
			Return False
		End If

		Dim StatusList As ArrayList = New ArrayList()
		Dim nIndex As Integer
		Dim UserMapEnum As CustomerOptionEnum
		' Option names are numbered with two digits, so layer 3 reads USER_MAP_LAYERS_03. A layer
		' that fails to build is skipped, so True can be returned with fewer layers than the
		' count, or none.
		For nIndex = 1 To nLayerCount

			UserMapEnum = CUSTOMER_OPTION.GetOptionEnum(String.Format("USER_MAP_LAYERS_{0:D2}", nIndex))
			Try
				Layer = New CShapefileLayer(szLayerRoot, New UserMapLayerData(CUSTOMER_OPTION_GET(UserMapEnum)), True)
				theMapUserLayers.Add(Layer)
			Catch ex As Exception

			End Try

		Next 'layer number

		Return True

	End Function

#Region " Queue File Attachment "

	''' <summary>
	''' Looks only at .info files. A leftover .info with no .bin counts as queued here, although
	''' QueueFileAttachment_GetQ would not list it.
	''' </summary>
	Public Function QueueFileAttachment_HaveAnyInQ() As Boolean
		Dim szQFolder As String = QueueFileAttachment_GetQFolder()
		Dim argv() As String = IO.Directory.GetFiles(szQFolder, "Q_*.info")
		If argv.Length > 0 Then Return True
		Return False
	End Function

	''' <summary>
	''' Scans slots 1 to 512 and lists a slot only when both its .info and .bin exist. The ticket
	''' filter is an exact, case-sensitive match, and an empty filter keeps all. A slot that fails
	''' to read is skipped, and the outer catch returns whatever was collected.
	''' </summary>
	Public Function QueueFileAttachment_GetQ(Optional ByVal szFilterTicketNumber As String = "", Optional ByVal bLoadThumbnailImage As Boolean = False) As ArrayList
		QueueFileAttachment_GetQ = New ArrayList()
		Try
			Dim szQFolder As String = QueueFileAttachment_GetQFolder()
			Dim szFilenameTHUMB As String
			Dim szFilenameBIN As String
			Dim szFilenameINFO As String
			Dim szDATA As String
			Dim FS As StreamReader
			Dim TA As CTicket_Attachments
			For nID As Integer = 1 To 512
				szFilenameINFO = szQFolder & "Q_" & nID.ToString & ".info"
				szFilenameBIN = szQFolder & "Q_" & nID.ToString & ".bin"
				szFilenameTHUMB = szQFolder & "Q_" & nID.ToString & ".jpg"
				If IO.File.Exists(szFilenameINFO) AndAlso IO.File.Exists(szFilenameBIN) Then
					Try
					'load attachment
					FS = New StreamReader(szFilenameINFO)
					szDATA = FS.ReadToEnd
					FS.Close()
					FS = Nothing
					'deserialize filtered attachment
					TA = CTicket_Attachments.FromString(szDATA)
					If TA IsNot Nothing Then
						If szFilterTicketNumber.Length = 0 OrElse String.Compare(szFilterTicketNumber, TA.m_ticket) = 0 Then
							TA.m_szLOCAL_FileQ_bin = szFilenameBIN
							TA.m_szLOCAL_FileQ_info = szFilenameINFO
							TA.m_szLOCAL_FileQ_thumb = szFilenameTHUMB
							QueueFileAttachment_GetQ.Add(TA)
							If bLoadThumbnailImage Then
								If IO.File.Exists(szFilenameTHUMB) Then
									' Image.FromFile keeps the file locked until disposed. Copying
									' the image and disposing the original leaves the thumbnail
									' file free to delete or replace.
									Dim IMG As Image = Image.FromFile(szFilenameTHUMB)
									TA.m_thumbnail = HelperFunc.CopyImage(IMG)
									IMG.Dispose()
									IMG = Nothing
								End If
							End If 'load thumbnail image
						End If 'VALID FILTERED TICKET NUMBER
					End If 'FILTER VALID INFO
					Catch ex As Exception
						If FS IsNot Nothing Then FS.Close()
						FS = Nothing
					End Try
				End If 'VALID INFO FILE EXISTS
			Next nID
		Catch ex As Exception
		End Try

	End Function

	''' <summary>
	''' Returns the first slot whose .bin is absent, along with the three bare file names without
	''' the folder, or -1 when all 512 are taken. Only the .bin is checked, so a stale .info or .jpg
	''' in a free slot gets overwritten.
	''' </summary>
	Public Function QueueFileAttachment_GetNextQueueID(ByVal szQFolder As String, ByRef ret_FilenameBIN As String, ByRef ret_FilenameINFO As String, ByRef ret_FilenameTHUMB As String) As Integer
		For nQueueID As Integer = 1 To 512
			Dim szFilenameBIN As String = String.Format("Q_{0}.bin", nQueueID)
			Dim szFilenameINFO As String = String.Format("Q_{0}.info", nQueueID)
			Dim szFilenameTHUMB As String = String.Format("Q_{0}.jpg", nQueueID)
			If Not IO.File.Exists(szQFolder & szFilenameBIN) Then
				ret_FilenameBIN = szFilenameBIN
				ret_FilenameINFO = szFilenameINFO
				ret_FilenameTHUMB = szFilenameTHUMB
				Return nQueueID
			End If
		Next nQueueID
		Return -1
	End Function

	''' <summary>
	''' Returns the queue folder with a trailing separator, creating it if needed. Callers join file
	''' names to it by plain concatenation.
	''' </summary>
	Public Function QueueFileAttachment_GetQFolder() As String
		Dim szQFolder As String = (Me.m_szAppDataFolder & "\AttachmentQueue\").Replace("\"c, IO.Path.DirectorySeparatorChar)
		If Not IO.Directory.Exists(szQFolder) Then
			IO.Directory.CreateDirectory(szQFolder)
		End If
		Return szQFolder
	End Function

	''' <summary>
	''' Writes the sketch as a PNG .bin first, so its byte length can be recorded in the attachment
	''' info before the .info file is written. The thumbnail is best-effort, fitted to 160 by 160
	''' and saved as JPEG. Errors before that return False with m_szLastError set.
	''' </summary>
	Public Function QueueSketchAttachment(ByVal IMG As Image, ByVal TA As CTicket_Attachments) As Boolean
		Dim nRetval As Boolean = False

		Dim szQFolder As String = QueueFileAttachment_GetQFolder()

		Try
			If Not IO.Directory.Exists(szQFolder) Then
				IO.Directory.CreateDirectory(szQFolder)
			End If

			Dim szFilenameTHUMB As String
			Dim szFilenameBIN As String
			Dim szFilenameINFO As String

			Dim nNextID As Integer = QueueFileAttachment_GetNextQueueID(szQFolder, szFilenameBIN, szFilenameINFO, szFilenameTHUMB)
			If nNextID < 1 Then Throw New Exception("Queue overflow, too many files in queue.")

			TA.m_mimetype = "image/png"

			IMG.Save(szQFolder & szFilenameBIN, Imaging.ImageFormat.Png)

			Dim FI As New FileInfo(szQFolder & szFilenameBIN)
			TA.m_length = CInt(FI.Length)

			If Not CMUtility.WriteFile(szQFolder, szFilenameINFO, False, False, TA.ToString()) Then
				Throw New Exception("Error adding attachment INFO file to queue.")
			End If

			'Generate thumbnail
			If TA.m_mimetype.StartsWith("image/") Then
				Try
					Dim IMG_THUMBNAIL As Image = HelperFunc.GenerateThumbnail(IMG, 160, 160, True)
					IMG_THUMBNAIL.Save(szQFolder & szFilenameTHUMB, Imaging.ImageFormat.Jpeg)
					IMG_THUMBNAIL.Dispose()
					IMG_THUMBNAIL = Nothing
				Catch ex As Exception
				End Try
			End If

			nRetval = True
		Catch ex As Exception
			m_szLastError = ex.Message
		End Try

		Return nRetval

	End Function

	''' <summary>
	''' Writes the .info first, then the best-effort thumbnail, and copies the file into the .bin
	''' last. If the copy fails, the slot holds an .info without a .bin, which GetQ ignores and
	''' GetNextQueueID reuses. The length field of TA is left as the caller set it.
	''' </summary>
	Public Function QueueFileAttachment(ByVal FI As FileInfo, ByVal TA As CTicket_Attachments) As Boolean
		Dim nRetval As Boolean = False

		Dim szQFolder As String = QueueFileAttachment_GetQFolder()

		Try
			If Not IO.Directory.Exists(szQFolder) Then
				IO.Directory.CreateDirectory(szQFolder)
			End If

			Dim szFilenameTHUMB As String
			Dim szFilenameBIN As String
			Dim szFilenameINFO As String

			Dim nNextID As Integer = QueueFileAttachment_GetNextQueueID(szQFolder, szFilenameBIN, szFilenameINFO, szFilenameTHUMB)
			If nNextID < 1 Then Throw New Exception("Queue overflow, too many files in queue.")

			If Not CMUtility.WriteFile(szQFolder, szFilenameINFO, False, False, TA.ToString()) Then
				Throw New Exception("Error adding attachment INFO file to queue.")
			End If

			'Generate thumbnail
			If TA.m_mimetype.StartsWith("image/") Then
				Try
					Dim IMG As Image = System.Drawing.Image.FromFile(FI.FullName)
					Dim IMG_THUMBNAIL As Image = HelperFunc.GenerateThumbnail(IMG, 160, 160, True)
					IMG_THUMBNAIL.Save(szQFolder & szFilenameTHUMB, Imaging.ImageFormat.Jpeg)
					IMG.Dispose()
					IMG = Nothing
					IMG_THUMBNAIL.Dispose()
					IMG_THUMBNAIL = Nothing
				Catch ex As Exception
				End Try
			End If

			'Copy the actual attachment
			IO.File.Copy(FI.FullName, szQFolder & szFilenameBIN)

			nRetval = True
		Catch ex As Exception
			m_szLastError = ex.Message
		End Try

		Return nRetval


	End Function

#End Region

End Class
