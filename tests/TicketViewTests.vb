Imports System.IO
Imports System.Linq
Imports System.Reflection

' The ticket view FormViewTicket_IR (jobs 13-17 and 48-52) on tickets of the Lanletra stand-in, opened
' the way the main window's VIEW_TICKET_IR opens it. The dialogs its buttons open are answered by a
' timer while the click runs.
Public Class TicketViewTests
    Implements IClassFixture(Of LanletraServerFixture)

    Private Const NonPublic As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
    Private ReadOnly m_Server As LanletraServerFixture

    Public Sub New(ByVal server As LanletraServerFixture)
        m_Server = server
    End Sub

    Private Function Login(ByVal szAccount As String, ByVal szPassword As String, ByVal nType As AppData.UserType) As AppData
        Dim A As AppData = m_Server.Login(szAccount, szPassword, nType)
        ' The server's feature settings, then a folder of its own for the attachment queue and clipboard.
        Assert.True(A.LOAD_LANLETRA_INI(A.LANLETRA_GetCommand("GetIni;")), A.m_szLastError)
        A.m_szAppDataFolder = Path.Combine(Path.GetTempPath(), "webtms-view-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(A.m_szAppDataFolder)
        Return A
    End Function

    Private Shared Function Open(ByVal A As AppData, ByVal nTID As Integer, ByVal szArea As String, Optional ByVal DR As DataRow = Nothing) As FormViewTicket_IR
        Dim szError As String = ""
        Dim ds As DataSet = A.LANLETRA_GetDataSet(A.GET_VIEW_TICKET_SQL(nTID, True, ""), False, szError)
        Assert.True(ds IsNot Nothing, szError)
        If DR Is Nothing Then DR = ResponseTests.Ticket(ResponseTests.LoadTickets(A), nTID)
        ' At the screen's corner, so that a point of the map can be clicked.
        Dim F As New FormViewTicket_IR With {.m_AppData = A, .m_DR_Ticket = DR, .m_DS_TicketData = ds, .m_szArea = szArea, .StartPosition = FormStartPosition.Manual}
        F.Show()
        Application.DoEvents()
        Return F
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal F As Form, ByVal szName As String) As T
        Return CType(F.Controls.Find(szName, True)(0), T)
    End Function

    ''' <summary>Selects the tabs the control is on, so that it shows.</summary>
    Private Shared Function Reveal(Of T As Control)(ByVal C As T) As T
        Dim P As Control = C.Parent
        While P IsNot Nothing
            If TypeOf P Is TabPage Then CType(P.Parent, TabControl).SelectedTab = CType(P, TabPage)
            P = P.Parent
        End While
        Return C
    End Function

    Private Function Query(ByVal A As AppData, ByVal szSQL As String) As DataTable
        Dim szError As String = ""
        Dim ds As DataSet = A.LANLETRA_GetDataSet(szSQL, False, szError)
        Assert.True(ds IsNot Nothing, szError)
        Return ds.Tables(0)
    End Function

    ''' <summary>Clicks the button; each dialog that opens meanwhile goes to the first answer that takes
    ''' it. A dialog still open after a minute is cancelled, so a missed one fails the test.</summary>
    Private Shared Sub Click(ByVal F As Form, ByVal szButton As String, ByVal ParamArray answers() As Func(Of Form, Boolean))
        Run(F, Sub() Reveal(Ctl(Of Button)(F, szButton)).PerformClick(), answers)
    End Sub

    ''' <summary>Runs the action as Click runs a click.</summary>
    Private Shared Sub Run(ByVal F As Form, ByVal act As Action, ByVal ParamArray answers() As Func(Of Form, Boolean))
        Dim handled As New HashSet(Of Form)
        Dim until As DateTime = DateTime.Now.AddSeconds(60)
        Using tm As New Timer With {.Interval = 50}
            ' A tick does not come again while its handler runs, so the answers run after it returns:
            ' a dialog that an answer opens can then be answered too.
            AddHandler tm.Tick, Sub()
                                    For Each D As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        ' Other test classes may show forms meanwhile, on their own threads.
                                        If D Is F OrElse Not D.Visible OrElse D.InvokeRequired Then Continue For
                                        If DateTime.Now > until Then D.DialogResult = DialogResult.Cancel : Continue For
                                        If Not handled.Add(D) Then Continue For
                                        D.BeginInvoke(New MethodInvoker(Sub() If Not answers.Any(Function(respond) respond(D)) Then handled.Remove(D)))
                                    Next
                                End Sub
            tm.Start()
            act()
        End Using
    End Sub

    ''' <summary>An answer for dialogs of type T: runs the action, then closes the dialog with OK.</summary>
    Private Shared Function Answer(Of T As Form)(Optional ByVal act As Action(Of T) = Nothing) As Func(Of Form, Boolean)
        Return Function(D As Form)
                   If Not TypeOf D Is T Then Return False
                   If act IsNot Nothing Then act(CType(D, T))
                   D.DialogResult = DialogResult.OK
                   Return True
               End Function
    End Function

    ''' <summary>Answers with OK the Mono form of the given name: "MessageBoxForm", or "DialogForm" of
    ''' the common dialogs.</summary>
    Private Shared Function AnswerMono(ByVal szName As String) As Func(Of Form, Boolean)
        Return Function(D As Form) D.GetType().Name = szName AndAlso Answer(Of Form)()(D)
    End Function

    ''' <summary>Answers a Mono file dialog with the file: its name box is its editable combo, and its
    ''' accept button opens or saves what that names.</summary>
    Private Shared Function FileDialog(ByVal szFile As String) As Func(Of Form, Boolean)
        Return Function(D As Form)
                   Dim all As New List(Of Control)({D})
                   Dim i As Integer = 0
                   While i < all.Count
                       all.AddRange(all(i).Controls.Cast(Of Control))
                       i += 1
                   End While
                   Dim box = all.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   If box Is Nothing OrElse D.AcceptButton Is Nothing Then Return False
                   box.Text = szFile
                   D.AcceptButton.PerformClick()
                   Return True
               End Function
    End Function

    ' Job 13: every tab shows the ticket's rows from the server; a locator's view hides the
    ' auto-assign text and headers.
    <Theory>
    <InlineData("admin", "Admin#1", AppData.UserType.Administrator, 1, "IR")>
    <InlineData("locator1", "Loc#3", AppData.UserType.Locator, 2, "AL")>
    Public Sub OpenShowsTheServersData(ByVal szAccount As String, ByVal szPassword As String, ByVal nType As AppData.UserType, ByVal nTID As Integer, ByVal szArea As String)
        Dim A As AppData = Login(szAccount, szPassword, nType)
        Dim rows = Function(szTable As String) Query(A, String.Format("SELECT * FROM [{0}] WHERE [tid] = {1}", szTable, nTID)).Rows
        Using F As FormViewTicket_IR = Open(A, nTID, szArea)
            Dim text As DataRow = rows("Ticket_Text")(0)
            Assert.Equal(text("subject"), F.Text)
            Assert.Equal(CStr(text("ticket_body")), Ctl(Of TextBox)(F, "txtTicketText").Text)
            Assert.Equal(szArea, Ctl(Of Label)(F, "Label_TicketStage").Text)
            Dim auto As TextBox = Ctl(Of TextBox)(F, "txtAutoAssign")
            Reveal(auto)
            Assert.Equal(nType <> AppData.UserType.Locator, auto.Visible)
            Assert.Equal(rows("Ticket_AutoAssign_Reports")(0)("report_text"), auto.Text)
            Assert.Equal(rows("Ticket_History").Count, Ctl(Of ListView)(F, "ListViewHistory").Items.Count)
            Assert.Equal(rows("Ticket_Responses").Count, Ctl(Of ListView)(F, "ListViewResponses").Items.Count)
            Assert.Equal(rows("Ticket_Attachments").Count, Ctl(Of ListView)(F, "ListViewAttachments").Items.Count)
            Assert.Equal(rows("Ticket_Notes").Count, Ctl(Of ListView)(F, "ListViewNotes").Items.Count)
        End Using
    End Sub

    ' Job 13: under Mono's auto-scaling of the view each shown button of a tab, right-anchored ones too,
    ' lies inside its page, so that a mouse reaches it.
    <Fact>
    Public Sub TabButtonsLieInsideTheirPages()
        Dim A As AppData = Login("admin", "Admin#1", AppData.UserType.Administrator)
        Using F As FormViewTicket_IR = Open(A, 1, "IR")
            Dim buttons = Ctl(Of TabControl)(F, "TabControlMain").TabPages.Cast(Of TabPage).SelectMany(Function(P) P.Controls.OfType(Of Button)).Where(Function(B) Reveal(B).Visible).ToArray()
            Assert.Equal(5, buttons.Length)
            Assert.All(buttons, Sub(B) Assert.True(Reveal(B).Parent.ClientRectangle.Contains(B.Bounds), String.Format("{0} {1} outside {2}", B.Name, B.Bounds, B.Parent.ClientRectangle)))
        End Using
    End Sub

    ' Job 49: Download saves the stored attachment's bytes where the save dialog says.
    <Fact>
    Public Sub DownloadSavesTheAttachment()
        Dim A As AppData = Login("locator1", "Loc#3", AppData.UserType.Locator)
        Dim szFile As String = Path.Combine(A.m_szAppDataFolder, "site.png")
        Using F As FormViewTicket_IR = Open(A, 2, "AL")
            Reveal(Ctl(Of ListView)(F, "ListViewAttachments")).Items(0).Selected = True
            Click(F, "btnAttachmentDownload", FileDialog(szFile))
        End Using
        Assert.Equal(CType(Query(A, "SELECT [data] FROM [Ticket_Attachments] WHERE [tid] = 2 ORDER BY [id]").Rows(0)(0), Byte()), File.ReadAllBytes(szFile))
    End Sub

    ' Job 52: New and Edit post through FormTicketNote, Delete through WTM_Ticket_Notes_DELETE; after each
    ' the list shows the server's notes and the selection shows its text.
    <Fact>
    Public Sub NoteAddEditDeleteRoundTrip()
        Dim A As AppData = Login("admin", "Admin#1", AppData.UserType.Administrator)
        Dim notes = Function() Query(A, "SELECT [ticket_note] FROM [Ticket_Notes] WHERE [tid] = 3")
        Using F As FormViewTicket_IR = Open(A, 3, "IR")
            Dim list As ListView = Ctl(Of ListView)(F, "ListViewNotes")
            Assert.Equal(0, list.Items.Count)
            Assert.False(Ctl(Of Button)(F, "btnNoteEdit").Enabled)

            Click(F, "btnNoteNew", Answer(Of FormTicketNote)(Sub(D) D.Controls("txtNote").Text = "Call before digging"))
            Assert.Equal("Call before digging", notes().Rows(0)(0))
            Assert.Equal(1, list.Items.Count)
            Assert.Equal("Call before digging", Ctl(Of TextBox)(F, "txtNote").Text)
            Assert.True(Ctl(Of Button)(F, "btnNoteEdit").Enabled AndAlso Ctl(Of Button)(F, "btnNoteDelete").Enabled)

            Click(F, "btnNoteEdit", Answer(Of FormTicketNote)(Sub(D) D.Controls("txtNote").Text = "Call the day before"))
            Assert.Equal("Call the day before", notes().Rows(0)(0))
            Assert.Equal("Call the day before", list.Items(0).SubItems(1).Text)

            Click(F, "btnNoteDelete", AnswerMono("MessageBoxForm"))
            Assert.Equal(0, notes().Rows.Count)
            Assert.Equal(0, list.Items.Count)
        End Using
    End Sub

    ' Job 50: a picked file and a sketch are queued for upload with the name and comment given, and
    ' listed, queued and in yellow, after the stored attachment.
    <Fact>
    Public Sub FileAndSketchAreQueued()
        Dim A As AppData = Login("admin", "Admin#1", AppData.UserType.Administrator)
        Dim szFile As String = Path.Combine(A.m_szAppDataFolder, "photo.png")
        Using B As New Bitmap(20, 10) : B.Save(szFile, Imaging.ImageFormat.Png) : End Using
        Using F As FormViewTicket_IR = Open(A, 2, "IR")
            Dim list As ListView = Ctl(Of ListView)(F, "ListViewAttachments")
            Assert.Equal(1, list.Items.Count)

            Click(F, "btnAttachmentAdd", FileDialog(szFile), Answer(Of FormTicketAttachmentAdd)(Sub(D) Ctl(Of TextBox)(D, "txtAttachmentInfo_Comment").Text = "Front yard"))
            Click(F, "btnSketchAdd", Answer(Of FormQuickSketch)(Sub(D) D.m_Image = New Bitmap(40, 30)), Answer(Of FormTicketAttachmentAdd)(Sub(D) Ctl(Of TextBox)(D, "txtAttachmentInfo_filename").Text = "Gas line"))

            Dim queued = A.QueueFileAttachment_GetQ("A000100002").Cast(Of CTicket_Attachments).ToArray()
            Assert.Equal(2, queued.Length)
            Assert.Equal({"photo.png", "image/png", "Front yard", "FILE", "2"}, {queued(0).m_filename, queued(0).m_mimetype, queued(0).m_comment, queued(0).m_attachment_type, CStr(queued(0).m_tid)})
            Assert.Equal(New FileInfo(szFile).Length, queued(0).m_length)
            Assert.Equal({"Gas line", "image/png", "SKETCH", "2"}, {queued(1).m_filename, queued(1).m_mimetype, queued(1).m_attachment_type, CStr(queued(1).m_tid)})
            Assert.Equal(3, list.Items.Count)
            Assert.Equal(Color.Yellow, list.Items(1).BackColor)
            Assert.Equal("<Queued>", list.Items(2).SubItems(2).Text)
            Assert.Equal("Gas line", list.Items(2).SubItems(5).Text)
        End Using

        ' Sent from the main window (job 51), both are stored on the server for this ticket.
        Using U As New FormQueueAttachmentsUpload With {.m_AppData = A}
            Run(Nothing, Sub() U.ShowDialog())
        End Using
        Assert.Empty(A.QueueFileAttachment_GetQ())
        Dim stored = Query(A, "SELECT [filename], [comment], [length] FROM [Ticket_Attachments] WHERE [tid] = 2 ORDER BY [id]").Rows
        Assert.Equal({"photo.png", "Front yard"}, {stored(1)("filename"), stored(1)("comment")})
        Assert.Equal("Gas line", stored(2)("filename"))
    End Sub

    ' Job 15: a user button posts its response code for this ticket through FormPostResponse and the
    ' view then shows the posted responses.
    <Fact>
    Public Sub UserButtonPostsItsResponse()
        Dim A As AppData = Login("admin", "Admin#1", AppData.UserType.Administrator)
        A.USER_OPTION_SET(UserOptionEnum.USER_RESP_BUTTON_F1_CODE, "20")
        A.USER_OPTION_SET(UserOptionEnum.USER_RESP_BUTTON_F1_TEXT, "Clear")
        Dim posted As Func(Of Form, Boolean) = Function(D As Form)
                                                   If Not TypeOf D Is FormPostResponseProcess OrElse D.Controls.Find("btnCancel", True)(0).Text <> "&OK" Then Return False
                                                   D.Close()
                                                   Return True
                                               End Function
        Using F As FormViewTicket_IR = Open(A, 5, "IR")
            Assert.Equal("Clear", Ctl(Of Button)(F, "btnIR_F1").Text)
            Assert.False(Ctl(Of Button)(F, "btnIR_F2").Visible)
            Dim allMembers As Action(Of FormPostResponse) = Sub(D)
                                                                 Dim members As CheckedListBox = Ctl(Of CheckedListBox)(D, "CheckedListBoxMembers")
                                                                 For i As Integer = 0 To members.Items.Count - 1 : members.SetItemChecked(i, True) : Next
                                                                 Ctl(Of ComboBox)(D, "ComboBox_WORK_TYPE").Text = "NONE"
                                                                 Ctl(Of TextBox)(D, "TextBox_WORK_FEET").Text = "0"
                                                                 Ctl(Of TextBox)(D, "TextBox_WORK_COUNT").Text = "0"
                                                             End Sub
            Click(F, "btnIR_F1", Answer(allMembers), posted)
            Assert.Equal("CT", Ctl(Of Label)(F, "Label_TicketStage").Text)
            Dim responses As ListView = Ctl(Of ListView)(F, "ListViewResponses")
            Assert.Equal(1, responses.Items.Count)
            Assert.All(responses.Items.Cast(Of ListViewItem), Sub(LI) Assert.Equal("20", LI.SubItems(3).Text))
        End Using
        Assert.Equal("CT", Query(A, "SELECT [stage] FROM [Ticket_Status] WHERE [tid] = 5").Rows(0)(0))
    End Sub

    ' Job 16: Print sends the ticket text from GET_PRINT_TEXT page by page; a text that fills its last
    ' page exactly leaves no empty page behind.
    <Fact>
    Public Sub PrintPagesTheTicketText()
        Dim A As AppData = Login("admin", "Admin#1", AppData.UserType.Administrator)
        Using F As FormViewTicket_IR = Open(A, 3, "IR")
            Dim doc As Printing.PrintDocument = CType(GetType(FormViewTicket_IR).GetProperty("PrintDocument1", NonPublic).GetValue(F), Printing.PrintDocument)
            Dim nLinesPerPage As Integer = 0
            AddHandler doc.PrintPage, Sub(s, e)
                                          Using font As New Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point)
                                              nLinesPerPage = CInt(Math.Ceiling(e.MarginBounds.Height / font.GetHeight(e.Graphics)))
                                          End Using
                                      End Sub
            Dim pages = Function(nLines As Integer) As Integer
                            F.m_DS_TicketData.Tables(1).Rows(0)("ticket_body") = String.Join(vbCrLf, Enumerable.Range(1, nLines).Select(Function(i) "line " & i))
                            doc.PrintController = New Printing.PreviewPrintController
                            Click(F, "btnPrint", AnswerMono("DialogForm"))
                            Return CType(doc.PrintController, Printing.PreviewPrintController).GetPreviewPageInfo().Length
                        End Function
            Assert.Equal(1, pages(3))
            Assert.True(nLinesPerPage > 1)
            Assert.Equal(2, pages(nLinesPerPage + 1))
            Assert.Equal(2, pages(2 * nLinesPerPage))
        End Using
    End Sub

    ' Job 17: Keep on Clipboard, shown for a clipboard ticket, marks it sticky and saves the clipboard.
    <Fact>
    Public Sub KeepOnClipboardIsSaved()
        Dim A As AppData = Login("admin", "Admin#1", AppData.UserType.Administrator)
        Dim szError As String = ""
        Dim CT As New CClipboardTicket(2, A.LANLETRA_GetDataSet(A.GET_VIEW_TICKET_SQL(2, True, ""), False, szError))
        A.m_CLIPBOARD.AddTicket(CT)
        Using F As FormViewTicket_IR = Open(A, 2, "CLIP", CT.GetTicketDataRow())
            Dim box As CheckBox = Ctl(Of CheckBox)(F, "CheckBoxKeepOnClipboard")
            Assert.True(box.Visible AndAlso Not box.Checked)
            box.Checked = True
        End Using
        Assert.True(CT.m_bKeepOnClipboard)
        Assert.True(CClipboard.LOAD_CLIPBOARD(A).GetClipboardTicket(2).m_bKeepOnClipboard)
    End Sub

    ' Job 48: the map tab loads the ticket's map from the server and the user map layers; zoom, Place and
    ' Near (a layer picked in FormNearTargetSelect, or the streets) answer a map click, and the layer
    ' controls unlabel and hide the layer and drop the layer overlay.
    <Fact>
    Public Sub MapTabZoomPlaceNearAndLayers()
        Dim A As AppData = Login("admin", "Admin#1", AppData.UserType.Administrator)
        Dim szRoot As String = Path.Combine(A.m_szAppDataFolder, "layers")
        Directory.CreateDirectory(Path.Combine(szRoot, "CO_PINE RIDGE"))
        Dim mls As New PolyMap.MapLayerStructure With {.ShapeType = PolyMap.shapetypes.polyline}
        mls.add_attrib("NAME", 20, "C"c, 0)
        Dim w As New PolyMap.MapLayerWriter(Path.Combine(szRoot, "CO_PINE RIDGE", "pipes"), mls)
        w("NAME") = "GAS MAIN 7" : w.shape = New PolyMap.MapLine("-105.03,39.101,-105.0,39.101") : w.add() : w.close()
        Assert.True(A.LOAD_LANLETRA_INI(A.LANLETRA_GetCommand("GetIni;").Replace("enable_user_map_layers=0", "enable_user_map_layers=1")))
        A.m_CUSTOMER.m_enable_user_map_layers = True
        A.CUSTOMER_OPTION_SET(CustomerOptionEnum.USER_MAP_LAYERS_ENABLED, "1")
        A.CUSTOMER_OPTION_SET(CustomerOptionEnum.USER_MAP_LAYERS_FOLDER, szRoot)
        A.CUSTOMER_OPTION_SET(CustomerOptionEnum.USER_MAP_LAYERS_COUNT, "1")
        A.CUSTOMER_OPTION_SET(CustomerOptionEnum.USER_MAP_LAYERS_01, New UserMapLayerData With {.m_szLayerName = "pipes", .m_szLayerType = "Line", .m_szLabelAttributeField = "NAME"}.ToString())

        Using F As FormViewTicket_IR = Open(A, 1, "IR")
            Dim field = Function(szName As String) GetType(FormViewTicket_IR).GetField(szName, NonPublic).GetValue(F)
            Dim map As PictureBox = Ctl(Of PictureBox)(F, "PictureBoxMap")
            Dim info As Label = Ctl(Of Label)(F, "Label_Map_Info")
            Dim clickAt = Sub(lon As Double, lat As Double)
                              Dim p As PointF = New PolyMap.MapPoint(lon, lat, "").ToPixPointF(CType(field("m_MapCoords"), PolyMap.MapCoordinates))
                              Cursor.Position = map.PointToScreen(Point.Round(p))
                              Run(F, Sub() GetType(Control).GetMethod("OnClick", NonPublic).Invoke(map, {EventArgs.Empty}))
                          End Sub
            Run(F, Sub() Reveal(map))
            Assert.NotNull(map.Image)
            Dim layers As ListView = Ctl(Of ListView)(F, "ListViewLayers")
            Dim layer As CShapefileLayer = CType(layers.Items(0).Tag, CShapefileLayer)
            Assert.Equal("pipes", layers.Items(0).Text)
            Assert.NotNull(field("m_LOCAL_Shapefiles_Image"))

            Click(F, "btnMAP_Zoom2")
            Assert.Equal(2000, field("m_nAltitude"))
            Click(F, "btnMAP_MODE_Place")
            clickAt(-105.0125, 39.102)
            Assert.Equal("PINEVILLE", info.Text)

            Click(F, "btnMAP_MODE_Near", Answer(Of FormNearTargetSelect)(Sub(D) Ctl(Of ListBox)(D, "ListBoxTargets").SelectedIndex = 1))
            Assert.Same(layer, field("m_NEAR_Target"))
            clickAt(-105.01, 39.1012)
            Assert.Equal("GAS MAIN 7", info.Text)
            Click(F, "btnMAP_MODE_Near", Answer(Of FormNearTargetSelect)(Sub(D) Ctl(Of ListBox)(D, "ListBoxTargets").SelectedIndex = 0))
            Assert.Null(field("m_NEAR_Target"))
            clickAt(-105.05, 39.1002)
            Assert.StartsWith("Main St", info.Text)

            Dim label As CheckBox = Reveal(Ctl(Of CheckBox)(F, "CheckBoxLabelThisLayer"))
            Assert.False(label.Visible)
            layers.Items(0).Selected = True
            Assert.True(label.Visible AndAlso label.Checked)
            label.Checked = False
            Assert.False(layer.m_bLabelFeatures)
            Assert.Equal("No", layers.Items(0).SubItems(1).Text)
            layers.Items(0).Checked = False
            Assert.False(layer.m_bLayerVisible)
            Ctl(Of CheckBox)(F, "CheckBoxShowLocalLayers").Checked = False
            Assert.Null(field("m_LOCAL_Shapefiles_Image"))

            ' The view flashes each find on the map for 1.5 s from a thread of its own; it ends before the view closes.
            Dim until As DateTime = DateTime.Now.AddSeconds(2)
            While DateTime.Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
        End Using
    End Sub

End Class
