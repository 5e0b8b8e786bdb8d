' Prints a list of ticket rows on a background thread and reports progress and problems to the
' caller through events. Start stores the inputs and launches Run, which raises Started, calls
' PERFORM_PRINT, releases the print document and drawing objects, then raises Stopped. For each
' row, PERFORM_PRINT loads the ticket's text, status and responses in one batch and passes them to
' PRINT_TICKET. Outside archive mode it then records the print and stamps the row's STATUS child.
' PRINT_TICKET keeps the current row and data set in fields, which the PrintPage handler reads
' while the document prints.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text
Imports System.Threading

Public Class FormPrintTicketsThread
	Public Event PrintError(ByVal szErrorMessage As String)
	Public Event Started()
	Public Event Stopped(ByVal bSuccess As Boolean)
	Public Event StatusUpdate(ByVal szStatus As String)

#Region " Form/Data Variables "
	Private m_AppData As AppData = Nothing


	Private m_PrinterSettings As System.Drawing.Printing.PrinterSettings = Nothing
	Private m_TicketData As ArrayList = Nothing
	Private m_szSource As String
	Private m_bArchive As Boolean = False
#End Region

#Region " Thread Control Variables "
	''' <summary>
	''' Checked only at the top of each loop pass, so setting it from another thread stops before
	''' the next ticket, not partway through one.
	''' </summary>
	Public m_bCancel As Boolean = False
	Private m_Thread As System.Threading.Thread
	Private m_szLastError As String
#End Region

	Public Sub New()
	End Sub

	''' <summary>
	''' Returns as soon as the worker starts; the row list is enumerated and its rows updated on
	''' that worker thread.
	''' </summary>
	Public Sub Start(ByVal theAppData As AppData, ByRef PS As System.Drawing.Printing.PrinterSettings, ByRef TicketData As ArrayList, ByVal szSource As String, ByVal bArchive As Boolean)
		m_AppData = theAppData

		m_PrinterSettings = PS
		m_TicketData = TicketData
		m_szSource = szSource
		m_bArchive = bArchive


		Dim startThread As System.Threading.ThreadStart
		startThread = New System.Threading.ThreadStart(AddressOf Run)
		m_Thread = New System.Threading.Thread(startThread)
		m_Thread.Name = "FormPrintTicketsThread"
		m_Thread.Start()
	End Sub

	Public Function GetLastError() As String
		Return m_szLastError
	End Function

	Public Sub Run()
		Dim bResults As Boolean = False

		'Indicate to the caller that the thread has started...
		RaiseEvent Started()

		Try
			bResults = PERFORM_PRINT()
		Catch err As Exception
			m_szLastError = err.Message
			bResults = False
		End Try

		If (Me.m_PrintDocument IsNot Nothing) Then
			Me.m_PrintDocument.Dispose() : Me.m_PrintDocument = Nothing
		End If
		m_PrintFont.Dispose() : m_PrintHeaderFont.Dispose() : m_BlackPen.Dispose() : m_PrintBrush.Dispose()

		' False only when PERFORM_PRINT throws, because it otherwise returns True; per-ticket
		' failures arrive through PrintError instead.
		RaiseEvent Stopped(bResults)
	End Sub

	Private Function PERFORM_PRINT() As Boolean
		Dim DR As DataRow
		Dim drChildren() As DataRow
		Dim DSTicket As DataSet

		Dim tid As Integer
		Dim ndx As Integer
		Dim szSQL As String
		Dim szError As String

		Dim sb As New System.Text.StringBuilder(1024)

		ndx = 0

		Me.m_PrintDocument = New System.Drawing.Printing.PrintDocument()
		Me.m_PrintDocument.PrinterSettings = Me.m_PrinterSettings
		' StandardPrintController prints without showing the default progress dialog.
		Me.m_PrintDocument.PrintController = New System.Drawing.Printing.StandardPrintController()

		For Each DR In Me.m_TicketData
			If (m_bCancel = True) Then
				Exit For
			End If
			' Get the TID
			ndx = ndx + 1
			RaiseEvent StatusUpdate(String.Format("Loading Ticket {0}/{1}", ndx, Me.m_TicketData.Count))

			tid = CInt(DR("tid"))

			sb.Length = 0
			' In archive mode the USE statement switches the batch to the archive database. The
			' three SELECTs yield three result tables, which PRINT_TICKET requires.
			If (m_bArchive = True) Then
				sb.AppendFormat("USE [{0}];", Me.m_AppData.ArchiveDBNAME)
			End If
			sb.AppendFormat("SELECT [ticket_body] FROM [Ticket_Text] WHERE [cid]={0} AND [tid]={1};", Me.m_AppData.CID, tid)
			sb.AppendFormat("SELECT * FROM [Ticket_Status] WHERE [cid]={0} AND [tid]={1};", Me.m_AppData.CID, tid)
			sb.AppendFormat("SELECT * FROM [Ticket_Responses] WHERE [cid]={0} AND [tid]={1};", Me.m_AppData.CID, tid)
			szSQL = sb.ToString()

			szError = ""
			DSTicket = Me.m_AppData.LANLETRA_GetDataSet(szSQL, False, szError)
			If (CMUtility.ValidateDataset(DSTicket) = False) Then
				' A database error message from the call is preferred; the generic text naming
				' center, ticket and revision is used only when none came back.
				If (szError.Length = 0) Then
					szError = String.Format("Error Loading {0} Ticket {1}-{2}", DR("center"), DR("ticket"), DR("revision"))
				End If
				RaiseEvent PrintError(szError)
			Else
				' OK print THE ticket...
				' Raise the event
				RaiseEvent StatusUpdate(String.Format("Printing Ticket {0}/{1}", ndx, Me.m_TicketData.Count))

				If (PRINT_TICKET(DR, DSTicket, szError) = False) Then
					' {3}{3} puts a blank line between the ticket heading and the underlying
					' message.
					szError = String.Format("Error Printing {0} Ticket {1}-{2}:{3}{3}{4}", DR("center"), DR("ticket"), DR("revision"), vbCrLf, szError)
					RaiseEvent PrintError(szError)
				Else
					' All's OK,  record that we printed the ticket
					If (m_bArchive = False) Then
						' Quotes in the user name are doubled so it stays one SQL string literal.
						szSQL = String.Format("EXEC WTM_Ticket_Printed {0},'{1}',{2}", DR("cid"), Me.m_AppData.ServerUsername.Replace("'", "''"), DR("tid"))
						If (DSTicket IsNot Nothing) Then
							DSTicket.Dispose() : DSTicket = Nothing
						End If
						DSTicket = Me.m_AppData.LANLETRA_GetDataSet(szSQL, False, szError)

						drChildren = DR.GetChildRows("STATUS")
						' The row is stamped only when exactly one STATUS child exists; zero or
						' several leave it unchanged.
						If (drChildren.Length = 1) Then
							drChildren(0)("printed_last") = Now
							drChildren(0)("printed_last_by") = Me.m_AppData.ServerUsername
						End If
					End If
				End If
			End If

			If (DSTicket IsNot Nothing) Then
				DSTicket.Dispose() : DSTicket = Nothing
			End If
		Next

		Return True
	End Function

#Region " IPC Print Helpers "

	Private m_Print_Current_DR_Tickets As System.Data.DataRow = Nothing
	Private m_Print_Current_DS_Data As System.Data.DataSet = Nothing
	Private m_PrintStringReader As System.IO.StringReader = Nothing
	Private m_BlackPen As New Pen(Color.Black)
	Private m_PrintBrush As New SolidBrush(Color.Black)
	Friend WithEvents m_PrintDocument As System.Drawing.Printing.PrintDocument
	Private m_PrintFont As New System.Drawing.Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point)
	Private m_PrintHeaderFont As New System.Drawing.Font("Courier New", 10, FontStyle.Bold, GraphicsUnit.Point)
	Private m_StringFormat As New StringFormat()

	Private Function PRINT_TICKET(ByRef DR As System.Data.DataRow, ByRef DS As System.Data.DataSet, ByRef szError As String) As Boolean
		' Exactly three tables must match the three SELECTs; any other count is rejected before
		' printing.
		If (DS.Tables.Count <> 3) Then
			szError = "Invalid data received for ticket printing"
			Return False
		End If

		' Clearing the reader makes the first PrintPage call for this document load fresh body
		' text.
		m_PrintStringReader = Nothing
		m_Print_Current_DR_Tickets = DR
		m_Print_Current_DS_Data = DS


		Try
			m_PrintDocument.DocumentName = String.Format("{0} {1}-{2}", DR("center"), DR("ticket"), DR("revision"))
			' Print raises PrintPage repeatedly until the handler sets HasMorePages to False.
			m_PrintDocument.Print()
		Catch ex As System.Exception
			szError = ex.Message
			Return False
		End Try

		Return True
	End Function

	Private Function PRINT_HELPER_GetBodyText() As String
		' The body is read from the first row of the first table, the ticket_body result.
		Dim DR As System.Data.DataRow = m_Print_Current_DS_Data.Tables(0).Rows(0)
		Dim sText As String

		sText = CStr(DR("ticket_body"))
		Return CMUtility.RemovePolygonFromTicket(sText, "<(lat,long) points not displayed>")
	End Function

	Private Sub m_PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles m_PrintDocument.PrintPage
		CMUtility.ScalePrintTextForMono(sender, e)
		Dim nPageCount As Integer
		Dim nPageLimit As Single
		Dim yPos As Single
		Dim bClearStringReader As Boolean
		Dim bFirstLoop As Boolean

		bFirstLoop = True
		If (Me.m_PrintStringReader Is Nothing) Then
			bFirstLoop = True
			Me.m_PrintStringReader = New System.IO.StringReader(PRINT_HELPER_GetBodyText())
		Else
			bFirstLoop = False
		End If

		' This is the height of one line rather than a count. Dividing the margin height by it
		' gives the line limit, e.g. 900 / 15 = 60 lines per page.
		Dim LinesPerPage As Single = Me.m_PrintFont.GetHeight(e.Graphics)
		nPageLimit = e.MarginBounds.Height / LinesPerPage

		Dim Line As String = Nothing
		bClearStringReader = False

		nPageCount = 0
		yPos = 0
		' nPageCount counts lines drawn on this page, and each line is placed one line height
		' below the previous one.
		While (nPageCount < nPageLimit)

			Line = Me.m_PrintStringReader.ReadLine()

			' At the end of the text the reader is dropped, so the next document starts over.
			If (Line Is Nothing) Then
				bClearStringReader = True
				Me.m_PrintStringReader = Nothing
				Exit While
			Else
				yPos = e.MarginBounds.Top + (nPageCount * LinesPerPage)

				e.Graphics.DrawString(Line, Me.m_PrintFont, Me.m_PrintBrush, e.MarginBounds.Left, yPos, Me.m_StringFormat)
			End If
			nPageCount = nPageCount + 1


		End While

		If (bClearStringReader = False) Then
			' Peek returning -1 means the text ended exactly on this page's last line, which
			' avoids printing an empty trailing page.
			If (Me.m_PrintStringReader.Peek() = -1) Then
				bClearStringReader = True
			End If
		End If

		e.HasMorePages = Not (bClearStringReader)
	End Sub

#End Region


End Class
