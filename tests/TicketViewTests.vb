Imports System.IO
Imports System.Linq
Imports System.Reflection

' The ticket view FormViewTicket_IR on tickets of the Lanletra stand-in, opened
' the way the main window's VIEW_TICKET_IR opens it. Its buttons are clicked and their dialogs answered
' as UserActions does it.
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

    ' Every tab shows the ticket's rows from the server; a locator's view hides the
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
            ' A response not yet made (no response date) shows a blank date.
            Reveal(Ctl(Of ListView)(F, "ListViewResponses")).Items(0).Selected = True
            Assert.Equal("", Ctl(Of Label)(F, "Label_SR_ResponseDate").Text)
            Assert.Equal(rows("Ticket_Attachments").Count, Ctl(Of ListView)(F, "ListViewAttachments").Items.Count)
            Assert.Equal(rows("Ticket_Notes").Count, Ctl(Of ListView)(F, "ListViewNotes").Items.Count)
        End Using
    End Sub

    ' Under Mono's auto-scaling of the view each shown button of a tab, right-anchored ones too,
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

    ' Download saves the stored attachment's bytes where the save dialog says, replacing a larger
    ' file that stands there.
    <Fact>
    Public Sub DownloadSavesTheAttachment()
        Dim A As AppData = Login("locator1", "Loc#3", AppData.UserType.Locator)
        Dim szFile As String = Path.Combine(A.m_szAppDataFolder, "site.png")
        File.WriteAllBytes(szFile, New Byte(999999) {})
        Using F As FormViewTicket_IR = Open(A, 2, "AL")
            Reveal(Ctl(Of ListView)(F, "ListViewAttachments")).Items(0).Selected = True
            Run(Sub() Click(F, "btnAttachmentDownload"), FileDialog(szFile), Msg("already exists"))
        End Using
        Assert.Equal(CType(Query(A, "SELECT [data] FROM [Ticket_Attachments] WHERE [tid] = 2 ORDER BY [id]").Rows(0)(0), Byte()), File.ReadAllBytes(szFile))
    End Sub

    ' New and Edit post through FormTicketNote, Delete through WTM_Ticket_Notes_DELETE; after each
    ' the list shows the server's notes and the selection shows its text.
    <Fact>
    Public Sub NoteAddEditDeleteRoundTrip()
        Dim A As AppData = Login("admin", "Admin#1", AppData.UserType.Administrator)
        Dim notes = Function() Query(A, "SELECT [ticket_note] FROM [Ticket_Notes] WHERE [tid] = 3")
        Using F As FormViewTicket_IR = Open(A, 3, "IR")
            Dim list As ListView = Ctl(Of ListView)(F, "ListViewNotes")
            Assert.Equal(0, list.Items.Count)
            Assert.False(Ctl(Of Button)(F, "btnNoteEdit").Enabled)

            Run(Sub() Click(F, "btnNoteNew"),
                [On](Of FormTicketNote)(Sub(D)
                                            D.Controls("txtNote").Text = "Call before digging"
                                            Click(D, "btnOK")
                                        End Sub))
            Assert.Equal("Call before digging", notes().Rows(0)(0))
            Assert.Equal(1, list.Items.Count)
            Assert.Equal("Call before digging", Ctl(Of TextBox)(F, "txtNote").Text)
            Assert.True(Ctl(Of Button)(F, "btnNoteEdit").Enabled AndAlso Ctl(Of Button)(F, "btnNoteDelete").Enabled)

            Run(Sub() Click(F, "btnNoteEdit"),
                [On](Of FormTicketNote)(Sub(D)
                                            D.Controls("txtNote").Text = "Call the day before"
                                            Click(D, "btnOK")
                                        End Sub))
            Assert.Equal("Call the day before", notes().Rows(0)(0))
            Assert.Equal("Call the day before", list.Items(0).SubItems(1).Text)

            Run(Sub() Click(F, "btnNoteDelete"), Msg("Delete the selected note?"))
            Assert.Equal(0, notes().Rows.Count)
            Assert.Equal(0, list.Items.Count)
        End Using
    End Sub

    ' A picked file and a sketch are queued for upload with the name and comment given, and
    ' listed, queued and in yellow, after the stored attachment.
    <Fact>
    Public Sub FileAndSketchAreQueued()
        Dim A As AppData = Login("admin", "Admin#1", AppData.UserType.Administrator)
        Dim szFile As String = Path.Combine(A.m_szAppDataFolder, "photo.png")
        Using B As New Bitmap(20, 10) : B.Save(szFile, Imaging.ImageFormat.Png) : End Using
        Using F As FormViewTicket_IR = Open(A, 2, "IR")
            Dim list As ListView = Ctl(Of ListView)(F, "ListViewAttachments")
            Assert.Equal(1, list.Items.Count)

            Run(Sub() Click(F, "btnAttachmentAdd"), FileDialog(szFile),
                [On](Of FormTicketAttachmentAdd)(Sub(D)
                                                     Ctl(Of TextBox)(D, "txtAttachmentInfo_Comment").Text = "Front yard"
                                                     Click(D, "btnOK")
                                                 End Sub))
            Run(Sub() Click(F, "btnSketchAdd"),
                [On](Of FormQuickSketch)(Sub(D)
                                             D.m_Image = New Bitmap(40, 30)
                                             D.DialogResult = DialogResult.OK
                                         End Sub),
                [On](Of FormTicketAttachmentAdd)(Sub(D)
                                                     Ctl(Of TextBox)(D, "txtAttachmentInfo_filename").Text = "Gas line"
                                                     Click(D, "btnOK")
                                                 End Sub))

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

        ' Sent from the main window, both are stored on the server for this ticket.
        Using U As New FormQueueAttachmentsUpload With {.m_AppData = A}
            Run(Sub() U.ShowDialog())
        End Using
        Assert.Empty(A.QueueFileAttachment_GetQ())
        Dim stored = Query(A, "SELECT [filename], [comment], [length] FROM [Ticket_Attachments] WHERE [tid] = 2 ORDER BY [id]").Rows
        Assert.Equal({"photo.png", "Front yard"}, {stored(1)("filename"), stored(1)("comment")})
        Assert.Equal("Gas line", stored(2)("filename"))

        ' A queued file whose length has changed since is not sent: the window stays open and says so.
        Dim FI As New FileInfo(szFile)
        Assert.True(A.QueueFileAttachment(FI, New CTicket_Attachments With {.m_cid = A.CID, .m_tid = 2, .m_ticket = "A000100002", .m_revision = "000", .m_account = "admin",
            .m_queued = Now, .m_client_filename = FI.Name, .m_filename = "Changed", .m_filetype = ".png", .m_mimetype = "image/png", .m_length = CInt(FI.Length), .m_attachment_type = "FILE"}), A.m_szLastError)
        File.AppendAllText(CType(A.QueueFileAttachment_GetQ()(0), CTicket_Attachments).m_szLOCAL_FileQ_bin, "x")
        Using U As New FormQueueAttachmentsUpload With {.m_AppData = A}
            Run(Sub() U.ShowDialog(),
                [On](Of FormQueueAttachmentsUpload)(Sub(D)
                                                        Dim until As DateTime = DateTime.Now.AddSeconds(10)
                                                        While Ctl(Of Button)(D, "btnCancel").Text <> "&Close" AndAlso DateTime.Now < until : Application.DoEvents() : End While
                                                        Assert.Equal({"FAILED: photo.png", "    Error: File length mismatch."}, Ctl(Of ListView)(D, "ListViewLog").Items.Cast(Of ListViewItem).Select(Function(I) I.Text).ToArray())
                                                        Click(D, "btnCancel")
                                                    End Sub))
        End Using
        Assert.Equal(1, A.QueueFileAttachment_GetQ().Count)
    End Sub

    ' The sketch's Text tool asks for its text; each click then places it once, and after
    ' Cancel in the prompt a click places no text.
    <Fact>
    Public Sub SketchTextToolPlacesTextOncePerClick()
        Dim clickPicture = Sub(F As FormQuickSketch)
                               Dim P As PictureBox = Ctl(Of PictureBox)(F, "PictureBox1")
                               GetType(Control).GetMethod("OnMouseDown", NonPublic).Invoke(P, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 20, 20, 0)})
                               GetType(Control).GetMethod("OnMouseUp", NonPublic).Invoke(P, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 20, 20, 0)})
                               GetType(Control).GetMethod("OnClick", NonPublic).Invoke(P, New Object() {EventArgs.Empty})
                           End Sub
        Dim pick = Sub(F As FormQuickSketch, szTool As String)
                       Dim C As ComboBox = Ctl(Of ComboBox)(F, "ComboBoxTool")
                       C.SelectedItem = C.Items.Cast(Of Object).First(Function(o) o.ToString() = szTool)
                   End Sub
        Dim prompt = Function(szButton As String) New [Step] With {.FormType = "Form", .Act = Sub(F)
                                                                                                 F.Controls.OfType(Of TextBox).First().Text = "GAS"
                                                                                                 F.Controls.OfType(Of Button).First(Function(B) B.Text = szButton).PerformClick()
                                                                                             End Sub}
        Dim counts As New List(Of Integer)
        Using D As New FormQuickSketch
            Run(Sub() D.ShowDialog(),
                [On](Of FormQuickSketch)(Sub(F) pick(F, "Text")),
                prompt("OK"),
                [On](Of FormQuickSketch)(Sub(F)
                                             clickPicture(F)
                                             counts.Add(Field(Of ArrayList)(F, "m_History").Count)
                                             pick(F, "Line")
                                             pick(F, "Text")
                                         End Sub),
                prompt("Cancel"),
                [On](Of FormQuickSketch)(Sub(F)
                                             clickPicture(F)
                                             counts.Add(Field(Of ArrayList)(F, "m_History").Count)
                                             F.DialogResult = DialogResult.OK
                                         End Sub))
        End Using
        Assert.Equal({1, 1}, counts)
    End Sub

    ' A user button posts its response code for this ticket through FormPostResponse and the
    ' view then shows the posted responses.
    <Fact>
    Public Sub UserButtonPostsItsResponse()
        Dim A As AppData = Login("admin", "Admin#1", AppData.UserType.Administrator)
        A.USER_OPTION_SET(UserOptionEnum.USER_RESP_BUTTON_F1_CODE, "20")
        A.USER_OPTION_SET(UserOptionEnum.USER_RESP_BUTTON_F1_TEXT, "Clear")
        ' The posting dialog closes itself once all is posted.
        A.USER_OPTION_SET(UserOptionEnum.CLOSE_RESPPOSTDLG_ON_SUCCESS, "1")
        Using F As FormViewTicket_IR = Open(A, 5, "IR")
            Assert.Equal("Clear", Ctl(Of Button)(F, "btnIR_F1").Text)
            Assert.False(Ctl(Of Button)(F, "btnIR_F2").Visible)
            Run(Sub() Click(F, "btnIR_F1"),
                [On](Of FormPostResponse)(Sub(D)
                                              Dim members As CheckedListBox = Ctl(Of CheckedListBox)(D, "CheckedListBoxMembers")
                                              For i As Integer = 0 To members.Items.Count - 1 : members.SetItemChecked(i, True) : Next
                                              Ctl(Of ComboBox)(D, "ComboBox_WORK_TYPE").Text = "NONE"
                                              Ctl(Of TextBox)(D, "TextBox_WORK_FEET").Text = "0"
                                              Ctl(Of TextBox)(D, "TextBox_WORK_COUNT").Text = "0"
                                              Click(D, "btnOK")
                                          End Sub))
            Assert.Equal("CT", Ctl(Of Label)(F, "Label_TicketStage").Text)
            Dim responses As ListView = Ctl(Of ListView)(F, "ListViewResponses")
            Assert.Equal(1, responses.Items.Count)
            Assert.All(responses.Items.Cast(Of ListViewItem), Sub(LI) Assert.Equal("20", LI.SubItems(3).Text))
        End Using
        Assert.Equal("CT", Query(A, "SELECT [stage] FROM [Ticket_Status] WHERE [tid] = 5").Rows(0)(0))
    End Sub

    ' Print sends the ticket text from GET_PRINT_TEXT page by page; a text that fills its last
    ' page exactly leaves no empty page behind.
    <Fact>
    Public Sub PrintPagesTheTicketText()
        Dim A As AppData = Login("admin", "Admin#1", AppData.UserType.Administrator)
        Using F As FormViewTicket_IR = Open(A, 3, "IR")
            Dim doc As Printing.PrintDocument = Field(Of Printing.PrintDocument)(F, "PrintDocument1")
            Dim nLinesPerPage As Integer = 0
            AddHandler doc.PrintPage, Sub(s, e)
                                          Using font As New Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point)
                                              nLinesPerPage = CInt(Math.Ceiling(e.MarginBounds.Height / font.GetHeight(e.Graphics)))
                                          End Using
                                      End Sub
            Dim pages = Function(nLines As Integer) As Integer
                            F.m_DS_TicketData.Tables(1).Rows(0)("ticket_body") = String.Join(vbCrLf, Enumerable.Range(1, nLines).Select(Function(i) "line " & i))
                            doc.PrintController = New Printing.PreviewPrintController
                            Run(Sub() Click(F, "btnPrint"), New [Step] With {.FormType = "DialogForm", .Act = Sub(D) D.DialogResult = DialogResult.OK})
                            Return CType(doc.PrintController, Printing.PreviewPrintController).GetPreviewPageInfo().Length
                        End Function
            Assert.Equal(1, pages(3))
            Assert.True(nLinesPerPage > 1)
            Assert.Equal(2, pages(nLinesPerPage + 1))
            Assert.Equal(2, pages(2 * nLinesPerPage))
        End Using
    End Sub

    ' Keep on Clipboard, shown for a clipboard ticket, marks it sticky and saves the clipboard.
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

    ' The map tab loads the ticket's map from the server and the user map layers; zoom, Place and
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
            Dim map As PictureBox = Ctl(Of PictureBox)(F, "PictureBoxMap")
            Dim info As Label = Ctl(Of Label)(F, "Label_Map_Info")
            Dim clickAt = Sub(lon As Double, lat As Double)
                              Dim p As PointF = New PolyMap.MapPoint(lon, lat, "").ToPixPointF(Field(Of PolyMap.MapCoordinates)(F, "m_MapCoords"))
                              Cursor.Position = map.PointToScreen(Point.Round(p))
                              Run(Sub() GetType(Control).GetMethod("OnClick", NonPublic).Invoke(map, {EventArgs.Empty}))
                          End Sub
            Run(Sub() Reveal(map))
            Assert.NotNull(map.Image)
            Dim layers As ListView = Ctl(Of ListView)(F, "ListViewLayers")
            Dim layer As CShapefileLayer = CType(layers.Items(0).Tag, CShapefileLayer)
            Assert.Equal("pipes", layers.Items(0).Text)
            Assert.NotNull(Field(Of Object)(F, "m_LOCAL_Shapefiles_Image"))

            Run(Sub() Click(F, "btnMAP_Zoom2"))
            Assert.Equal(2000, Field(Of Integer)(F, "m_nAltitude"))
            Run(Sub() Click(F, "btnMAP_MODE_Place"))
            clickAt(-105.0125, 39.102)
            Assert.Equal("PINEVILLE", info.Text)

            Dim nearTo = Sub(nTarget As Integer) Run(Sub() Click(F, "btnMAP_MODE_Near"),
                                                     [On](Of FormNearTargetSelect)(Sub(D)
                                                                                       Ctl(Of ListBox)(D, "ListBoxTargets").SelectedIndex = nTarget
                                                                                       Click(D, "btnOK")
                                                                                   End Sub))
            nearTo(1)
            Assert.Same(layer, Field(Of Object)(F, "m_NEAR_Target"))
            clickAt(-105.01, 39.1012)
            Assert.Equal("GAS MAIN 7", info.Text)
            nearTo(0)
            Assert.Null(Field(Of Object)(F, "m_NEAR_Target"))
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
            Assert.Null(Field(Of Object)(F, "m_LOCAL_Shapefiles_Image"))

            ' The view flashes each find on the map for 1.5 s from a thread of its own; it ends before the view closes.
            Dim until As DateTime = DateTime.Now.AddSeconds(2)
            While DateTime.Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
        End Using
    End Sub

    ' Intersection Find on the map tab lists where the street and the cross street cross and
    ' draws both; two streets that don't cross list nothing.
    <Fact>
    Public Sub IntersectionFindListsTheCrossing()
        Dim A As AppData = Login("operator", "Oper#2", AppData.UserType.Operator)
        Using F As FormViewTicket_IR = Open(A, 1, "IR")
            Dim found As ListBox = Ctl(Of ListBox)(F, "ListBoxIntersections")
            Dim drawn = Function(szField As String) CType(GetType(FormViewTicket_IR).GetField(szField, NonPublic).GetValue(F), Collection).Cast(Of PolyMap.MapLine).Select(Function(L) L.Name).Distinct().ToArray()
            Dim find = Sub(szStreet As String, szCross As String, answers() As [Step])
                           Ctl(Of TextBox)(F, "txtSearch_Street").Text = szStreet
                           Ctl(Of TextBox)(F, "txtSearch_Cross").Text = szCross
                           Run(Sub() Click(F, "btnMapSearch_IntersectionFind"), answers)
                       End Sub
            Run(Sub() Reveal(Ctl(Of PictureBox)(F, "PictureBoxMap")))
            find("Oak Ave", "Main St", {})
            Assert.Matches("^1\) Oak Ave.* & Main St$", Assert.Single(found.Items).ToString())
            Assert.Matches("^Oak Ave", Assert.Single(drawn("m_AllOfStreet")))
            Assert.Equal({"Main St"}, drawn("m_AllOfCross"))
            find("Elm Rd", "Oak Ave", {Msg("No intersections found.")})
            Assert.Empty(found.Items)
            Assert.Empty(drawn("m_AllOfCross"))

            ' The found crossing flashes for 0.6 s from a thread of its own; it ends before the view closes.
            For i As Integer = 1 To 50 : Application.DoEvents() : Threading.Thread.Sleep(20) : Next
        End Using
    End Sub

End Class
