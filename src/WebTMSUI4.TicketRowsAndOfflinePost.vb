' Rebuilds single ticket rows in the AL and IR list views from a ticket's DataRow and its STATUS
' and RESPONSES child rows, then colors each row from user highlight options. Also posts the
' offline response queue, and copies each posted response into the cached clipboard ticket before
' removing it from the queue. The ticket search handler and the task pane toggle complete the
' file. Each modal dialog is shown with m_bHoldAutoRefresh set to True and cleared when the dialog
' closes, and that flag is shared state on the form.
Option Strict On
Option Explicit On

Imports WebTMS.Data
Imports WebTMS.File

Partial Public Class WebTMSUI4
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

	''' <summary>
	''' Finds the ListView_AL item whose Tag DataRow has a "tid" equal to nTID, then rebuilds that
	''' item's cells in the order given by the COLUMNS_AL user option and sets its back color. An
	''' unknown TID leaves the list unchanged.
	''' </summary>
	Private Sub RefreshUI_AL_Ticket(ByVal nTID As Integer)
		Dim objWorkOrder As DataRow
		Dim dtDueWithinPriorExpires As DateTime
		Dim dtDueWithinTime As DateTime

		Dim eLView As ListViewItem = Nothing

		Dim bFound As Boolean = False
		' The option is a comma-separated list of column ids. For example "3,,7" splits into "3",
		' "" and "7", and only 3 and 7 are used because empty entries are skipped at the length
		' check below.
		Dim szColumnList_AL As String = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_AL)
		Dim szColumnListArray() As String = szColumnList_AL.Split(CChar(","))
		Dim bInClipboard As Boolean = False

		'Check if TID is already in ListView
		'and find the Ticket List View Item (lvi) in the Listview
		For Each eLView In ListView_AL.Items
			' Every item's Tag must hold a DataRow with an integer "tid", or the cast throws.
			objWorkOrder = CType(eLView.Tag, DataRow)
			If CType(objWorkOrder("tid"), Integer) = nTID Then bFound = True : Exit For
		Next
		' When no item matches, objWorkOrder still holds the last row scanned, and exiting here
		' keeps that row from being used.
		If bFound = False Then Exit Sub

		If m_AppData.IsEnabled_Clipboard Then
			If m_AppData.m_CLIPBOARD.HaveTicket(nTID) Then bInClipboard = True
		End If

		'Update ListnView Items with Working Copy Data
		Dim bHiliteDue As Boolean
		Dim bHiliteEmer As Boolean
		Dim bHiliteRush As Boolean
		Dim bHiliteShrt As Boolean
		Dim cBackColor_Emer As System.Drawing.Color
		Dim cBackColor_Rush As System.Drawing.Color
		Dim cBackColor_Shrt As System.Drawing.Color
		Dim cBackColor_Due As System.Drawing.Color
		Dim ar_STATUS() As DataRow
		Dim ar_Responses() As DataRow

		ar_STATUS = objWorkOrder.GetChildRows("STATUS")
		ar_Responses = objWorkOrder.GetChildRows("RESPONSES")

		' Exactly one STATUS child row is required. With zero or several, the item is left as it
		' was.
		If ar_STATUS.Length <> 1 Then Exit Sub

		' A stage other than AL or PA removes the item from ListView_AL and returns, so a ticket
		' that has moved on drops out of the list on its next refresh.
		Dim szStage As String = CStr(ar_STATUS(0)("stage"))

		'Validate Current Status is AL
		If Not szStage = "AL" And Not szStage = "PA" Then eLView.Remove() : Exit Sub

		'Delete All Subitems and Insert Columns
		Dim szColumn As String
		Dim szInsertString As String
		Dim colTicketColumn As CTM_Ticket_Columns
		Dim bFirstColumn As Boolean = True

		Dim dtLocal As DateTime
		Dim nLocal As Int32
		Dim dtInsert As DateTime

		' Cells are cleared so the rebuilt row follows the current column list.
		' HELPER_ListView_IRAL_InsertColumn returns the item, which is reassigned after each call.
		eLView.SubItems.Clear()

		' The clipboard image index depends on the clipboard, the server user and the offline
		' response queue. It is set again after the cells are rebuilt.
		If m_AppData.IsEnabled_Clipboard Then eLView.ImageIndex = m_AppData.m_CLIPBOARD.GetClipboardImageIndex(nTID, m_AppData.ServerUsername, m_AppData.m_OFFLINE_RESPONSE_QUEUE)

		For Each szColumn In szColumnListArray
			If szColumn.Length > 0 Then
				' When an id resolves to Nothing, the column is skipped and bFirstColumn is not
				' cleared, so the next resolved column is treated as the first.
				colTicketColumn = CType(m_AppData.GET_TICKET_COLUMN(Int32.Parse(szColumn)), CTM_Ticket_Columns)
				If Not colTicketColumn Is Nothing Then
					Select Case colTicketColumn.m_col_type
						Case "T1"
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_AL, eLView, String.Format("{0}-{1}", objWorkOrder("ticket"), objWorkOrder("revision")), bFirstColumn)
						Case "M1"
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_AL, eLView, GET_RESPONSE_MEMBERS_LIST(ar_Responses, "AL"), bFirstColumn)
						Case "B"
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_AL, eLView, CStr(IIf(CBool(objWorkOrder(colTicketColumn.m_col_field)), "Y", "N")), bFirstColumn)
						Case "S"
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_AL, eLView, CStr(objWorkOrder(colTicketColumn.m_col_field)), bFirstColumn)
						Case "DL"
							dtInsert = CType(objWorkOrder(colTicketColumn.m_col_field), DateTime)
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_AL, eLView, dtInsert.ToString("yyyy/MM/dd HH:mm"), bFirstColumn)
						Case "DS"
							dtInsert = CType(objWorkOrder(colTicketColumn.m_col_field), DateTime)
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_AL, eLView, dtInsert.ToString("yyyy/MM/dd"), bFirstColumn)
						Case "I"
							nLocal = CType(objWorkOrder(colTicketColumn.m_col_field), Int32)
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_AL, eLView, nLocal.ToString, bFirstColumn)
						Case "PR"
							' A printed timestamp renders as "yyyy-MM-dd HH:mm by <user>", which
							' uses dashes, unlike the slashes of DL. When the timestamp is DBNull,
							' the cell shows "-".
							If Not IsDBNull(ar_STATUS(0)("printed_last")) Then
								dtLocal = CType(ar_STATUS(0)("printed_last"), DateTime)
								szInsertString = String.Format("{0} by {1}", dtLocal.ToString("yyyy-MM-dd HH:mm"), ar_STATUS(0)("printed_last_by"))
								eLView = HELPER_ListView_IRAL_InsertColumn(ListView_AL, eLView, szInsertString, bFirstColumn)
							Else : eLView = HELPER_ListView_IRAL_InsertColumn(ListView_AL, eLView, "-", bFirstColumn)
							End If
						Case "VW"
							If Not IsDBNull(ar_STATUS(0)("viewed_last")) Then
								dtLocal = CType(ar_STATUS(0)("viewed_last"), DateTime)
								szInsertString = String.Format("{0} by {1}", dtLocal.ToString("yyyy-MM-dd HH:mm"), ar_STATUS(0)("viewed_last_by"))
								eLView = HELPER_ListView_IRAL_InsertColumn(ListView_AL, eLView, szInsertString, bFirstColumn)
							Else : eLView = HELPER_ListView_IRAL_InsertColumn(ListView_AL, eLView, "-", bFirstColumn)
							End If
						Case Else
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_AL, eLView, "<Error>", bFirstColumn)
					End Select
					bFirstColumn = False
				End If
			End If
		Next szColumn

		' A highlight option counts as on only when its stored value is exactly "1".
		bHiliteEmer = CBool(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER) = "1")
		bHiliteRush = CBool(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH) = "1")
		bHiliteShrt = CBool(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT) = "1")
		bHiliteDue = CBool(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE) = "1")

		' Colors are stored as ARGB integers in text form. A value that does not parse makes
		' Int32.Parse throw.
		cBackColor_Emer = System.Drawing.Color.FromArgb(Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER_COLOR)))
		cBackColor_Rush = System.Drawing.Color.FromArgb(Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH_COLOR)))
		cBackColor_Shrt = System.Drawing.Color.FromArgb(Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT_COLOR)))
		cBackColor_Due = System.Drawing.Color.FromArgb(Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_COLOR)))

		Dim nDueWithinHours As Int32 = Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_HOURS))

		' The due window runs from now to now plus nDueWithinHours. With 24, any ticket due within
		' the next day is highlighted, and so is one already overdue, because the test below only
		' checks the upper bound.
		If bHiliteDue Then
			dtDueWithinTime = Now()
			dtDueWithinPriorExpires = dtDueWithinTime.AddHours(nDueWithinHours)
		End If

		If m_AppData.IsEnabled_Clipboard Then eLView.ImageIndex = m_AppData.m_CLIPBOARD.GetClipboardImageIndex(nTID, m_AppData.ServerUsername, m_AppData.m_OFFLINE_RESPONSE_QUEUE)

		' Later assignments overwrite earlier ones, which sets precedence. Short comes first, then
		' rush, then emergency or due. A ticket that is both short and rush, with both options on,
		' ends up with the rush color.
		If bHiliteShrt Then
			'Validate Short Property
			If CBool(objWorkOrder("prop_short")) Then eLView.BackColor = cBackColor_Shrt
		End If
		If bHiliteRush Then
			'Validate Rush Property
			If CBool(objWorkOrder("prop_rush")) Then eLView.BackColor = cBackColor_Rush
		End If

		' Emergency tickets never get the due color. When the emergency flag is set but its
		' highlight option is off, the due date is not checked either.
		If CBool(objWorkOrder("prop_emer")) Then
			If bHiliteEmer Then eLView.BackColor = cBackColor_Emer
		ElseIf bHiliteDue Then
			'Validate Due Date
			Dim dtDueDate As DateTime = CType(objWorkOrder("duedate"), DateTime)

			' The "duedate" field must hold a DateTime for this cast.
			If dtDueDate <= dtDueWithinPriorExpires Then eLView.BackColor = cBackColor_Due
		End If
	End Sub

	''' <summary>
	''' Mirrors RefreshUI_AL_Ticket for ListView_IR, using the COLUMNS_IR option, the stages IR and
	''' PA, and M1 members filtered by "IR". This version sets no clipboard image index.
	''' </summary>
	Private Sub RefreshUI_IR_Ticket(ByVal nTID As Integer)
		Dim objWorkOrder As DataRow
		Dim dtDueWithinPriorExpires As DateTime
		Dim dtDueWithinTime As DateTime

		Dim eLView As ListViewItem = Nothing

		Dim bFound As Boolean = False
		Dim szColumnList_IR As String = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_IR)
		Dim szColumnListArray() As String = szColumnList_IR.Split(CChar(","))

		'Check if TID is already in ListView
		'and find the Ticket List View Item (lvi) in the Listview
		For Each eLView In ListView_IR.Items
			objWorkOrder = CType(eLView.Tag, DataRow)
			If CType(objWorkOrder("tid"), Integer) = nTID Then bFound = True : Exit For
		Next
		If bFound = False Then Exit Sub

		'Update ListnView Items with Working Copy Data
		Dim bHiliteDue As Boolean
		Dim bHiliteEmer As Boolean
		Dim bHiliteRush As Boolean
		Dim bHiliteShrt As Boolean
		Dim cBackColor_Emer As System.Drawing.Color
		Dim cBackColor_Rush As System.Drawing.Color
		Dim cBackColor_Shrt As System.Drawing.Color
		Dim cBackColor_Due As System.Drawing.Color
		Dim ar_STATUS() As DataRow
		Dim ar_Responses() As DataRow

		ar_STATUS = objWorkOrder.GetChildRows("STATUS")
		ar_Responses = objWorkOrder.GetChildRows("RESPONSES")

		' As in the AL version, anything other than exactly one STATUS row leaves the item
		' untouched.
		If ar_STATUS.Length <> 1 Then Exit Sub

		' A stage other than IR or PA removes the item from ListView_IR and returns.
		Dim szStage As String = CStr(ar_STATUS(0)("stage"))

		'Validate Current Status is IR
		If Not szStage = "IR" And Not szStage = "PA" Then eLView.Remove() : Exit Sub

		'Delete All Subitems and Insert Columns
		Dim szColumn As String
		Dim szInsertString As String
		Dim colTicketColumn As CTM_Ticket_Columns
		Dim bFirstColumn As Boolean = True

		Dim dtLocal As DateTime
		Dim nLocal As Int32
		Dim dtInsert As DateTime

		' Cells are rebuilt with the same type codes and first-column rule as the AL refresh.
		eLView.SubItems.Clear()
		For Each szColumn In szColumnListArray
			If szColumn.Length > 0 Then
				colTicketColumn = CType(m_AppData.GET_TICKET_COLUMN(Int32.Parse(szColumn)), CTM_Ticket_Columns)
				If Not colTicketColumn Is Nothing Then
					Select Case colTicketColumn.m_col_type
						Case "T1"
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_IR, eLView, String.Format("{0}-{1}", objWorkOrder("ticket"), objWorkOrder("revision")), bFirstColumn)
						Case "M1"
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_IR, eLView, GET_RESPONSE_MEMBERS_LIST(ar_Responses, "IR"), bFirstColumn)
						Case "B"
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_IR, eLView, CStr(IIf(CBool(objWorkOrder(colTicketColumn.m_col_field)), "Y", "N")), bFirstColumn)
						Case "S"
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_IR, eLView, CStr(objWorkOrder(colTicketColumn.m_col_field)), bFirstColumn)
						Case "DL"
							dtInsert = CType(objWorkOrder(colTicketColumn.m_col_field), DateTime)
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_IR, eLView, dtInsert.ToString("yyyy/MM/dd HH:mm"), bFirstColumn)
						Case "DS"
							dtInsert = CType(objWorkOrder(colTicketColumn.m_col_field), DateTime)
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_IR, eLView, dtInsert.ToString("yyyy/MM/dd"), bFirstColumn)
						Case "I"
							nLocal = CType(objWorkOrder(colTicketColumn.m_col_field), Int32)
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_IR, eLView, nLocal.ToString, bFirstColumn)
						Case "PR"
							If Not IsDBNull(ar_STATUS(0)("printed_last")) Then
								dtLocal = CType(ar_STATUS(0)("printed_last"), DateTime)
								szInsertString = String.Format("{0} by {1}", dtLocal.ToString("yyyy-MM-dd HH:mm"), ar_STATUS(0)("printed_last_by"))
								eLView = HELPER_ListView_IRAL_InsertColumn(ListView_IR, eLView, szInsertString, bFirstColumn)
							Else : eLView = HELPER_ListView_IRAL_InsertColumn(ListView_IR, eLView, "-", bFirstColumn)
							End If
						Case "VW"
							If Not IsDBNull(ar_STATUS(0)("viewed_last")) Then
								dtLocal = CType(ar_STATUS(0)("viewed_last"), DateTime)
								szInsertString = String.Format("{0} by {1}", dtLocal.ToString("yyyy-MM-dd HH:mm"), ar_STATUS(0)("viewed_last_by"))
								eLView = HELPER_ListView_IRAL_InsertColumn(ListView_IR, eLView, szInsertString, bFirstColumn)
							Else : eLView = HELPER_ListView_IRAL_InsertColumn(ListView_IR, eLView, "-", bFirstColumn)
							End If
						Case Else
							eLView = HELPER_ListView_IRAL_InsertColumn(ListView_IR, eLView, "<Error>", bFirstColumn)
					End Select
					bFirstColumn = False
				End If
			End If
		Next szColumn

		bHiliteEmer = CBool(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER) = "1")
		bHiliteRush = CBool(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH) = "1")
		bHiliteShrt = CBool(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT) = "1")
		bHiliteDue = CBool(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE) = "1")

		cBackColor_Emer = System.Drawing.Color.FromArgb(Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER_COLOR)))
		cBackColor_Rush = System.Drawing.Color.FromArgb(Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH_COLOR)))
		cBackColor_Shrt = System.Drawing.Color.FromArgb(Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT_COLOR)))
		cBackColor_Due = System.Drawing.Color.FromArgb(Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_COLOR)))

		Dim nDueWithinHours As Int32 = Int32.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_HOURS))

		If bHiliteDue Then
			dtDueWithinTime = Now()
			dtDueWithinPriorExpires = dtDueWithinTime.AddHours(nDueWithinHours)
		End If

		' The condition order is reversed from the AL version, but the effect is the same. A color
		' applies only when both the ticket flag and its highlight option are set, and later
		' assignments still win.
		If CBool(objWorkOrder("prop_short")) Then
			If bHiliteShrt Then eLView.BackColor = cBackColor_Shrt
		End If
		If CBool(objWorkOrder("prop_rush")) Then
			If bHiliteRush Then eLView.BackColor = cBackColor_Rush
		End If

		' The emergency and due logic matches the AL version: a flagged emergency ticket skips the
		' due check.
		If CBool(objWorkOrder("prop_emer")) Then
			If bHiliteEmer Then eLView.BackColor = cBackColor_Emer
		ElseIf bHiliteDue Then
			Dim dtDueDate As DateTime = CType(objWorkOrder("duedate"), DateTime)

			If dtDueDate <= dtDueWithinPriorExpires Then eLView.BackColor = cBackColor_Due
		End If
	End Sub

	''' <summary>
	''' Copies a posted offline response into the clipboard's cached ticket rows so the clipboard
	''' matches what was posted. It returns early when the ticket is not on the clipboard.
	''' </summary>
	Private Sub UPDATE_CLIPBOARD_FOR_OFFLINE_RESPONSE(ByRef objOLR As COfflineResponse)
		Dim objCTicket As CClipboardTicket = m_AppData.m_CLIPBOARD.GetClipboardTicket(objOLR.TID)

		If objCTicket Is Nothing Then Exit Sub

		Dim rWorkOrder As DataRow = objCTicket.GetTicketDataRow()
		Dim arResponses() As DataRow = Nothing
		Dim arStatus() As DataRow = Nothing
		Dim rResponse As DataRow

		' At least one STATUS row is assumed, because arStatus(0) is written without a length
		' check. The stage comes from the response's posted ticket stage.
		arStatus = rWorkOrder.GetChildRows("STATUS")
		arResponses = rWorkOrder.GetChildRows("RESPONSES")

		'UPDATE TICKET/STAGE DATA
		arStatus(0)("stage") = objOLR.m_szPOST_TS_Stage
		' The status row is stamped with the post time and the current server user.
		arStatus(0)("updated") = objOLR.m_dtPOST_TIME
		arStatus(0)("updated_by") = m_AppData.ServerUsername

		'UPDATE RESPONSE DATA
		For Each rResponse In arResponses
			' Only the response whose id equals Response_ID is changed. An empty locator keeps the
			' existing value rather than blanking it.
			If CInt(rResponse("id")) = objOLR.Response_ID Then
				rResponse("stage") = objOLR.m_szPOST_TR_Stage
				If objOLR.m_szLocator.Length > 0 Then rResponse("locator") = objOLR.m_szLocator
				rResponse("response_code") = objOLR.m_szResponseCode
				rResponse("date_located") = objOLR.m_dtDateLocated
				rResponse("work_done") = objOLR.m_szWorkDone
				rResponse("contacted") = objOLR.m_szContacted
				rResponse("remarks") = objOLR.m_szRemarks
				rResponse("work_done_type") = objOLR.m_szWorkDoneType
				rResponse("work_done_feet") = objOLR.m_nWorkDoneFeet
				rResponse("work_done_count") = objOLR.m_nWorkDoneCount
				rResponse("updated") = objOLR.m_dtPOST_TIME
				rResponse("updated_by") = m_AppData.ServerUsername
			End If
		Next

		' The clipboard row is redrawn only after the cached rows have been changed.
		RefreshUI_Clipboard_Ticket(objOLR.TID)
	End Sub

	''' <summary>
	''' Runs only when online and the queue is not empty. FormPostOfflineResponseProcess runs
	''' modally against m_AppData. Afterwards, each queued response marked m_bPOSTED is applied to
	''' the IR/AL lists and the clipboard, then removed from the queue.
	''' </summary>
	Private Sub POST_OFFLINE_RESPONSES()
		If Not m_AppData.ONLINE Then Exit Sub
		If m_AppData.m_OFFLINE_RESPONSE_QUEUE.Count = 0 Then Exit Sub

		Dim bResult As Boolean

		Dim Form_POP As FormPostOfflineResponseProcess
		Dim LIST_IR_RESP As System.Collections.ArrayList = Nothing
		Dim LIST_REMOVE As System.Collections.ArrayList = Nothing
		Dim RESP As COfflineResponse

		Try
			Form_POP = New FormPostOfflineResponseProcess()
			Form_POP.m_AppData = m_AppData
			' Auto refresh is held while the dialog is open. The flag is cleared again at the end
			' of the method, so an exception here still leaves it False.
			m_bHoldAutoRefresh = True
			Form_POP.ShowDialog(Me)
			m_bHoldAutoRefresh = False
			Form_POP.Dispose()
			LIST_IR_RESP = m_AppData.m_OFFLINE_RESPONSE_QUEUE.GET_RESP_LIST()
			' The list collects posted responses so that queue removal happens in a separate pass,
			' not inside the loop that walks the returned list.
			LIST_REMOVE = New System.Collections.ArrayList(LIST_IR_RESP.Count + 1)

			For Each RESP In LIST_IR_RESP
				If RESP.m_bPOSTED Then
					UPDATE_IRAL_FOR_OFFLINE_RESPONSE(RESP)
					UPDATE_CLIPBOARD_FOR_OFFLINE_RESPONSE(RESP)
					LIST_REMOVE.Add(RESP)
				End If
			Next
			For Each RESP In LIST_REMOVE
				' The result of REMOVE_RESPONSE is not checked. Any response left in the queue is
				' caught by the count test below.
				bResult = m_AppData.m_OFFLINE_RESPONSE_QUEUE.REMOVE_RESPONSE(RESP.Response_ID)
			Next

		Catch ex As Exception
			' The error is shown and execution continues to the remaining-count check, so a
			' failure here can still switch the application to offline.
			MsgBox(String.Format("Error Posting Offline Responses:{0}{0}{1}", vbNewLine, ex.Message), CType(MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, MsgBoxStyle))
		End Try

		' Any response still queued, whether unposted or not removed, triggers a warning and sets
		' WORK_OFFLINE.
		If m_AppData.m_OFFLINE_RESPONSE_QUEUE.Count > 0 Then
			MsgBox("Failed to Post Offline Responses", CType(MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, MsgBoxStyle))
			m_AppData.WORK_OFFLINE = True
		End If

		' Counters are refreshed after queue changes, whether or not posting succeeded.
		RefreshUI_Counters()
		m_bHoldAutoRefresh = False
	End Sub

	''' <summary>
	''' The button text doubles as state. "&lt;&lt;&lt;" means the left panel is shown, so a click
	''' hides and undocks it and sets "&gt;&gt;&gt;", while a click on "&gt;&gt;&gt;" docks it left
	''' again.
	''' </summary>
	Private Sub Toolbar_Tool_ShowTaskPane_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Tool_ShowTaskPane.Click
		If Toolbar_Tool_ShowTaskPane.Text = "<<<" Then
			Toolbar_Tool_ShowTaskPane.Text = ">>>"
			Panel_LEFT_MENU_BASE.Dock = DockStyle.None
			Panel_LEFT_MENU_BASE.Visible = False
		Else
			Toolbar_Tool_ShowTaskPane.Text = "<<<"
			Panel_LEFT_MENU_BASE.Dock = DockStyle.Left
			Panel_LEFT_MENU_BASE.Visible = True
		End If
		' UPDATE_OverviewGraph runs after either change of panel layout.
		UPDATE_OverviewGraph()
	End Sub

	''' <summary>
	''' Searching requires being online. The criteria object is created once and reused, so earlier
	''' search settings carry over each time the dialog opens.
	''' </summary>
	Private Sub Toolbar_Tool_TicketSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Toolbar_Tool_TicketSearch.Click
		If Not m_AppData.ONLINE Then m_AppData.WarnOffline() : Exit Sub

		If m_TicketSearchCriteria Is Nothing Then
			m_TicketSearchCriteria = New TicketSearchCriteria(m_AppData.CID, m_AppData.m_DATA_TICKET_COLUMNS, GetUserDefaultSearchFields(), m_AppData.ArchiveDBNAME)
		End If

		Dim FormSearch As New FormTicketSearch()
		Dim szSearchSQL As String
		Dim Result As DialogResult
		Dim FORM_GET_DATA As FormGetData
		Dim PARAM As FormGetDataThreadParam

		FormSearch.m_AppData = m_AppData
		FormSearch.m_TicketSearchCriteria = m_TicketSearchCriteria

		m_bHoldAutoRefresh = True
		Result = FormSearch.ShowDialog(Me)
		m_bHoldAutoRefresh = False
		FormSearch.Dispose()
		' Cancel ends the search with the existing results left in place.
		If Result = DialogResult.Cancel Then Exit Sub
		' The SQL is built from the saved criteria and the configured ticket number length.
		szSearchSQL = m_TicketSearchCriteria.GetSQL(m_AppData.m_nTicketNumberLength)

		PARAM = New FormGetDataThreadParam
		PARAM.m_AppData = m_AppData
		' A single command is queued, so its DataSet is result index 0 below.
		PARAM.m_SQLDS_COMMANDS.Add(szSearchSQL)

		FORM_GET_DATA = New FormGetData
		FORM_GET_DATA.m_PARAM = PARAM
		FORM_GET_DATA.m_szOperationText = "Searching Tickets"
		m_bHoldAutoRefresh = True
		FORM_GET_DATA.ShowDialog(Me)
		m_bHoldAutoRefresh = False
		FORM_GET_DATA.Dispose()

		' On failure, m_szLastError is shown and the previous search DataSet is kept.
		If Not FORM_GET_DATA.m_bSuccess Then
			MsgBox(String.Format("Ticket Lookup Error:{0}{0}{1}", vbNewLine, m_AppData.m_szLastError), CType(MsgBoxStyle.OKOnly + MsgBoxStyle.Exclamation, MsgBoxStyle))
			Exit Sub
		End If

		' The previous result set is disposed before it is replaced.
		If Not m_TicketSearch_DataSet Is Nothing Then
			m_TicketSearch_DataSet.Dispose()
			m_TicketSearch_DataSet = Nothing
		End If
		m_TicketSearch_DataSet = DirectCast(PARAM.m_SQLDS_COMMANDS_RESULTS(0), DataSet)

		' The results grid is redrawn from the new m_TicketSearch_DataSet.
		REFRESH_TICKET_SEARCH()
	End Sub

End Class
