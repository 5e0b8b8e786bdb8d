' Polls the current user's print queue on the server in the background and prints each queued
' ticket on the printer chosen in the user options. Start stores a parameter object shared with
' the caller and runs Run on a new thread. Run loops until the stop flag is set. Each pass it
' sleeps in one-second steps that the check-queue flag can cut short, then fetches queue entries.
' For each entry it loads the ticket's six result sets into a CAutoPrintTicketData, prints it
' through one reused PrintDocument, and reports the entry's id back through a stored procedure.
' The ticket is handed to the PrintPage handler through instance fields set just before Print. A
' StringReader kept in a field carries the body text across page breaks. Started, status and
' stopped events are all raised on the worker thread.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Threading
''' <summary>
''' Shared between the caller and the worker thread. The caller sets the two flags, and the worker
''' reads them.
''' </summary>
Public Class CAutoPrintThreadParam
	''' <summary>
	''' Read only at the top of each loop pass in Run, so stopping waits for the current sleep (up
	''' to 120 s) and any printing to finish.
	''' </summary>
	Public m_bSTOP As Boolean
	''' <summary>
	''' Checked once a second during Run's sleep. The worker clears it and polls the queue at once.
	''' </summary>
	Public m_bCheckQueue As Boolean

	'==
	Public m_AppData As AppData = Nothing
	'==
	Public Sub New()
		Me.m_AppData = Nothing
		Me.m_bSTOP = False
		Me.m_bCheckQueue = False
	End Sub
	'==
	Public Sub New(ByRef theAppData As AppData)
		' Keeps the caller's AppData, which the worker uses for options, the CID, the user name
		' and every query.
		Me.m_AppData = theAppData
		Me.m_bSTOP = False
		Me.m_bCheckQueue = False
	End Sub
End Class

'==
Public Class CAutoPrintTicketData
	Public m_ticket As String
	Public m_revision As String
	Public m_state As String
	Public m_county As String
	Public m_place As String
	Public m_address As String
	Public m_street As String
	Public m_ticket_body As String

	Public m_ARR_Ticket_History As New ArrayList(16)
	Public m_ARR_Ticket_Responses As New ArrayList(16)
	Public m_ARR_Ticket_Notes As New ArrayList(4)

	Public m_szPRINT_TEXT As String = Nothing
	'================
	Public Sub New(ByRef DS As DataSet)
		Dim ROW_TMP As DataRow
		Dim ROW_Ticket As DataRow = DS.Tables(0).Rows(0)
		Dim ROW_Ticket_Text As DataRow = DS.Tables(1).Rows(0)
		Dim DT_Ticket_History As DataTable = DS.Tables(2)
		Dim ROW_Ticket_Status As DataRow = DS.Tables(3).Rows(0)
		Dim DT_Ticket_Responses As DataTable = DS.Tables(4)
		Dim DT_Ticket_Notes As DataTable = DS.Tables(5)

		' These implicit conversions to String throw if a column holds DBNull.
		m_ticket = ROW_Ticket.Item("ticket")
		m_revision = ROW_Ticket.Item("revision")
		m_state = ROW_Ticket.Item("state")
		m_county = ROW_Ticket.Item("county")
		m_place = ROW_Ticket.Item("place")
		m_address = ROW_Ticket.Item("address")
		m_street = ROW_Ticket.Item("street")
		m_ticket_body = ROW_Ticket_Text.Item("ticket_body")
		' The body that gets printed is the output of CMUtility.RemovePolygonFromTicket, given
		' this placeholder text.
		m_ticket_body = CMUtility.RemovePolygonFromTicket(m_ticket_body, "<(lat,long) points not displayed>")

		For Each ROW_TMP In DT_Ticket_History.Rows
			Me.m_ARR_Ticket_History.Add(New CTicket_History(ROW_TMP))
		Next ROW_TMP

		For Each ROW_TMP In DT_Ticket_Responses.Rows
			Me.m_ARR_Ticket_Responses.Add(New CTicket_Responses(ROW_TMP))
		Next ROW_TMP

		For Each ROW_TMP In DT_Ticket_Notes.Rows
			Me.m_ARR_Ticket_Notes.Add(New CTicket_Notes(ROW_TMP))
		Next ROW_TMP

		' The print text is built once here, and PrintPage reads it for every page.
		Me.BUILD_PRINT_TEXT()
	End Sub
	'==
	Public Sub BUILD_PRINT_TEXT()
		' Only the ticket body goes into the print text. The history, response and note lists are
		' loaded but not printed.
		Dim SB As New System.Text.StringBuilder(4096)
		SB.Append(m_ticket_body)
		m_szPRINT_TEXT = SB.ToString()
	End Sub


End Class


'==
Public Class CAutoPrintThread
	''' <summary>
	''' WithEvents lets the Handles clauses below attach to the instance created in Run. That one
	''' document serves every ticket for the thread's lifetime.
	''' </summary>
	Private WithEvents m_PrintDocument As PrintDocument

	Public Delegate Sub PrintThread_STARTEDEventHandler()
	Public Delegate Sub PrintThread_STOPPEDEventHandler()
	Public Delegate Sub PrintThread_STATUSEventHandler(ByVal bIdle As Boolean, ByVal szStatus As String, ByVal szTooltip As String)

	Public Event PrintThread_STATUS As PrintThread_STATUSEventHandler
	Public Event PrintThread_STOPPED As PrintThread_STOPPEDEventHandler
	Public Event PrintThread_STARTED As PrintThread_STARTEDEventHandler

	Private m_Thread As Thread

	Private m_PARAM As CAutoPrintThreadParam = Nothing

	Private m_PrintBrush As SolidBrush = Nothing
	Private m_PrintFont As Font = Nothing
	Private m_PrintHeaderFont As Font = Nothing
	Private m_BlackPen As Pen = Nothing

	Private m_szDebugErrorlogFilename As String = "C:\TEMP\ERRLOG_AUTOPRINT.TXT"

	Private m_StringFormat As StringFormat = Nothing
	'==
	Public Sub Start(ByVal theParam As CAutoPrintThreadParam)
		'==
		m_PARAM = theParam
		'==
		Dim OurThreadStart As New ThreadStart(AddressOf Me.Run)
		'==
		m_Thread = New Thread(OurThreadStart)
		m_Thread.Name = "CAutoPrintThread"
		'==
		m_Thread.Start()

	End Sub
	'==
	Public Sub Run()
		' Handlers run on this worker thread, so any UI work they do must be marshalled to the UI
		' thread.
		RaiseEvent PrintThread_STARTED()

		'==
		m_PrintBrush = New SolidBrush(Color.Black)
		' These drawing objects live for the whole loop and are disposed only after it ends.
		m_PrintFont = New Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point)
		m_PrintHeaderFont = New Font("Courier New", 10, FontStyle.Bold, GraphicsUnit.Point)
		m_BlackPen = New Pen(Color.Black)
		m_StringFormat = New StringFormat()

		m_PrintDocument = New PrintDocument()
		' StandardPrintController prints without showing a progress dialog.
		m_PrintDocument.PrintController = New StandardPrintController()

		'==
		Dim I As Integer
		' Number of one-second sleeps before the next queue check. Example: after printing a batch
		' it is 5, so the next poll comes about 5 s later; an empty queue waits 60 s, a failed
		' query 15 s, and disabled or error 120 s.
		Dim ITERS As Integer = 15
		Dim iMAX_ASSUMED As Integer = 0
		Dim ARR_PrintQueue As New ArrayList(32)

		While Not m_PARAM.m_bSTOP
			Try
				' Auto-printing is on only when the option's value is exactly "1".
				If m_PARAM.m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL) = "1" Then
					RaiseEvent PrintThread_STATUS(True, "Idle", "Auto-Printing (Idle)")
				Else
					RaiseEvent PrintThread_STATUS(True, "Disabled", "Auto-Printing (Disabled)")
				End If
				'==
				For I = 1 To ITERS
					' Sleeping in one-second steps lets m_bCheckQueue wake the worker within about
					' a second.
					Thread.Sleep(1000)
					If m_PARAM.m_bCheckQueue Then
						m_PARAM.m_bCheckQueue = False
						Exit For
					End If
				Next I
				'=
				If m_PARAM.m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL) = "1" Then
					' GetPrintQueue appends to the list, so it must be emptied first or entries
					' would print twice.
					ARR_PrintQueue.Clear()
					If (Me.GetPrintQueue(ARR_PrintQueue)) Then
						If (ARR_PrintQueue.Count > 0) Then
							Me.PRINT_TICKET_QUEUE(ARR_PrintQueue)
							ITERS = 5
						Else
							ITERS = 60
						End If
					Else
						ITERS = 15
					End If
				Else
					RaiseEvent PrintThread_STATUS(True, "Disabled", "Auto-Printing (Disabled)")
					ITERS = 120
				End If
				'=
			Catch EX As Exception
				' Any exception in a pass is reported and the loop keeps going after a 120 s
				' back-off, so one failure does not end the thread.
				RaiseEvent PrintThread_STATUS(True, "Error", "Auto-Printing (Error: " & EX.Message & ")")
				ITERS = 120
			End Try
		End While

		' Reached only after m_bSTOP ends the loop. STOPPED is raised after disposal.
		m_PrintDocument.Dispose()
		m_StringFormat.Dispose()
		m_BlackPen.Dispose()
		m_PrintHeaderFont.Dispose()
		m_PrintFont.Dispose()
		m_PrintBrush.Dispose()

		RaiseEvent PrintThread_STOPPED()
	End Sub
	'==
	Private Function GetPrintQueue(ByRef ARR_PrintQueue As ArrayList) As Boolean
		Dim DS_RESULTS As DataSet = Nothing
		Dim DT As DataTable = Nothing
		Dim ROW As DataRow = Nothing
		Dim PQE As CPrintQueueEntry = Nothing
		Dim szQ As String
		Dim szErrorMsg As String

		'==
		szQ = String.Format("WTM_GET_UserPrintQueue {0},'{1}'", _
			m_PARAM.m_AppData.CID, Replace(m_PARAM.m_AppData.ServerUsername, "'", "''"))
		'==
		DS_RESULTS = m_PARAM.m_AppData.LANLETRA_GetDataSet(szQ, False, szErrorMsg)
		' A False result makes Run retry after 15 s instead of treating the queue as empty.
		If Not CMUtility.ValidateDataset(DS_RESULTS) Then
			If DS_RESULTS IsNot Nothing Then
				DS_RESULTS.Dispose()
				DS_RESULTS = Nothing
			End If
			'=
			Return False
		End If
		'=
		DT = DS_RESULTS.Tables(0)
		' One CPrintQueueEntry per row of the first table, appended in row order, which is also
		' the print order.
		For Each ROW In DT.Rows
			PQE = New CPrintQueueEntry(ROW)
			ARR_PrintQueue.Add(PQE)
		Next ROW
		'=
		ROW = Nothing
		'=
		DT = Nothing
		'=
		DS_RESULTS.Dispose()
		' True with zero entries means an empty queue, which Run answers with a 60 s wait.
		Return True
	End Function
	'==
	Private Sub PRINT_TICKET_QUEUE(ByRef ARR_PrintQueue As ArrayList)
		Dim ITER As Integer = 0
		'==
		Dim PQE As CPrintQueueEntry = Nothing
		Dim szPrintStatus As String
		Dim szPrintTooltip As String
		'==
		Dim TPD As CAutoPrintTicketData = Nothing

		' ITER is 1-based for the status text. For example, the second of five entries shows
		' "Printing 2/5".
		For Each PQE In ARR_PrintQueue
			ITER += 1
			'==
			szPrintStatus = String.Format("Printing {0}/{1}", ITER, ARR_PrintQueue.Count)
			szPrintTooltip = String.Format("Loading Ticket {0}/{1} [{2}]", ITER, ARR_PrintQueue.Count, PQE.m_loc_account)
			RaiseEvent PrintThread_STATUS(False, szPrintStatus, szPrintTooltip)
			'=
			TPD = HELPER_LOAD_TICKET(PQE)
			' If the ticket fails to load, nothing is printed and the entry is not reported back.
			If TPD IsNot Nothing Then
				szPrintTooltip = String.Format("Print Ticket {0}-{1} [{2}]", TPD.m_ticket, TPD.m_revision, PQE.m_loc_account)
				RaiseEvent PrintThread_STATUS(False, szPrintStatus, szPrintTooltip)
				' The entry is reported back only after Print returns without throwing. A failed
				' print leaves it untouched.
				If Me.HELPER_PRINT_TICKET(PQE, TPD) Then
					Me.HELPER_UPDATE_PRINT_QUEUE_STATUS(PQE)
				Else

				End If
			End If
			TPD = Nothing

		Next PQE
	End Sub
	'==
	Private Function HELPER_PRINT_TICKET(ByRef PQE As CPrintQueueEntry, ByRef TPD As CAutoPrintTicketData) As Boolean
		Dim bSUCCESS As Boolean = False
		' If the printer name fails CMUtility.ValidatePrinter, the print returns False before
		' anything is sent.
		Dim szPrinter As String = m_PARAM.m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_PRINTER)

		If Not CMUtility.ValidatePrinter(szPrinter) Then
			Return False
		End If

		Thread.Sleep(100)
		m_PrintDocument.PrinterSettings.PrinterName = szPrinter

		'=
		m_PrintDocument.DocumentName = String.Format("{0} Ticket {1}-{2} {3}", PQE.m_loc_account, TPD.m_ticket, TPD.m_revision, PQE.m_tid)
		Try
			' PrintPage reads these fields, so they must be set before Print. Clearing the reader
			' makes the first page open a new reader on this ticket's text.
			m_TEMP_PQE = PQE
			m_TEMP_TPD = TPD
			m_TEMP_PrintStringReader = Nothing
			Thread.Sleep(1250)
			' Print raises BeginPrint, QueryPageSettings and PrintPage (repeated while
			' HasMorePages is set), then EndPrint, all on this thread before it returns.
			m_PrintDocument.Print()
			m_TEMP_PQE = Nothing
			m_TEMP_TPD = Nothing
			'=
			bSUCCESS = True
		Catch EX As Exception
		End Try

		' An exception from Print is swallowed here and turned into False.
		Return bSUCCESS
	End Function
	'==
	Private Function HELPER_UPDATE_PRINT_QUEUE_STATUS(ByRef PQE As CPrintQueueEntry) As Boolean
		Dim DS_RESULTS As DataSet
		Dim szQ As String
		Dim szErrorMsg As String

		'==
		szQ = String.Format("EXEC WTM_SET_QueuePrintEntry {0},'{1}',{2},1", m_PARAM.m_AppData.CID, Replace(m_PARAM.m_AppData.ServerUsername, "'", "''"), PQE.m_id)
		'==
		DS_RESULTS = m_PARAM.m_AppData.LANLETRA_GetDataSet(szQ, False, szErrorMsg)

		' Only the procedure's side effect matters, so any result set is just disposed.
		If DS_RESULTS IsNot Nothing Then
			DS_RESULTS.Dispose()
			DS_RESULTS = Nothing
		End If

		' Always returns True, whatever the procedure did.
		Return True
	End Function
	'==
	Private Function HELPER_LOAD_TICKET(ByRef PQE As CPrintQueueEntry) As CAutoPrintTicketData
		Dim SB As New System.Text.StringBuilder(2048)
		'=
		Dim cid As Integer
		Dim tid As Integer
		Dim bSuccess As Boolean = True
		Dim szQ As String
		Dim szError As String
		Dim DS_LOADED As DataSet = Nothing
		Dim RET As CAutoPrintTicketData = Nothing

		'=
		cid = m_PARAM.m_AppData.CID
		' Both ids are integers, so they can be formatted directly into the six-statement batch.
		' The statement order fixes the table indexes that CAutoPrintTicketData reads.
		tid = PQE.m_tid
		'=
		SB.AppendFormat("SELECT * FROM [Tickets] WHERE [cid] = {0} AND [tid] = {1};", cid, tid)						'[0]
		SB.AppendFormat("SELECT * FROM [Ticket_Text] WHERE [cid] = {0} AND [tid] = {1};", cid, tid)				'[1]
		SB.AppendFormat("SELECT * FROM [Ticket_History] WHERE [cid] = {0} AND [tid] = {1} ORDER BY [posted];", cid, tid)				'[2]
		SB.AppendFormat("SELECT * FROM [Ticket_Status] WHERE [cid] = {0} AND [tid] = {1};", cid, tid)				'[3]
		SB.AppendFormat("SELECT * FROM [Ticket_Responses] WHERE [cid] = {0} AND [tid] = {1} ORDER BY [member_code];", cid, tid)				'[4]
		SB.AppendFormat("SELECT * FROM [Ticket_Notes] WHERE [cid] = {0} AND [tid] = {1} ORDER BY [created];", cid, tid)				'[5]
		'=
		szQ = SB.ToString()
		'=
		DS_LOADED = m_PARAM.m_AppData.LANLETRA_GetDataSet(szQ, False, szError)
		' Rejects an invalid dataset, a table count other than six, or an empty table 0, 1 or 3.
		' History, responses and notes may be empty.
		If Not CMUtility.ValidateDataset(DS_LOADED) Then
			bSuccess = False
		ElseIf DS_LOADED.Tables.Count <> 6 Then
			bSuccess = False
		ElseIf DS_LOADED.Tables(0).Rows.Count = 0 OrElse DS_LOADED.Tables(1).Rows.Count = 0 OrElse DS_LOADED.Tables(3).Rows.Count = 0 Then
			bSuccess = False
		End If
		'=
		If Not bSuccess Then
			If DS_LOADED IsNot Nothing Then
				DS_LOADED.Dispose()
				DS_LOADED = Nothing
			End If
			'=
			Return Nothing
		End If
		'=
		RET = New CAutoPrintTicketData(DS_LOADED)

		'=
		DS_LOADED.Dispose()
		' The dataset is disposed here, after the constructor has finished reading it.
		DS_LOADED = Nothing

		'=
		Return RET

	End Function
	'==
	Private Sub PrintDocument_QueryPageSettings(ByVal sender As Object, ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs) Handles m_PrintDocument.QueryPageSettings
		' Margin options map a choice n to (n-1)*25 hundredths of an inch. Example: 3 gives 50,
		' half an inch; 1 gives 0. Left and right accept 1 to 5, top and bottom 1 to 12. Empty or
		' out-of-range values keep the printer's default, and non-numeric text makes Integer.Parse
		' throw.
		Dim szTMP As String
		Dim ITMP As Integer

		'=
		szTMP = m_PARAM.m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_LEFT)
		If (szTMP.Length > 0) Then
			ITMP = Integer.Parse(szTMP)
			If (ITMP > 0) And (ITMP <= 5) Then
				e.PageSettings.Margins.Left = (ITMP - 1) * 25
			End If
		End If

		'==
		szTMP = m_PARAM.m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_RIGHT)
		If szTMP.Length > 0 Then
			ITMP = Integer.Parse(szTMP)
			If (ITMP > 0) And (ITMP <= 5) Then
				e.PageSettings.Margins.Right = (ITMP - 1) * 25
			End If
		End If
		'==
		szTMP = m_PARAM.m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_TOP)
		If (szTMP.Length > 0) Then
			ITMP = Integer.Parse(szTMP)
			If (ITMP > 0) And (ITMP <= 12) Then
				e.PageSettings.Margins.Top = (ITMP - 1) * 25
			End If
		End If
		'=
		szTMP = m_PARAM.m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_BOTTOM)
		If szTMP.Length > 0 Then
			ITMP = Integer.Parse(szTMP)
			If (ITMP > 0) And (ITMP <= 12) Then
				e.PageSettings.Margins.Bottom = (ITMP - 1) * 25
			End If
		End If

	End Sub

	'==
	Private m_TEMP_PQE As CPrintQueueEntry = Nothing
	''' <summary>
	''' Hand-off fields for PrintPage. The reader survives between PrintPage calls so each page
	''' resumes where the last one stopped.
	''' </summary>
	Private m_TEMP_TPD As CAutoPrintTicketData = Nothing
	Private m_TEMP_PrintStringReader As System.IO.StringReader = Nothing
	'==
	Private Sub PrintDocument_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles m_PrintDocument.BeginPrint
		' Together with the 100 ms and 1250 ms sleeps in HELPER_PRINT_TICKET and EndPrint's 750
		' ms, each ticket spends 2850 ms sleeping.
		Thread.Sleep(750)
	End Sub
	'=
	Private Sub m_PrintDocument_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles m_PrintDocument.EndPrint
		If e.Cancel Then
		End If
		'==
		Thread.Sleep(750)

	End Sub
	'==
	Private Sub PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles m_PrintDocument.PrintPage
		' Applies the Mono text scaling before anything is drawn. The lines below set it aside and
		' restore it around the rule.
		CMUtility.ScalePrintTextForMono(sender, e)
		Dim bEOF As Boolean
		Dim bFirstSection As Boolean = True
		'==
		If m_TEMP_PrintStringReader Is Nothing Then
			bFirstSection = True
			m_TEMP_PrintStringReader = New System.IO.StringReader(m_TEMP_TPD.m_szPRINT_TEXT)
		Else
			bFirstSection = False
		End If


		Dim iLineNo As Integer = 0
		Dim nLinesPerPage As Single = 0
		Dim mySizeF_LOC As SizeF
		Dim mySizeF_PLACE As SizeF
		Dim mySizeF_ADDRESS As SizeF
		Dim mySize_ID As SizeF

		Dim nLongestLabelWidth As Single

		Dim szTmp As String = Nothing
		Dim nCurrentY As Single = 0

		Dim nTopOfPage As Single

		Dim nLeftMargin As Single = e.MarginBounds.Left

		nTopOfPage = e.MarginBounds.Top



		szTmp = Nothing
		bEOF = False

		'===
		Dim fontHeight As Single = m_PrintFont.GetHeight(e.Graphics)
		' The three-line header is rebuilt and drawn on every page, not only the first.
		Dim szTicketData As String = String.Format("{0} ({1}, {2})", m_TEMP_TPD.m_place, m_TEMP_TPD.m_county, m_TEMP_TPD.m_state).Trim()
		Dim szTicketData2 As String = String.Format("{0} {1}", m_TEMP_TPD.m_address, m_TEMP_TPD.m_street).Trim()
		Dim szTicketData3 As String = String.Format("Ticket: {0}-{1}", m_TEMP_TPD.m_ticket, m_TEMP_TPD.m_revision)


		nLinesPerPage = e.MarginBounds.Height / fontHeight

		If (nLinesPerPage < 15) Then
			nLinesPerPage = 15
		End If

		mySizeF_LOC = e.Graphics.MeasureString("Locator:", m_PrintHeaderFont)
		mySizeF_PLACE = e.Graphics.MeasureString("Place:", m_PrintHeaderFont)
		mySizeF_ADDRESS = e.Graphics.MeasureString("Address:", m_PrintHeaderFont)
		mySize_ID = e.Graphics.MeasureString(szTicketData3, m_PrintHeaderFont)
		' Labels are right-aligned against the widest label so their values line up in one column.
		nLongestLabelWidth = mySizeF_LOC.Width

		If (mySizeF_PLACE.Width > nLongestLabelWidth) Then
			nLongestLabelWidth = mySizeF_PLACE.Width
		End If
		If (mySizeF_ADDRESS.Width > nLongestLabelWidth) Then
			nLongestLabelWidth = mySizeF_ADDRESS.Width
		End If


		'=
		iLineNo = 0
		nCurrentY = nTopOfPage + iLineNo * fontHeight


		e.Graphics.DrawString("Locator:", m_PrintHeaderFont, m_PrintBrush, nLeftMargin + nLongestLabelWidth - mySizeF_LOC.Width, nCurrentY, m_StringFormat)
		e.Graphics.DrawString(m_TEMP_PQE.m_loc_account, m_PrintHeaderFont, m_PrintBrush, nLeftMargin + nLongestLabelWidth, nCurrentY, m_StringFormat)
		' The ticket number and revision are right-aligned to the right margin, on the same line
		' as the locator.
		e.Graphics.DrawString(szTicketData3, m_PrintHeaderFont, m_PrintBrush, e.MarginBounds.Right - mySize_ID.Width, nCurrentY, m_StringFormat)


		'=
		iLineNo = 1
		nCurrentY = nTopOfPage + iLineNo * fontHeight
		e.Graphics.DrawString("Place:", m_PrintHeaderFont, m_PrintBrush, nLeftMargin + nLongestLabelWidth - mySizeF_PLACE.Width, nCurrentY, m_StringFormat)
		e.Graphics.DrawString(szTicketData, m_PrintFont, m_PrintBrush, nLeftMargin + nLongestLabelWidth, nCurrentY, m_StringFormat)

		'=
		iLineNo = 2
		nCurrentY = nTopOfPage + iLineNo * fontHeight
		e.Graphics.DrawString("Address:", m_PrintHeaderFont, m_PrintBrush, nLeftMargin + nLongestLabelWidth - mySizeF_ADDRESS.Width, nCurrentY, m_StringFormat)
		e.Graphics.DrawString(szTicketData2, m_PrintFont, m_PrintBrush, nLeftMargin + nLongestLabelWidth, nCurrentY, m_StringFormat)

		'=
		iLineNo = 3
		nCurrentY = nTopOfPage + iLineNo * fontHeight + fontHeight / 2
		'= Lines need no Mono text scale.
		Dim textScale As Drawing2D.Matrix = e.Graphics.Transform : e.Graphics.ResetTransform()
		' Two lines one unit apart make a thicker rule.
		e.Graphics.DrawLine(m_BlackPen, CSng(e.MarginBounds.Left), (nCurrentY), CSng(e.MarginBounds.Right), (nCurrentY))
		e.Graphics.DrawLine(m_BlackPen, CSng(e.MarginBounds.Left), (nCurrentY + 1), CSng(e.MarginBounds.Right), (nCurrentY + 1))
		e.Graphics.Transform = textScale
		'==
		iLineNo = 4
		While iLineNo < nLinesPerPage
			szTmp = m_TEMP_PrintStringReader.ReadLine()
			' At the end of the text the reader is cleared, so the next ticket starts fresh.
			If szTmp Is Nothing Then
				bEOF = True
				m_TEMP_PrintStringReader = Nothing
				Exit While
			End If

			nCurrentY = nTopOfPage + (iLineNo * fontHeight)
			e.Graphics.DrawString(szTmp, m_PrintFont, m_PrintBrush, nLeftMargin, nCurrentY, m_StringFormat)

			iLineNo += 1
		End While

		If (Not bEOF) Then
			' Peek returning -1 catches text that ends exactly at the page's last line, so no
			' blank extra page is printed.
			If m_TEMP_PrintStringReader.Peek() = -1 Then
				bEOF = True
				m_TEMP_PrintStringReader = Nothing
			End If
		End If

		'Check if there is more text to be printed on the next page.
		e.HasMorePages = Not bEOF
	End Sub

End Class
