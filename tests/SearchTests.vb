Imports System.IO
Imports System.Linq

' The main window's lookups: ticket search and its copy, center messages, the
' +response and e-mail queues, the event log, end-of-day audits and the report list, on the data of
' the Lanletra stand-in, each from its task link or tool as a user would.
Public Class SearchTests
    Implements IClassFixture(Of LanletraServerFixture)

    Private ReadOnly m_Server As LanletraServerFixture

    Public Sub New(ByVal server As LanletraServerFixture)
        m_Server = server
    End Sub

    Private Shared Function Rows(ByVal L As ListView) As String()
        Return L.Items.Cast(Of ListViewItem).Select(Function(I) String.Join("|", I.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text))).ToArray()
    End Function

    ' The link opens the search dialog; a search with neither dates nor ticket is refused and
    ' the dialog stays; a ticket number finds its revisions, live and, where the settings allow it,
    ' in the archive database, with a row per response when a response column is chosen.
    <Fact>
    Public Sub Search_FindsTicketsLiveAndInTheArchive()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1", Sub(A) A.LOAD_LANLETRA_INI(A.LANLETRA_GetCommand("GetIni;").Replace("webtms_archive_db=", "webtms_archive_db=WebTMS").Replace("enable_archive_ticket_search=0", "enable_archive_ticket_search=1")))
        Try
            Dim L As ListView = Field(Of ListView)(UI, "ListView_TicketSearch")
            Run(Sub() ClickTask(UI, "Task_TM_TicketSearch"),
                [On](Of FormTicketSearch)(Sub(F)
                                              Ctl(Of CheckBox)(F, "CheckBox_Received").Checked = False
                                              Click(F, "btnSearch")
                                          End Sub),
                Msg("You must specify a Ticket Number or use a date range"),
                [On](Of FormTicketSearch)(Sub(F)
                                              Ctl(Of TextBox)(F, "txtTicket").Text = "A100004"
                                              Click(F, "btnSearch")
                                          End Sub))
            Assert.Equal(New String() {"A000100004-000", "A000100004-001"}, L.Items.Cast(Of ListViewItem).Select(Function(I) I.Text).ToArray())
            Assert.Equal(New String() {"Ticket", "Ticket", "Received", "Due", "Type", "Priority", "Place", "Street", "Address"}, L.Columns.Cast(Of ColumnHeader).Select(Function(C) C.Text).ToArray())

            Run(Sub() ClickTool(UI, "Toolbar_Tool_TicketSearch"),
                [On](Of FormTicketSearch)(Sub(F)
                                              Assert.True(Ctl(Of ComboBox)(F, "ComboBoxDB").Enabled)
                                              Ctl(Of ComboBox)(F, "ComboBoxDB").SelectedIndex = 1
                                              Ctl(Of TextBox)(F, "txtTicket").Text = "A100001"
                                              Ctl(Of ListView)(F, "ListViewColumns").Items.Cast(Of ListViewItem).First(Function(I) I.Text = "[Response] Member Code").Checked = True
                                              Click(F, "btnSearch")
                                          End Sub))
            Assert.Equal(2, L.Items.Count)
            Assert.Equal(New String() {"EXELEC01", "EXGAS01"}, L.Items.Cast(Of ListViewItem).Select(Function(I) I.SubItems(L.Columns.Count - 1).Text).OrderBy(Function(S) S).ToArray())
            Assert.Equal("2 Ticket(s)", Field(Of Label)(UI, "Label_TicketSearch_Count").Text)
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' The criteria build one SELECT: a short ticket number is expanded to its full length, a wildcard
    ' one matched in part; the grids are packed to the front and OR-ed; a "code: name" choice keeps
    ' the code; the county ends at its comma; quotes are doubled; responses and grids are joined only
    ' when asked for, and the archive is named in front of every table. The server runs the result.
    <Fact>
    Public Sub SearchCriteria_BuildTheSelectTheServerRuns()
        Dim A As AppData = m_Server.Login("admin", "Admin#1", AppData.UserType.Administrator)
        Dim C As New TicketSearchCriteria(A.CID, A.m_DATA_TICKET_COLUMNS, New ArrayList(), "WebTMS")
        Dim run = Function(szQuery As String) As Integer()
                      Dim szError As String = ""
                      Dim ds As DataSet = A.LANLETRA_GetDataSet(szQuery, False, szError)
                      Assert.True(ds IsNot Nothing, szError)
                      Return ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(R) CInt(R("tid"))).Distinct().OrderBy(Function(n) n).ToArray()
                  End Function

        C.m_szTicket = "A100004"
        Dim szSQL As String = C.GetSQL(10)
        Assert.Contains("T.[ticket] = 'A000100004'", szSQL)
        Assert.DoesNotContain("TR.", szSQL)
        Assert.Equal(New Integer() {4, 5}, run(szSQL))

        C.m_szTicket = "0001000*"
        Assert.Contains("T.[ticket] LIKE '%0001000%'", C.GetSQL(10))

        C.m_szTicket = ""
        C.m_szGrids2 = "G0303" : C.m_szGrids4 = "G01"
        szSQL = C.GetSQL(10)
        Assert.Equal("G0303", C.m_szGrids1)
        Assert.Contains("AND ( (TG.[grid] LIKE 'G0303%') OR (TG.[grid] LIKE 'G01%'))", szSQL)
        Assert.Equal(New Integer() {2, 3}, run(szSQL))

        C.m_szLocator = "locator2: Lou Locator" : C.m_szResponseCode = "10: MARKED" : C.m_szCounty = "PINE RIDGE, CO" : C.m_szPlace = "O'Hara"
        szSQL = C.GetSQL(10)
        Assert.Contains("TR.[locator] = 'locator2' AND TR.[response_code] = '10'", szSQL)
        Assert.Contains("T.[county] = 'PINE RIDGE' AND T.[place] LIKE '%O''Hara%'", szSQL)
        Assert.Empty(run(szSQL))
        C.m_szResponseCode = "" : C.m_szPlace = ""
        Assert.Equal(New Integer() {3}, run(C.GetSQL(10)))

        C.m_bArchiveSearch = True
        szSQL = C.GetSQL(10)
        Assert.Contains("FROM WebTMS..[Tickets] T WITH (NOLOCK), WebTMS..[Ticket_Responses] TR WITH (NOLOCK), WebTMS..[Ticket_Grids] TG", szSQL)
        Assert.Equal(New Integer() {3}, run(szSQL))
    End Sub

    ' The results go to the clipboard and a file as padded text, CSV or tab text, with or
    ' without headers and for the selection only; saving without a file name is refused.
    <Fact>
    Public Sub CopyResults_AsTextCsvAndTabText()
        Dim L As New ListView() With {.View = View.Details}
        Dim owner As New Form()
        owner.Controls.Add(L)
        owner.Show()
        L.Columns.Add("Ticket") : L.Columns.Add("Type")
        L.Items.Add("A000100001-000").SubItems.Add("EMERGENCY")
        L.Items.Add("A000100002-000").SubItems.Add("NORMAL")
        L.Items(1).Selected = True
        Dim szFile As String = Path.Combine(Path.GetTempPath(), "webtms-copy-" & Guid.NewGuid().ToString("N") & ".txt")
        Dim copy = Function(szFormat As String, bHeaders As Boolean, bSelection As Boolean) As String
                       Using F As New FormCopyClipboard With {.m_ListViewTickets = L}
                           Run(Sub() F.ShowDialog(),
                               [On](Of FormCopyClipboard)(Sub(D)
                                                              Ctl(Of CheckBox)(D, "CheckBoxSaveToFile").Checked = True
                                                              Click(D, "btnOK")
                                                          End Sub),
                               Msg("Filename not specified."),
                               [On](Of FormCopyClipboard)(Sub(D)
                                                              Ctl(Of RadioButton)(D, szFormat).Checked = True
                                                              Ctl(Of CheckBox)(D, "CheckBoxColumnHeaders").Checked = bHeaders
                                                              Ctl(Of CheckBox)(D, "CheckBoxSelectionOnly").Checked = bSelection
                                                              Ctl(Of TextBox)(D, "TextBoxFilename").Text = szFile
                                                              Click(D, "btnOK")
                                                          End Sub))
                       End Using
                       Dim szText As String = File.ReadAllText(szFile)
                       Application.DoEvents()
                       Assert.Equal(szText, CStr(Clipboard.GetDataObject().GetData(DataFormats.Text)))
                       Return szText
                   End Function

        Assert.Equal("Ticket          Type     " & vbCrLf & "--------------  ---------" & vbCrLf & "A000100001-000  EMERGENCY" & vbCrLf & "A000100002-000  NORMAL   " & vbCrLf, copy("RadioButtonText", True, False))
        Assert.Equal("""A000100002-000"",""NORMAL""" & vbCrLf, copy("RadioButtonCSV", False, True))
        Assert.Equal("""Ticket""" & vbTab & """Type""" & vbTab & vbCrLf & vbCrLf & """A000100001-000""" & vbTab & """EMERGENCY""" & vbTab & vbCr & """A000100002-000""" & vbTab & """NORMAL""" & vbTab & vbCr, copy("RadioButtonExcel", True, False))
        L.Items(1).SubItems(1).Text = "NORMAL ""B"""
        Assert.Equal("""Ticket"",""Type""" & vbCrLf & """A000100002-000"",""NORMAL """"B""""""" & vbCrLf, copy("RadioButtonCSV", True, True))
        ' An afternoon time keeps its hour, in the list's 24-hour form.
        L.Items(1).SubItems(1).Text = "3/5/2024 2:07 PM"
        Assert.Equal("A000100002-000  2024/03/05 14:07" & vbCrLf, copy("RadioButtonText", False, True))
        File.Delete(szFile)
        owner.Dispose()
    End Sub

    ' The month combo lists that month's center messages; View shows the chosen one.
    <Fact>
    Public Sub Messages_ListByMonthAndView()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            ClickTask(UI, "Task_TM_Messages")
            Dim L As ListView = Field(Of ListView)(UI, "ListView_MSG")
            Dim months As ComboBox = Field(Of ComboBox)(UI, "ComboBoxMessages")
            Assert.Equal(2, L.Items.Count)
            Run(Sub() months.SelectedIndex = 1)
            Assert.Equal(0, L.Items.Count)
            Run(Sub() months.SelectedIndex = 0)
            Assert.Equal(2, L.Items.Count)

            L.Items.Cast(Of ListViewItem).First(Function(I) I.SubItems(2).Text = "FRNC message: call back").Selected = True
            Run(Sub() ClickTool(UI, "Toolbar_Tool_View"),
                [On](Of FormViewMessage)(Sub(F)
                                             Assert.Equal("FRNC message: call back", Ctl(Of Label)(F, "Label_Message").Text)
                                             Assert.Equal("Please call the center about ticket A000100003.", Ctl(Of TextBox)(F, "txtMessageBody").Text)
                                             F.Close()
                                         End Sub))
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' The +response queue lists the server's queued responses.
    <Fact>
    Public Sub PositiveResponseQueue_Lists()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Run(Sub() ClickTask(UI, "Task_STATUS_PosResponseQueue"))
            Assert.Equal("FRNC|A000100004-000|EXGAS01|10|locator1|0||", String.Join("|", Rows(Field(Of ListView)(UI, "ListView_PosRespQueue"))(0).Split("|"c).Skip(1)))
            Assert.Equal("1 In Queue", Field(Of Label)(UI, "Label_PosRespQueueSize").Text)
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' Delete asks first; Cancel keeps the queued mail, OK removes it on the server and from
    ' the list.
    <Fact>
    Public Sub MailQueue_DeleteAsksThenRemoves()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "operator", "Oper#2")
        Try
            Run(Sub() ClickTask(UI, "Task_STATUS_EMailQueue"))
            Dim L As ListView = Field(Of ListView)(UI, "ListView_MailQueue")
            Assert.Contains("Ticket A000100002-000 assigned", Rows(L)(0))
            L.Items(0).Selected = True
            Run(Sub() ClickTool(UI, "Toolbar_Tool_Delete"), Msg("Delete 1 selected item(s) from e-mail queue?", DialogResult.Cancel))
            Assert.Equal(1, L.Items.Count)
            Run(Sub() ClickTool(UI, "Toolbar_Tool_Delete"), Msg("Delete 1 selected item(s) from e-mail queue?"))
            Assert.Equal(0, L.Items.Count)
            Assert.Equal(0, Query(UI.m_AppData, "EXEC WTM_GET_QueueMessages 1001").Rows.Count)
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' The event log shows the chosen day's events: today's three, none the day before.
    <Fact>
    Public Sub EventLog_ShowsTheChosenDay()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Run(Sub() ClickTask(UI, "Task_STATUS_EventLog"))
            Dim L As ListView = Field(Of ListView)(UI, "ListViewEventLog")
            Assert.Equal(New String() {"MAIL", "PARSER", "POSRESP"}, L.Items.Cast(Of ListViewItem).Select(Function(I) I.SubItems(1).Text).ToArray())
            Run(Sub() Field(Of ComboBox)(UI, "ComboBoxEvents").SelectedIndex = 1)
            Assert.Equal(0, L.Items.Count)
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' The month's end-of-day audits are listed with their summary, and View shows the report.
    <Fact>
    Public Sub EodAudits_ListTheMonthAndView()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Run(Sub() ClickTask(UI, "Task_STATUS_EOD_Audit"))
            Dim L As ListView = Field(Of ListView)(UI, "ListView_EOD_Audits")
            Assert.EndsWith("|FRNC End of Day Audit|2 tickets, 0 missing", Rows(L)(0))
            L.Items(0).Selected = True
            Run(Sub() ClickTool(UI, "Toolbar_Tool_View"),
                [On](Of FormViewEODAudit)(Sub(F)
                                              Assert.Equal("FRNC End of Day Audit", F.Text)
                                              Assert.Equal({"0088 A000100002", "0099 A000100003"}, Ctl(Of TextBox)(F, "txtEODAudit_Report").Lines)
                                              F.Close()
                                          End Sub))
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' Refresh on the report page lists the user's reports of the last 90 days.
    <Fact>
    Public Sub Reports_ListTheUsersReports()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            ClickTask(UI, "Task_TM_Welcome")
            Field(Of TabControl)(UI, "TabControl1").SelectedTab = Field(Of TabPage)(UI, "TabPage_REPORT_List")
            Run(Sub() ClickTool(UI, "Toolbar_Tool_Refresh"))
            Dim R() As String = Rows(Field(Of ListView)(UI, "ListViewReports"))
            Assert.Single(R)
            Assert.StartsWith("admin|", R(0))
            Assert.EndsWith("|DONE|Yes|" & DateTime.Now.AddDays(-1).ToString("ddd, MMM d, yyyy") & "|Daily Ticket Summary|Tickets yesterday", R(0))
        Finally
            CloseUI(UI)
        End Try
    End Sub

End Class
