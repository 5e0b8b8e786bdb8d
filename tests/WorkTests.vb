Imports System.IO
Imports System.Linq

' Assignment, the clipboard, the polygon export and the attachment queue,
' driven from the main window as a user would, against the Lanletra stand-in.
Public Class WorkTests
    Implements IClassFixture(Of LanletraServerFixture)

    Private ReadOnly m_Server As LanletraServerFixture

    Public Sub New(ByVal server As LanletraServerFixture)
        m_Server = server
    End Sub

    Private Shared Function Texts(ByVal items As IEnumerable) As String()
        Return items.Cast(Of Object).Select(Function(o) If(TypeOf o Is ListViewItem, CType(o, ListViewItem).Text, If(TypeOf o Is CUsers, CType(o, CUsers).m_account, o.ToString()))).ToArray()
    End Function

    ' Adds the two tickets of the IR or AL list to the clipboard and shows the clipboard's list.
    Private Shared Function ToClipboard(ByVal UI As WebTMSUI4, ByVal szArea As String, ByVal szFirst As String, ByVal szSecond As String) As ListView
        ClickTask(UI, "Task_TM_" & szArea)
        Dim L As ListView = Field(Of ListView)(UI, "ListView_" & szArea)
        SelectRow(L, 0, szFirst)
        L.Items.Cast(Of ListViewItem).First(Function(I) I.Text = szSecond).Selected = True
        Run(Sub() ClickTool(UI, "Toolbar_Tool_Clipboard"))
        ClickTask(UI, "Task_TM_Clipboard")
        Return Field(Of ListView)(UI, "ListView_Clipboard")
    End Function

    ' An administrator reassigns an AL ticket from its locator, offered as the source, to
    ' another; the server then holds the new locator and the ticket's history tells of it. With AL
    ' unchecked, checking CT offers the locator of a completed response as a source. The server
    ' refuses locator9, who forwards to locator2, and the retry assigns locator2; the local row then
    ' holds locator2.
    <Fact>
    Public Sub AssignLocator_ReassignsFromTheSourceLocator()
        Dim U As New CUsers With {.m_cid = 1001, .m_account = "locator9", .m_password = "Loc#9", .m_ingroup = "Locator", .m_allowed = True, .m_area_id = 2,
                                  .m_loc_force_alternate = True, .m_loc_alternate = "locator2"}
        Query(m_Server.Connect("admin", "Admin#1"), String.Format("EXEC WTM_Users_INSERT 1001, 'admin', {0}, ''", U.GET_SQL_VALUES_FOR_INSERT()))
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            ClickTask(UI, "Task_TM_AL")
            SelectRow(Field(Of ListView)(UI, "ListView_AL"), 0, "A000100003-000")
            Run(Sub() ClickTool(UI, "Toolbar_Tool_AssignLocator"),
                [On](Of FormAssignLocator)(Sub(F)
                                               Ctl(Of ComboBox)(F, "ComboBoxLocator").SelectedItem = UI.m_AppData.GET_USER("locator1")
                                               Assert.Equal({"locator2"}, Texts(Ctl(Of CheckedListBox)(F, "CheckedListBoxLocators").CheckedItems))
                                               Click(F, "btnOK")
                                           End Sub))
            Assert.Equal({"locator1"}, Values(Query(UI.m_AppData, "SELECT [locator] FROM [Ticket_Responses] WHERE [tid] = 3 AND [stage] = 'AL'"), "locator"))
            Assert.Equal(1, Query(UI.m_AppData, "SELECT * FROM [Ticket_History] WHERE [tid] = 3 AND [description] = 'EXGAS01 assigned to locator1'").Rows.Count)

            Dim T As DataRow = Field(Of ListView)(UI, "ListView_AL").Items.Cast(Of ListViewItem).First(Function(I) I.Text = "A000100002-000").Tag
            T.GetChildRows("RESPONSES")(0)("stage") = "CT"
            Using F As New FormAssignLocator With {.m_AppData = UI.m_AppData, .m_TICKETS = New ArrayList From {T}, .m_Context = FormAssignLocator.FormAssignLocatorContext.Context_AL}
                Run(Sub() F.ShowDialog(),
                    [On](Of FormAssignLocator)(Sub(D)
                                                   Ctl(Of CheckBox)(D, "CheckBox_CT").Checked = True
                                                   Assert.Equal({"locator1"}, Texts(Ctl(Of CheckedListBox)(D, "CheckedListBoxLocators").Items))
                                                   Click(D, "btnCancel")
                                               End Sub))
            End Using

            SelectRow(Field(Of ListView)(UI, "ListView_AL"), 0, "A000100003-000")
            Run(Sub() ClickTool(UI, "Toolbar_Tool_AssignLocator"),
                [On](Of FormAssignLocator)(Sub(F)
                                               Ctl(Of ComboBox)(F, "ComboBoxLocator").SelectedItem = UI.m_AppData.GET_USER("locator9")
                                               Click(F, "btnOK")
                                           End Sub))
            T = Field(Of ListView)(UI, "ListView_AL").Items.Cast(Of ListViewItem).First(Function(I) I.Text = "A000100003-000").Tag
            Assert.Equal("locator2", T.GetChildRows("RESPONSES").First(Function(R) CStr(R("member_code")) = "EXGAS01")("locator"))
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' The operator of the NORTH area is offered its locator alone, not
    ' locator2 of SOUTH, and the members of the ticket's NORTH responses.
    <Fact>
    Public Sub AssignLocator_OffersTheOperatorTheLocatorsOfItsArea()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "operator", "Oper#2")
        Try
            ClickTask(UI, "Task_TM_IR")
            SelectRow(Field(Of ListView)(UI, "ListView_IR"), 0, "A000100001-000")
            Run(Sub() ClickTool(UI, "Toolbar_Tool_AssignLocator"),
                [On](Of FormAssignLocator)(Sub(F)
                                               Assert.Equal({"locator1"}, Texts(Ctl(Of ComboBox)(F, "ComboBoxLocator").Items))
                                               Assert.Equal({"EXELEC01", "EXGAS01"}, Texts(Ctl(Of CheckedListBox)(F, "CheckedListBoxMembers").Items))
                                               Click(F, "btnCancel")
                                           End Sub))
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' locator1 adds two AL tickets to the clipboard, moves the second to the top and
    ' makes it sticky; they come back so at the next start, and one is then removed after asking.
    <Fact>
    Public Sub Clipboard_KeepsItsOrderAcrossARestart()
        Dim Admin As AppData = m_Server.Connect("admin", "Admin#1")
        Dim nResp As Integer = CInt(Query(Admin, "SELECT [id] FROM [Ticket_Responses] WHERE [tid] = 5").Rows(0)(0))
        Query(Admin, String.Format("EXEC WTM_IR_AssignLocator 1001, 'admin', 5, {0}, 'EXGAS01', 'locator1', 1, ''", nResp))
        Dim szFolder As String = Nothing
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "locator1", "Loc#3")
        Try
            szFolder = UI.m_AppData.m_szAppDataFolder
            Dim List As ListView = ToClipboard(UI, "AL", "A000100002-000", "A000100004-001")
            Assert.Equal({"A000100002-000", "A000100004-001"}, Texts(List.Items))
            SelectRow(List, 0, "A000100004-001")
            Field(Of Button)(UI, "btnClipboard_MoveTop").PerformClick()
            Field(Of CheckBox)(UI, "CheckBoxClipboardSticky").Checked = True
            Run(Sub() UI.Close(), Msg("Exit the WebTMS Application?"))
        Finally
            If Not UI.IsDisposed Then CloseUI(UI)
        End Try

        UI = OpenUI(m_Server, "locator1", "Loc#3", Sub(A) A.m_szAppDataFolder = szFolder)
        Try
            ClickTask(UI, "Task_TM_Clipboard")
            Dim List As ListView = Field(Of ListView)(UI, "ListView_Clipboard")
            Assert.Equal({"A000100004-001", "A000100002-000"}, Texts(List.Items))
            Assert.Equal({True, False}, UI.m_AppData.m_CLIPBOARD.GetClipboard().Cast(Of CClipboardTicket).Select(Function(T) T.m_bKeepOnClipboard))
            SelectRow(List, 0, "A000100002-000")
            Run(Sub() ClickTool(UI, "Toolbar_Tool_Clipboard"), Msg("Remove Selected Ticket from Clipboard?"))
            Assert.Equal({"A000100004-001"}, Texts(List.Items))
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' Google Map on the clipboard (one ticket: its address; two: directions) and the
    ' Reports link hand their web address to the browser, here BROWSER through xdg-open.
    <Fact>
    Public Sub WebPages_OpenInTheBrowser()
        Dim szOut As String = Path.GetTempFileName()
        File.WriteAllText(szOut & ".sh", "echo ""$1"" >> " & szOut)
        Environment.SetEnvironmentVariable("BROWSER", "sh " & szOut & ".sh")
        Dim opened = Function(n As Integer)
                         Dim until As DateTime = DateTime.Now.AddSeconds(20)
                         While File.ReadAllLines(szOut).Length < n AndAlso DateTime.Now < until
                             Threading.Thread.Sleep(200)
                         End While
                         Return File.ReadAllLines(szOut).Last()
                     End Function
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Dim List As ListView = ToClipboard(UI, "IR", "A000100001-000", "A000100004-001")
            SelectRow(List, 0, "A000100001-000")
            Field(Of Button)(UI, "btnClipboard_GoogleMap").PerformClick()
            Assert.Equal("http://www.google.com/maps?hl=en&tab=wl&q=120+Main+St,+PINEVILLE,+CO", opened(1))
            List.Items.Cast(Of ListViewItem).First(Function(I) I.Text = "A000100004-001").Selected = True
            Field(Of Button)(UI, "btnClipboard_GoogleMap").PerformClick()
            Assert.Equal("http://www.google.com/maps?f=d&hl=en&saddr=120 Main St, PINEVILLE, CO&daddr=150 Main St, PINEVILLE, CO", opened(2))
            ClickLink(Field(Of LinkLabel)(UI, "Task_RPT_Run"))
            Assert.Equal(String.Format("http://127.0.0.1:{0}/", m_Server.Port), opened(3))
        Finally
            Environment.SetEnvironmentVariable("BROWSER", Nothing)
            CloseUI(UI)
        End Try
    End Sub

    ' The selected AL tickets' polygons are exported where the save dialog says, with a
    ' projection file, and read back with their ticket attributes and areas.
    <Fact>
    Public Sub ExportPolygons_WritesAShapefileReadBack()
        Dim szBase As String = Path.Combine(Path.GetTempPath(), "webtms-export-" & Guid.NewGuid().ToString("N"))
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            ClickTask(UI, "Task_TM_AL")
            Dim AL As ListView = Field(Of ListView)(UI, "ListView_AL")
            SelectRow(AL, 0, "A000100002-000")
            AL.Items.Cast(Of ListViewItem).First(Function(I) I.Text = "A000100003-000").Selected = True
            Run(Sub() ClickTool(UI, "Toolbar_Tool_ExportPoly"), FileDialog(szBase & ".shp"), Msg("Polygon Export completed successfully."))
            Dim Seed As DataTable = Query(UI.m_AppData, "SELECT [tid], [shapestring] FROM [Ticket_Polygons] WHERE [tid] IN (2, 3)")
            Assert.True(File.Exists(szBase & ".prj"))
            Dim R As New PolyMap.MapLayerReaderForwardFast(szBase)
            Assert.Equal(2, R.number_of_shapes)
            Dim read As New List(Of String)
            Do
                Dim szTID As String = R("TID").Trim()
                Dim szSeed As String = CStr(Seed.Select("tid = " & szTID)(0)("shapestring"))
                read.Add(szTID & " " & R("ticket").Trim())
                Assert.Equal(New PolyMap.MapPoly(szSeed).Area, CType(R.shape, PolyMap.MapPoly).Area, 12)
            Loop While R.findnext()
            R.close()
            Assert.Equal({"2 A000100002", "3 A000100003"}, read.OrderBy(Function(x) x))
        Finally
            CloseUI(UI)
            For Each f As String In Directory.GetFiles(Path.GetDirectoryName(szBase), Path.GetFileName(szBase) & ".*")
                File.Delete(f)
            Next
        End Try
    End Sub

    ' A queued file shows the Send Attachments tool; its list uploads the file to the server
    ' for the ticket and empties the queue, and the tool goes.
    <Fact>
    Public Sub SendAttachments_UploadsTheQueue()
        Dim szFile As String = Path.Combine(Path.GetTempPath(), "webtms-photo-" & Guid.NewGuid().ToString("N") & ".png")
        Using B As New Bitmap(12, 8) : B.Save(szFile, Imaging.ImageFormat.Png) : End Using
        Dim queue = Sub(A As AppData)
                        Dim FI As New FileInfo(szFile)
                        Dim TA As New CTicket_Attachments With {.m_cid = A.CID, .m_tid = 2, .m_ticket = "A000100002", .m_revision = "000", .m_account = "admin",
                            .m_queued = Now, .m_client_filename = FI.Name, .m_filename = "Driveway", .m_filetype = ".png", .m_mimetype = "image/png",
                            .m_length = CInt(FI.Length), .m_comment = "Marks at the gate", .m_attachment_type = "FILE"}
                        Assert.True(A.QueueFileAttachment(FI, TA), A.m_szLastError)
                    End Sub
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1", queue)
        Try
            Dim Tool As ToolbarButton = Field(Of ToolbarButton)(UI, "Tool_SEND_ATTACHMENTS")
            Assert.True(Tool.Visible)
            Run(Sub() Tool.PerformClick(),
                [On](Of FormQueueAttachments)(Sub(F)
                                                  Assert.Equal({"A000100002-000"}, Texts(Ctl(Of ListView)(F, "ListViewAttachments").Items))
                                                  Click(F, "btnUpload")
                                              End Sub),
                [On](Of FormQueueAttachments)(Sub(F)
                                                  Assert.Empty(Ctl(Of ListView)(F, "ListViewAttachments").Items)
                                                  F.Close()
                                              End Sub))
            Dim Stored As DataTable = Query(UI.m_AppData, "SELECT [data] FROM [Ticket_Attachments] WHERE [tid] = 2 AND [filename] = 'Driveway' AND [comment] = 'Marks at the gate'")
            Assert.Equal(File.ReadAllBytes(szFile), CType(Stored.Rows(0)(0), Byte()))
            Assert.False(UI.m_AppData.QueueFileAttachment_HaveAnyInQ())
            Assert.False(Tool.Visible)
        Finally
            CloseUI(UI)
            File.Delete(szFile)
        End Try
    End Sub

End Class
