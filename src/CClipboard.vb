Imports System.IO
Imports System.Windows.Forms
Imports System.Text
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Keeps each ticket in two collections that every add and remove updates together: a Hashtable
''' keyed by ticket id for lookups and duplicate checks, and an ArrayList that holds the display and
''' save order. The class is Serializable so SAVE_CLIPBOARD can write the whole object with
''' BinaryFormatter.
''' </summary>
<Serializable()> _
Public Class CClipboard

	''' <summary>
	''' Maps ticket id (m_nTID) to its CClipboardTicket.
	''' </summary>
	Private m_HASH_CLIPBOARD As Hashtable
	''' <summary>
	''' Holds the same tickets in order; Count, GetClipboard, UpdateItemOrder and
	''' SAVE_CLIPBOARD_MDB_PROCESS all read this list, not the hashtable.
	''' </summary>
	Private m_DATA_CLIPBOARD As ArrayList

	Public Sub New()
		' 64 is only the starting capacity; both collections grow as needed.
		m_HASH_CLIPBOARD = New Hashtable(64)
		m_DATA_CLIPBOARD = New ArrayList(64)
	End Sub

	Public ReadOnly Property Count() As Integer
		Get
			Return m_DATA_CLIPBOARD.Count
		End Get
	End Property

	''' <summary>
	''' Returns the field itself, so changes a caller makes through it are not mirrored in the
	''' hashtable.
	''' </summary>
	Public Function GetClipboard() As ArrayList
		Return m_DATA_CLIPBOARD
	End Function

	''' <summary>
	''' On a duplicate id it throws instead of returning False, so the only value it returns is
	''' True; LOAD_CLIPBOARD_MDB_PROCESS catches that exception per row and reports it.
	''' </summary>
	Public Function AddTicket(ByRef CCT As CClipboardTicket) As Boolean
		If m_HASH_CLIPBOARD.ContainsKey(CCT.m_nTID) = False Then
			m_HASH_CLIPBOARD.Add(CCT.m_nTID, CCT)
			m_DATA_CLIPBOARD.Add(CCT)
			Return True
		Else
			Throw New Exception("CClipboard::AddTicket - Ticket already on clipboard")
		End If
	End Function

	''' <summary>
	''' Picks the clipboard icon from the ticket's Ticket_Responses rows whose locator matches
	''' szAccount, ignoring case; other accounts' rows are not looked at. Precedence is Completed,
	''' then Done, then Pending, then plain Clipboard.
	''' </summary>
	Public Function GetClipboardImageIndex( _
				ByVal nTID As Integer, _
				ByVal szAccount As String, _
				ByRef OLRQ As COfflineResponseQueue _
			) As ClipboardImageIndex

		If m_HASH_CLIPBOARD.ContainsKey(nTID) = False Then
			Return ClipboardImageIndex.NoImage
		End If

		Dim CCT As CClipboardTicket
		Dim dr As DataRow
		Dim nID As Integer
		Dim szLocator As String
		Dim bClosed As Boolean
		Dim bResponseDone As Boolean
		Dim bOLRQ_HAVE_RESPONSE As Boolean

		CCT = m_HASH_CLIPBOARD(nTID)

		With CCT.m_DataSet.Tables(ViewTicketDataSetTable.Ticket_Responses)
			' bClosed and bResponseDone start True and any matching row can clear them, while
			' bOLRQ_HAVE_RESPONSE starts False and any queued row sets it. With no matching rows
			' the result is therefore Clipboard_Response_Completed. Example: one matching row at
			' stage "CT" with a queued response and one at another stage without one gives bClosed
			' False, bResponseDone False, queued True, so Pending.
			bClosed = True
			bOLRQ_HAVE_RESPONSE = False
			bResponseDone = True
			For Each dr In .Rows
				nID = CInt(dr.Item("id"))
				szLocator = CStr(dr.Item("locator"))
				If String.Compare(szLocator, szAccount, True) = 0 Then
					If CStr(dr.Item("stage")) <> "CT" Then
						bClosed = False
					End If
					' Each matching response id is checked against the offline response queue
					' passed in.
					If OLRQ.HAVE_RESPONSE(nID) Then
						bOLRQ_HAVE_RESPONSE = True
					Else
						bResponseDone = False
					End If
				End If
			Next
		End With

		If bClosed = True Then
			Return ClipboardImageIndex.Clipboard_Response_Completed

		ElseIf bResponseDone = True Then
			Return ClipboardImageIndex.Clipboard_Response_Done

		ElseIf bOLRQ_HAVE_RESPONSE = True Then
			Return ClipboardImageIndex.Clipboard_Response_Pending

		Else
			Return ClipboardImageIndex.Clipboard

		End If
	End Function

	Public Function HaveTicket(ByVal nTID As Integer) As Boolean
		Return m_HASH_CLIPBOARD.ContainsKey(nTID)
	End Function

	''' <summary>
	''' Returns Nothing for an id not on the clipboard, so callers must test the result.
	''' </summary>
	Public Function GetClipboardTicket(ByVal nTID As Integer) As CClipboardTicket
		If m_HASH_CLIPBOARD.ContainsKey(nTID) Then
			Return m_HASH_CLIPBOARD(nTID)
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Removes by the ticket's own id. When bDispose is set the ticket is disposed even if it was
	''' not on the clipboard, so the caller must not use it afterwards in either case; False means
	''' its id was not present.
	''' </summary>
	Public Function RemoveItem(ByRef CCT As CClipboardTicket, ByVal bDispose As Boolean) As Boolean
		If m_HASH_CLIPBOARD.ContainsKey(CCT.m_nTID) Then
			m_HASH_CLIPBOARD.Remove(CCT.m_nTID)
			m_DATA_CLIPBOARD.Remove(CCT)
			If bDispose Then CCT.Dispose()
			Return True
		Else
			If bDispose Then CCT.Dispose()
			Return False
		End If
	End Function

	''' <summary>
	''' Unlike RemoveItem, nothing is disposed when the id is not present.
	''' </summary>
	Public Function RemoveTicket(ByVal nTID As Integer, ByVal bDispose As Boolean) As Boolean
		If m_HASH_CLIPBOARD.ContainsKey(nTID) Then
			Dim CCT As CClipboardTicket
			' The stored instance is fetched first so the list removal and Dispose act on the
			' exact object the clipboard holds.
			CCT = m_HASH_CLIPBOARD(nTID)
			m_HASH_CLIPBOARD.Remove(nTID)
			m_DATA_CLIPBOARD.Remove(CCT)
			If bDispose Then CCT.Dispose()
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Rebuilds the order list from the ListView's current item order; every item's Tag must hold a
	''' CClipboardTicket. The hashtable is left as it is, so the ListView must show exactly the
	''' clipboard's tickets or the two collections no longer match.
	''' </summary>
	Public Sub UpdateItemOrder(ByRef LV As ListView)
		Dim CCT As CClipboardTicket
		Dim LVI As ListViewItem

		m_DATA_CLIPBOARD.Clear()
		For Each LVI In LV.Items
			CCT = LVI.Tag
			m_DATA_CLIPBOARD.Add(CCT)
		Next
	End Sub

	''' <summary>
	''' Builds a per-server, per-user path "&lt;folder&gt;\&lt;host&gt; &lt;port&gt; &lt;user&gt;
	''' CLIPBOARD.mdb", with spaces in the user name turned into underscores and a doubled backslash
	''' collapsed when the folder already ends in one. Example: folder "C:\Data\", host "srv", port
	''' 8080, user "jo smith" gives "C:\Data\srv 8080 jo_smith CLIPBOARD.mdb".
	''' </summary>
	Public Shared Function CLIPBOARD_FILENAME_MDB(ByRef theAppData As AppData) As String
		Dim szAppDataFolder As String
		Dim szHost As String
		Dim nPort As Integer
		Dim szUsername As String

		szAppDataFolder = theAppData.m_szAppDataFolder
		szHost = theAppData.m_szServerHostname
		nPort = theAppData.ServerPort
		szUsername = theAppData.ServerUsername

		Return String.Format("{0}\{1} {2} {3} CLIPBOARD.mdb", szAppDataFolder, szHost, nPort, szUsername.Replace(" ", "_")).Replace("\\", "\")
	End Function

	''' <summary>
	''' Same naming scheme with a .dat extension; SAVE_CLIPBOARD and LOAD_CLIPBOARD read and write
	''' this file.
	''' </summary>
	Public Shared Function CLIPBOARD_FILENAME(ByRef theAppData As AppData) As String
		Dim szAppDataFolder As String
		Dim szHost As String
		Dim nPort As Integer
		Dim szUsername As String

		szAppDataFolder = theAppData.m_szAppDataFolder
		szHost = theAppData.ServerHostname
		nPort = theAppData.ServerPort
		szUsername = theAppData.ServerUsername

		Return String.Format("{0}\{1} {2} {3} CLIPBOARD.dat", szAppDataFolder, szHost, nPort, szUsername.Replace(" ", "_")).Replace("\\", "\")
	End Function

	''' <summary>
	''' Rewrites the Access file from scratch: any existing file is deleted first, so a failed save
	''' leaves no earlier copy behind. Exceptions are swallowed and give a False result, and the
	''' Finally closes the database whenever one was constructed.
	''' </summary>
	Public Function SAVE_CLIPBOARD_MDB(ByRef theAppData As AppData) As Boolean
		Dim theCAccessDB As CAccessDB = Nothing
		Dim szClipboardMDB As String
		Dim bSuccess As Boolean

		szClipboardMDB = CClipboard.CLIPBOARD_FILENAME_MDB(theAppData)
		bSuccess = False

		Try
			If File.Exists(szClipboardMDB) Then File.Delete(szClipboardMDB)

			If CAccessDB.CreateMDB(szClipboardMDB) = False Then
				Return False ' FAILED TO CREATE MDB
			End If

			theCAccessDB = New CAccessDB(szClipboardMDB)
			If theCAccessDB.Open Then
				' bSuccess turns True only when Open succeeds and the process returns True; if
				' Open fails the newly created file stays on disk and False is returned.
				bSuccess = SAVE_CLIPBOARD_MDB_PROCESS(theAppData, theCAccessDB)
			End If

		Catch exThrown As Exception
		Finally
			If theCAccessDB IsNot Nothing Then
				theCAccessDB.Close()
				theCAccessDB = Nothing
			End If
		End Try

		Return bSuccess
	End Function

	''' <summary>
	''' Creates the Clipboard table, then inserts one row per ticket in list order, storing sticky
	''' as 1 or 0 and the DataSet as text from HelperFunc.DataSetToString. It returns True unless an
	''' exception escapes, which SAVE_CLIPBOARD_MDB then turns into False.
	''' </summary>
	Public Function SAVE_CLIPBOARD_MDB_PROCESS( _
					ByRef theAppData As AppData, _
					ByRef theMDB As CAccessDB _
				) As Boolean

		Dim CCT As CClipboardTicket
		Dim sb As StringBuilder
		Dim szSQL As String

		sb = New StringBuilder(2048)

		' The builder is reused, and setting Length to 0 empties it before each statement.
		sb.Length = 0
		sb.Append("CREATE TABLE [Clipboard] (")
		sb.Append(" [tid] INT")
		sb.Append(", [sticky] YESNO")
		sb.Append(", [dataset] MEMO")
		sb.Append(")")
		szSQL = sb.ToString
		theMDB.EXEC(szSQL)

		For Each CCT In m_DATA_CLIPBOARD

			sb.Length = 0
			sb.Append("INSERT INTO [Clipboard] ( [tid], [sticky], [dataset] ) VALUES ( ")
			sb.AppendFormat("{0}", CCT.m_nTID)
			sb.AppendFormat(", {0}", IIf(CCT.m_bKeepOnClipboard, 1, 0))
			sb.Append(", '")
			sb.Append(HelperFunc.DataSetToString(CCT.m_DataSet).Replace("'", "''")) ' don't forget to replace undelimited apostrophe's with an sql escape of two ('')
			sb.Append("'")
			sb.Append(" )")
			szSQL = sb.ToString
			theMDB.EXEC(szSQL)
		Next

		Return True
	End Function

	''' <summary>
	''' Returns a CClipboard in every outcome: empty when the file is missing or cannot be opened,
	''' partly filled if reading stops midway. Errors go to the user through MsgBox rather than to
	''' the caller.
	''' </summary>
	Public Shared Function LOAD_CLIPBOARD_MDB(ByRef theAppData As AppData) As CClipboard
		Dim theCAccessDB As CAccessDB = Nothing
		Dim theLoaded As CClipboard = Nothing
		Dim szClipboardMDB As String
		Dim bSuccess As Boolean

		bSuccess = False

		Try
			theLoaded = New CClipboard()
			szClipboardMDB = CClipboard.CLIPBOARD_FILENAME_MDB(theAppData)
			If File.Exists(szClipboardMDB) Then
				theCAccessDB = New CAccessDB(szClipboardMDB)
				If theCAccessDB.Open Then
					' Fills theLoaded in place; rows that fail are reported and skipped inside the
					' process.
					LOAD_CLIPBOARD_MDB_PROCESS(theCAccessDB, theLoaded)
				Else
					MsgBox(String.Format("Error Loading Saved Clipboard Ticket(s)!{0}{0}Filename: {1}", vbCrLf, szClipboardMDB), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly)
				End If
			End If
		Catch exThrown As Exception
			MsgBox(String.Format("Error Loading Saved Clipboard Ticket(s)!{0}{0}Filename: {1}{0}{0}Error: {2}", vbCrLf, szClipboardMDB, exThrown.Message), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly)
		Finally
			' Checking IsOpen means Close is called only on a database that actually opened.
			If theCAccessDB IsNot Nothing AndAlso theCAccessDB.IsOpen Then
				theCAccessDB.Close()
			End If
		End Try

		Return theLoaded
	End Function

	''' <summary>
	''' Reads the rows written by SAVE_CLIPBOARD_MDB_PROCESS, rebuilds each ticket's DataSet from
	''' the stored text and adds it with its sticky flag. A per-row Try reports and skips a bad row,
	''' such as a failed conversion, unreadable dataset text or a duplicate id, so the rest still
	''' load; a failure to fetch the table is rethrown to LOAD_CLIPBOARD_MDB.
	''' </summary>
	Private Shared Sub LOAD_CLIPBOARD_MDB_PROCESS(ByRef theMDB As CAccessDB, ByRef CC As CClipboard)

		Dim DT As DataTable
		Dim dr As DataRow
		Dim bSticky As Boolean
		Dim nTID As Integer
		Dim szError As String
		Dim szSQL As String
		Dim DS As DataSet
		Dim theDS As DataSet
		Dim szXML As String
		Dim CCT As CClipboardTicket

		szSQL = "SELECT * FROM [Clipboard]"

		DS = Nothing
		theDS = Nothing

		Try
			' If GetDataSet returns Nothing, the Tables access below throws and the outer Catch
			' passes it on.
			DS = theMDB.GetDataSet(szSQL, szError)
			With DS.Tables(0) ' Get DataTable of Clipboard DS

				For Each dr In .Rows
					Try
						nTID = CType(dr.Item("tid"), Integer)
						bSticky = CType(dr.Item("sticky"), Boolean)
						szXML = CType(dr.Item("dataset"), String)

						theDS = HelperFunc.DataSetFromString(szXML)
						' The constructor adds the STATUS and RESPONSES relations, so the restored
						' DataSet must contain the Ticket, Ticket_Status and Ticket_Responses
						' tables with tid columns.
						CCT = New CClipboardTicket(nTID, theDS)
						CCT.m_bKeepOnClipboard = bSticky
						CC.AddTicket(CCT)
					Catch exThrow As Exception
						MsgBox(String.Format("Error Loading Saved Clipboard Ticket!{0}{0}Ticket ID: {1}{0}{0}Error: {2}", vbCrLf, nTID, exThrow.Message), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly)
					End Try
				Next

			End With
		Catch exThrow As Exception
			Throw
		End Try
	End Sub

	''' <summary>
	''' Shared: it serializes theAppData.m_CLIPBOARD, so every ticket and its DataSet must be
	''' serializable. Returns False on any failure.
	''' </summary>
	Public Shared Function SAVE_CLIPBOARD(ByRef theAppData As AppData) As Boolean
		Dim sFile As Stream = Nothing
		Dim bfWriter As BinaryFormatter = Nothing
		Dim bSaveOK As Boolean

		bSaveOK = True

		Dim szClipboardFilename As String

		szClipboardFilename = CClipboard.CLIPBOARD_FILENAME(theAppData)

		Try
			If File.Exists(szClipboardFilename) Then File.Delete(szClipboardFilename)

			sFile = New FileStream(szClipboardFilename, FileMode.Create)
			bfWriter = New BinaryFormatter()
			bfWriter.Serialize(sFile, theAppData.m_CLIPBOARD)
			' Closing and clearing sFile inside the Try marks success; the block below closes the
			' stream only when an exception left it open.
			sFile.Close()
			sFile = Nothing

		Catch ex As Exception
			bSaveOK = False
		End Try

		If sFile IsNot Nothing Then
			Try
				sFile.Close()
			Catch ex As Exception
				' Do Nothing
			End Try
		End If

		' A partly written file is deleted so LOAD_CLIPBOARD cannot read a truncated one; errors
		' from that delete are ignored.
		If bSaveOK = False Then
			Try
				If File.Exists(szClipboardFilename) Then File.Delete(szClipboardFilename)
			Catch ex As Exception
			End Try
		End If

		Return bSaveOK
	End Function

	''' <summary>
	''' Never returns Nothing: a missing or unreadable file yields a new empty clipboard, the latter
	''' after a MsgBox.
	''' </summary>
	Public Shared Function LOAD_CLIPBOARD(ByRef theAppData As AppData) As CClipboard
		Dim sFile As Stream = Nothing
		Dim bfReader As BinaryFormatter = Nothing

		Dim szClipboardFilename As String
		Dim theLoadClipboard As CClipboard

		szClipboardFilename = CClipboard.CLIPBOARD_FILENAME(theAppData)

		theLoadClipboard = Nothing
		If File.Exists(szClipboardFilename) = False Then
			Return New CClipboard() ' fresh clipboard
		End If

		Try
			sFile = New FileStream(szClipboardFilename, FileMode.Open)
			bfReader = New BinaryFormatter()
			theLoadClipboard = bfReader.Deserialize(sFile)
			sFile.Close()
			sFile = Nothing

		Catch ex As Exception
			MsgBox(String.Format("Error Loading Saved Clipboard Ticket(s)!{0}{0}Filename: {1}{0}{0}Error: {2}", vbCrLf, szClipboardFilename, ex.Message), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly)
			theLoadClipboard = Nothing
		End Try

		If sFile IsNot Nothing Then
			Try
				sFile.Close()
			Catch ex As Exception
				' Do Nothing
			End Try
		End If

		If theLoadClipboard Is Nothing Then
			Return New CClipboard() ' fresh clipboard
		End If

		Return theLoadClipboard
	End Function

End Class

''' <summary>
''' Holds one ticket's DataSet with its id and sticky flag, and owns that DataSet: Dispose and
''' UpdateDataSet dispose it.
''' </summary>
<Serializable()> _
Public Class CClipboardTicket
	Implements IDisposable

	Public m_nTID As Integer
	Public m_DataSet As DataSet = Nothing
	''' <summary>
	''' Stored as the sticky column by SAVE_CLIPBOARD_MDB_PROCESS; the constructor starts it False.
	''' </summary>
	Public m_bKeepOnClipboard As Boolean

	''' <summary>
	''' The DataSet is kept as passed and then changed by SET_RELATIONS, which adds relations to it.
	''' </summary>
	Public Sub New(ByVal nTID As Integer, ByRef DS As DataSet)
		m_nTID = nTID
		m_DataSet = DS
		m_bKeepOnClipboard = False
		SET_RELATIONS()
	End Sub

	''' <summary>
	''' Disposes the old DataSet before taking the new one, so anything else still holding the old
	''' one is left with a disposed object.
	''' </summary>
	Public Sub UpdateDataSet(ByRef DS As DataSet)
		If m_DataSet IsNot Nothing Then
			m_DataSet.Dispose()
			m_DataSet = Nothing
		End If
		m_DataSet = DS
		SET_RELATIONS()
	End Sub

	''' <summary>
	''' Adds the STATUS and RESPONSES relations from Ticket.tid to the tid columns of Ticket_Status
	''' and Ticket_Responses; UpdateStatusRow and UpdateResponseRow look them up by those names. It
	''' is skipped when the DataSet already has any relation, so repeat calls add nothing. By
	''' default ADO.NET also creates constraints, so Ticket.tid must be unique and each child tid
	''' must match a ticket row.
	''' </summary>
	Private Sub SET_RELATIONS()

		With m_DataSet
			If .Relations.Count = 0 Then

				Dim DT_TICKET As DataTable
				Dim DT_STATUS As DataTable
				Dim DT_RESPONSE As DataTable

				Dim DR_STATUS As DataRelation
				Dim DR_RESPONSE As DataRelation

				DT_TICKET = .Tables(ViewTicketDataSetTable.Ticket)
				DT_STATUS = .Tables(ViewTicketDataSetTable.Ticket_Status)
				DT_RESPONSE = .Tables(ViewTicketDataSetTable.Ticket_Responses)

				DR_STATUS = New DataRelation("STATUS", DT_TICKET.Columns("tid"), DT_STATUS.Columns("tid"))
				DR_RESPONSE = New DataRelation("RESPONSES", DT_TICKET.Columns("tid"), DT_RESPONSE.Columns("tid"))

				.Relations.Add(DR_STATUS)
				.Relations.Add(DR_RESPONSE)
			End If
		End With

	End Sub

	''' <summary>
	''' nTable is used as a table position, so the enum values must match the DataSet's table order.
	''' </summary>
	Public Function GetTable(ByVal nTable As ViewTicketDataSetTable) As DataTable
		Return m_DataSet.Tables(nTable)
	End Function

	''' <summary>
	''' Returns Nothing when the Ticket table is empty or has more than one row.
	''' </summary>
	Public Function GetTicketDataRow() As DataRow
		Dim DT As DataTable

		DT = GetTable(ViewTicketDataSetTable.Ticket)
		If DT Is Nothing Then
			Return Nothing
		End If
		If DT.Rows.Count <> 1 Then
			Return Nothing
		End If

		Return DT.Rows(0)
	End Function

#Region " IDisposable Support "
	''' <summary>
	''' Releases only the DataSet and sets it to Nothing, so a second call does nothing and later
	''' GetTable calls fail.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If m_DataSet Is Nothing = False Then
			m_DataSet.Dispose()
			m_DataSet = Nothing
		End If
	End Sub
#End Region

	''' <summary>
	''' Returns ticket_body from the single Ticket_Text row, or a fixed error text rather than
	''' Nothing when that table lacks exactly one row.
	''' </summary>
	Public Function GetTicketText() As String
		Dim dt As DataTable
		Dim dr As DataRow

		dt = GetTable(ViewTicketDataSetTable.Ticket_Text)
		If dt Is Nothing = False Then
			If dt.Rows.Count = 1 Then
				dr = dt.Rows(0)
				If dr Is Nothing = False Then
					Return CStr(dr.Item("ticket_body"))
				End If
			End If
		End If

		Return "** INTERNAL ERROR: Failed to get Ticket Data"
	End Function

	''' <summary>
	''' Joins non-empty parts as "address street, place, state"; the address is dropped when there
	''' is no street. Example: address "12", street "Main St", place "Town", state "" gives "12 Main
	''' St, Town", while "12" with no street gives "Town". Returns "" without a single ticket row.
	''' </summary>
	Public Function GetTicketAddress() As String
		Dim DT As DataTable
		Dim DR As DataRow
		Dim CT As CTickets
		Dim sb As System.Text.StringBuilder

		DT = GetTable(ViewTicketDataSetTable.Ticket)
		If DT Is Nothing Then Return ""
		If DT.Rows.Count <> 1 Then Return ""

		DR = DT.Rows(0)
		If DR Is Nothing Then Return ""

		CT = New CTickets(DR)

		sb = New System.Text.StringBuilder(64)

		If CT.m_address.Length > 0 Then
			If CT.m_street.Length > 0 Then
				sb.Append(CT.m_address)
				sb.Append(" ")
				sb.Append(CT.m_street)
			End If
		ElseIf CT.m_street.Length > 0 Then
			sb.Append(CT.m_street)
		End If

		If CT.m_place.Length > 0 Then
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(CT.m_place)
		End If

		If CT.m_state.Length > 0 Then
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(CT.m_state)
		End If

		Return sb.ToString
	End Function

	''' <summary>
	''' Copies stage, updated and updated_by into the ticket's status row via the STATUS relation;
	''' returns False unless there is exactly one ticket row and exactly one status row.
	''' </summary>
	Public Function UpdateStatusRow(ByRef DR_STATUS As DataRow) As Boolean
		Dim DR_TICKET As DataRow
		Dim DRC_STATUS() As DataRow
		Dim DR As DataRow

		DR_TICKET = GetTicketDataRow()
		If DR_TICKET Is Nothing Then
			Return False
		End If

		DRC_STATUS = DR_TICKET.GetChildRows("STATUS")
		If DRC_STATUS Is Nothing Then
			Return False
		End If
		If DRC_STATUS.Length <> 1 Then
			Return False
		End If

		DR = DRC_STATUS(0)

		DR.Item("stage") = DR_STATUS.Item("stage")
		DR.Item("updated") = DR_STATUS.Item("updated")
		DR.Item("updated_by") = DR_STATUS.Item("updated_by")

		Return True
	End Function

	''' <summary>
	''' Copies the editable columns from DR_RESP onto the RESPONSES child row with the same id,
	''' updating only the first match. It never adds a row: False means no ticket row, no responses,
	''' or no matching id.
	''' </summary>
	Public Function UpdateResponseRow(ByRef DR_RESP As DataRow) As Boolean
		Dim DR_TICKET As DataRow
		Dim DRC_RESPONSE() As DataRow
		Dim DR As DataRow

		DR_TICKET = GetTicketDataRow()
		If DR_TICKET Is Nothing Then
			Return False
		End If

		DRC_RESPONSE = DR_TICKET.GetChildRows("RESPONSES")
		If DRC_RESPONSE Is Nothing Then
			Return False
		End If
		If DRC_RESPONSE.Length = 0 Then
			Return False
		End If

		For Each DR In DRC_RESPONSE
			If CType(DR.Item("id"), Integer) = CType(DR_RESP.Item("id"), Integer) Then
				DR.Item("stage") = DR_RESP.Item("stage")
				DR.Item("locator") = DR_RESP.Item("locator")
				DR.Item("response_code") = DR_RESP.Item("response_code")
				DR.Item("date_located") = DR_RESP.Item("date_located")
				DR.Item("work_done") = DR_RESP.Item("work_done")
				DR.Item("remarks") = DR_RESP.Item("remarks")
				DR.Item("work_done_type") = DR_RESP.Item("work_done_type")
				DR.Item("work_done_feet") = DR_RESP.Item("work_done_feet")
				DR.Item("work_done_count") = DR_RESP.Item("work_done_count")
				DR.Item("updated") = DR_RESP.Item("updated")
				DR.Item("updated_by") = DR_RESP.Item("updated_by")
				Return True
			End If
		Next

		Return False
	End Function

End Class
