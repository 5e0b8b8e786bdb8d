Imports System.IO
Imports System.Linq
Imports System.Reflection

' Drives the client's forms against the Lanletra stand-in as a user would: an action (a task link,
' a tool, a button) runs, and the steps given answer, in turn, each dialog it opens.
Friend Module UserActions
    Private Const AnyMember As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Friend Class [Step]
        Friend FormType As String
        Friend Act As Action(Of Form)
    End Class

    ''' <summary>A step for the dialog of type T, run once it is the topmost window of the action.</summary>
    Friend Function [On](Of T As Form)(ByVal act As Action(Of T)) As [Step]
        Return New [Step] With {.FormType = GetType(T).Name, .Act = Sub(F) act(CType(F, T))}
    End Function

    ''' <summary>A step for a message box whose text holds szText, answered OK (Yes) or Cancel (No).</summary>
    Friend Function Msg(ByVal szText As String, Optional ByVal answer As DialogResult = DialogResult.OK) As [Step]
        Return New [Step] With {.FormType = "MessageBoxForm", .Act = Sub(F)
                                                                        Assert.Contains(szText, MessageText(F))
                                                                        Dim names() As String = If(answer = DialogResult.OK, {"OK", "Yes"}, {"Cancel", "No"})
                                                                        Buttons(F).First(Function(B) names.Contains(B.Text.Replace("&", ""))).PerformClick()
                                                                    End Sub}
    End Function

    Private Function Buttons(ByVal C As Control) As IEnumerable(Of Button)
        Return C.Controls.Cast(Of Control).SelectMany(Function(X) If(TypeOf X Is Button, {CType(X, Button)}, Buttons(X)))
    End Function

    Private Function MessageText(ByVal F As Form) As String
        Return String.Join(" ", F.GetType().GetFields(AnyMember).Where(Function(X) X.FieldType Is GetType(String)).Select(Function(X) CStr(X.GetValue(F))))
    End Function

    ''' <summary>Runs the action; every 50 ms the next step takes the topmost dialog of this thread when
    ''' it is of its type, has stayed on top and nothing runs behind it. Fails on a dialog left after a minute or a step
    ''' never reached.</summary>
    Friend Sub Run(ByVal action As Action, ByVal ParamArray steps() As [Step])
        Dim queue As New Queue(Of [Step])(steps)
        Dim baseline As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
        Dim nPending As Integer = 1
        Dim lastTop As Form = Nothing
        Dim nLastCount, nSteady As Integer
        Dim failure As Exception = Nothing
        Dim until As DateTime = DateTime.Now.AddSeconds(60)
        Using tm As New Timer With {.Interval = 50}
            AddHandler tm.Tick, Sub()
                                    Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(F) F.Visible AndAlso Not F.InvokeRequired AndAlso Not baseline.Contains(F)).ToList()
                                    If open.Count = 0 Then Return
                                    If DateTime.Now > until OrElse failure IsNot Nothing Then
                                        If failure Is Nothing Then failure = New TimeoutException("left open: " & String.Join(", ", open.Select(Function(F) F.GetType().Name & " " & MessageText(F))))
                                        open.Last().DialogResult = DialogResult.Cancel
                                        Return
                                    End If
                                    Dim top As Form = open.Last()
                                    ' The same dialog on top for three ticks: the handler that showed or refused it has returned.
                                    nSteady = If(top Is lastTop AndAlso open.Count = nLastCount, nSteady + 1, 0)
                                    lastTop = top : nLastCount = open.Count
                                    If queue.Count = 0 OrElse top.GetType().Name <> queue.Peek().FormType OrElse Not top.IsHandleCreated OrElse nPending > open.Count OrElse nSteady < 2 Then Return
                                    nSteady = 0
                                    Dim S As [Step] = queue.Dequeue()
                                    nPending += 1
                                    top.BeginInvoke(New MethodInvoker(Sub()
                                                                          Try
                                                                              S.Act(top)
                                                                          Catch ex As Exception
                                                                              If failure Is Nothing Then failure = ex
                                                                          End Try
                                                                          nPending -= 1
                                                                      End Sub))
                                End Sub
            tm.Start()
            action()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Assert.True(queue.Count = 0, "dialog never shown: " & If(queue.Count > 0, queue.Peek().FormType, ""))
    End Sub

    Friend Function Ctl(Of T As Control)(ByVal F As Control, ByVal szName As String) As T
        Return CType(F.Controls.Find(szName, True)(0), T)
    End Function

    ''' <summary>Clicks the named button, bringing its tab page forward first.</summary>
    Friend Sub Click(ByVal F As Control, ByVal szButton As String)
        Reveal(Ctl(Of Button)(F, szButton)).PerformClick()
    End Sub

    ''' <summary>Selects the tabs the control is on, so that it shows.</summary>
    Friend Function Reveal(Of T As Control)(ByVal C As T) As T
        Dim P As Control = C.Parent
        While P IsNot Nothing
            If TypeOf P Is TabPage Then CType(P.Parent, TabControl).SelectedTab = CType(P, TabPage)
            P = P.Parent
        End While
        Return C
    End Function

    ''' <summary>A step for a Mono file dialog, answered with the file: its name box is its editable
    ''' combo, and its accept button opens or saves what that names.</summary>
    Friend Function FileDialog(ByVal szFile As String) As [Step]
        Return New [Step] With {.FormType = "DialogForm", .Act = Sub(F)
                                                                     Dim box As ComboBox = AllControls(F).OfType(Of ComboBox).First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown)
                                                                     box.Text = szFile
                                                                     F.AcceptButton.PerformClick()
                                                                 End Sub}
    End Function

    Private Function AllControls(ByVal C As Control) As IEnumerable(Of Control)
        Return C.Controls.Cast(Of Control).SelectMany(Function(X) {X}.Concat(AllControls(X)))
    End Function

    Friend Sub ClickLink(ByVal L As LinkLabel)
        GetType(LinkLabel).GetMethod("OnLinkClicked", AnyMember).Invoke(L, New Object() {New LinkLabelLinkClickedEventArgs(L.Links(0))})
    End Sub

    ''' <summary>A control or field of an object, by its name in the code.</summary>
    Friend Function Field(Of T)(ByVal o As Object, ByVal szName As String) As T
        Dim P As PropertyInfo = o.GetType().GetProperty(szName, AnyMember)
        If P IsNot Nothing Then Return CType(P.GetValue(o, Nothing), T)
        Return CType(o.GetType().GetField(szName, AnyMember).GetValue(o), T)
    End Function

    Friend Sub ClickTask(ByVal UI As WebTMSUI4, ByVal szLink As String)
        ClickLink(Field(Of LinkLabel)(UI, szLink))
    End Sub

    Friend Sub ClickTool(ByVal UI As WebTMSUI4, ByVal szTool As String)
        Field(Of MenuItem)(UI, szTool).PerformClick()
    End Sub

    Friend Sub SelectRow(ByVal L As ListView, ByVal nColumn As Integer, ByVal szText As String)
        L.SelectedItems.Clear()
        L.Items.Cast(Of ListViewItem).First(Function(I) I.SubItems(nColumn).Text = szText).Selected = True
    End Sub

    Friend Function Query(ByVal A As AppData, ByVal szSQL As String) As DataTable
        Dim szError As String = ""
        Dim ds As DataSet = A.LANLETRA_GetDataSet(szSQL, False, szError)
        Assert.True(ds IsNot Nothing, szError)
        Return ds.Tables(0)
    End Function

    Friend Function Values(ByVal dt As DataTable, ByVal szColumn As String) As String()
        Return dt.Rows.Cast(Of DataRow).Select(Function(R) CStr(R(szColumn))).ToArray()
    End Function

    ''' <summary>The main window after the client's own startup load; prepare may change the loaded data.</summary>
    Friend Function OpenUI(ByVal server As LanletraServerFixture, ByVal szAccount As String, ByVal szPassword As String, Optional ByVal prepare As Action(Of AppData) = Nothing) As WebTMSUI4
        Dim A As New AppData()
        A.m_STARTUP_INFO = New WebTMS_StartupInfo()
        A.SetConnectionInfo("127.0.0.1", New LanletraHostInfo With {.m_szLanletra_Host = "127.0.0.1", .m_nLanletra_Port = server.Port, .m_szLanletra_USER = szAccount, .m_szLanletra_PASS = szPassword})
        A.m_szAppDataFolder = Path.Combine(Path.GetTempPath(), "webtms-admin-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(A.m_szAppDataFolder)
        Dim T As New StartupFormThread()
        Dim bOK As Boolean = False
        Dim evDone As New Threading.ManualResetEvent(False)
        AddHandler T.Stopped, Sub(b As Boolean)
                                  bOK = b
                                  evDone.Set()
                              End Sub
        T.Start(New WebTMS_STARTUP_PARAM With {.m_AppData = A, .m_bLoadTickets = True})
        Assert.True(evDone.WaitOne(60000) AndAlso bOK, T.GetLastError() & A.m_szLastError)
        If prepare IsNot Nothing Then prepare(A)
        Dim UI As New WebTMSUI4 With {.m_AppData = A}
        UI.Show()
        Application.DoEvents()
        Return UI
    End Function

    ''' <summary>Stops the window's workers, waiting for the auto-print thread to report back to the
    ''' window before it goes, and disposes it.</summary>
    Friend Sub CloseUI(ByVal UI As WebTMSUI4)
        Dim P As CAutoPrintThreadParam = Field(Of CAutoPrintThreadParam)(UI, "m_Thread_AutoPrintTickets_Param")
        P.m_bSTOP = True
        P.m_bCheckQueue = True
        Field(Of COnlineMonitorThread)(UI, "m_Thread_OnlineMonitor").m_bSTOP = True
        Dim until As DateTime = DateTime.Now.AddSeconds(30)
        While Field(Of StatusBarPanel)(UI, "Panel_AutoPrint").Text <> "Stopped" AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        UI.Dispose()
    End Sub
End Module

' Options and the admin screens: each opened from its task link in the main window,
' edited through its own dialogs and saved with the server's procedures, then read back from the
' Lanletra stand-in and, where the window reloads its working set, from the main window.
Public Class AdminTests
    Implements IClassFixture(Of LanletraServerFixture)

    Private ReadOnly m_Server As LanletraServerFixture

    Public Sub New(ByVal server As LanletraServerFixture)
        m_Server = server
    End Sub

    Private Shared Function UserOption(ByVal A As AppData, ByVal szName As String) As String
        Return CStr(Query(A, String.Format("SELECT [opt_value] FROM [User_Options] WHERE [cid] = 1001 AND [account] = 'admin' AND [opt_name] = '{0}'", szName)).Rows(0)(0))
    End Function

    ' The sound test plays the chosen alert and refuses a missing file; a user button without a
    ' caption is refused; OK saves only the changed options, a new column set blanking its order, and
    ' the main window shows the new columns. Save Current Column Order sends the list's order.
    <Fact>
    Public Sub MyOptions_TestSoundAndSave()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Dim A As AppData = UI.m_AppData
            Dim nColumns As Integer = Field(Of ListView)(UI, "ListView_IR").Columns.Count
            Run(Sub() ClickTask(UI, "Task_TM_Options"),
                [On](Of SetupOptions)(Sub(F)
                                          Ctl(Of CheckBox)(F, "CheckBox_OPT_EmergencyAlertEnabled").Checked = True
                                          Ctl(Of ComboBox)(F, "ComboBox_OPT_PlaySoundFrom").SelectedIndex = 1
                                          Click(F, "btnOPT_TestSound")
                                          Ctl(Of ComboBox)(F, "ComboBox_OPT_PlaySoundFrom").SelectedIndex = 4
                                          Ctl(Of TextBox)(F, "txtOPT_WaveFilename").Text = "/no/such/alert.wav"
                                          Click(F, "btnOPT_TestSound")
                                      End Sub),
                Msg("File not found."),
                [On](Of SetupOptions)(Sub(F)
                                          Ctl(Of CheckBox)(F, "CheckBox_OPT_EmergencyAlertEnabled").Checked = False
                                          Ctl(Of ComboBox)(F, "ComboBox_OPT_PlaySoundFrom").SelectedIndex = 1
                                          Ctl(Of ComboBox)(F, "ComboBox_USRBTN_F1").SelectedIndex = 1
                                          Click(F, "btnOK")
                                      End Sub),
                Msg("User Button Caption for F1 not specified."),
                [On](Of SetupOptions)(Sub(F)
                                          Ctl(Of TextBox)(F, "txtUSRBTN_F1").Text = "Marked 'M'"
                                          Dim L As ListView = Ctl(Of ListView)(F, "ListViewColumnsIR")
                                          L.CheckedItems(L.CheckedItems.Count - 1).Checked = False
                                          Ctl(Of NumericUpDown)(F, "NumericUpDown_OPT_RefreshTime").Value = 15
                                          Click(F, "btnOK")
                                      End Sub))
            Assert.Equal("SYS:1", UserOption(A, "ALERT_SOUND"))
            Assert.Equal("Marked 'M'", UserOption(A, "USER_RESP_BUTTON_F1_TEXT"))
            Assert.Equal("15", UserOption(A, "AUTO_REFRESH_MINUTES"))
            Assert.Equal("1,2,3,4,5,6,8,9", UserOption(A, "COLUMNS_IR"))
            Assert.Equal("", UserOption(A, "COLUMNS_IR_ORDER"))
            Assert.Equal(0, Query(A, "SELECT * FROM [User_Options] WHERE [account] = 'admin' AND [opt_name] LIKE 'HIGHLIGHT%'").Rows.Count)
            Assert.Equal(nColumns - 1, Field(Of ListView)(UI, "ListView_IR").Columns.Count)

            Field(Of ListView)(UI, "ListView_IR").Columns(1).DisplayIndex = 0
            Run(Sub() ClickTask(UI, "Task_TM_Options"),
                [On](Of SetupOptions)(Sub(F) Click(F, "btnSaveIRColumnOrder")),
                [On](Of SetupOptions)(Sub(F) Click(F, "btnCancel")))
            Assert.Equal("1,0,2,3,4,5,6,7", UserOption(A, "COLUMNS_IR_ORDER"))
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' Supplemental e-mail deliveries are added (a missing name refused), edited and removed,
    ' and a changed option saved, all when OK is pressed.
    <Fact>
    Public Sub CompanyOptions_SupplementalEmail()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Dim A As AppData = UI.m_AppData
            ' User map layers are off here, so a stored layer folder missing on this computer doesn't stop the save.
            A.CUSTOMER_OPTION_SET(CustomerOptionEnum.USER_MAP_LAYERS_ENABLED, "1")
            A.CUSTOMER_OPTION_SET(CustomerOptionEnum.USER_MAP_LAYERS_FOLDER, Path.Combine(Path.GetTempPath(), "webtms-missing-" & Guid.NewGuid().ToString("N")))
            Run(Sub() ClickTask(UI, "Task_ADMIN_Options"),
                [On](Of FormCustomerOptions)(Sub(F) Click(F, "btnEMAIL_Add")),
                [On](Of FormCustomerEmailSupplemental)(Sub(F)
                                                           Ctl(Of TextBox)(F, "txtEmail").Text = "night@example.com"
                                                           Click(F, "btnOK")
                                                       End Sub),
                Msg("Name has not been specified."),
                [On](Of FormCustomerEmailSupplemental)(Sub(F)
                                                           Ctl(Of TextBox)(F, "txtName").Text = "Night desk"
                                                           Ctl(Of ComboBox)(F, "ComboBoxType").SelectedIndex = 1
                                                           Ctl(Of ComboBox)(F, "ComboBoxSendTimes").SelectedIndex = 1
                                                           Click(F, "btnOK")
                                                       End Sub),
                [On](Of FormCustomerOptions)(Sub(F)
                                                 SelectRow(Ctl(Of ListView)(F, "ListView_EMAIL"), 3, "Gas on-call")
                                                 Click(F, "btnEMAIL_Edit")
                                             End Sub),
                [On](Of FormCustomerEmailSupplemental)(Sub(F)
                                                           Ctl(Of TextBox)(F, "txtName").Text = "Gas desk"
                                                           Click(F, "btnOK")
                                                       End Sub),
                [On](Of FormCustomerOptions)(Sub(F)
                                                 Ctl(Of CheckBox)(F, "CheckBox_EOD_REPORT_MAIL").Checked = True
                                                 Click(F, "btnOK")
                                             End Sub))
            Dim dt As DataTable = Query(A, "EXEC WTM_GET_CUSTOMER_EMAIL_SUPPLEMENTAL 1001")
            Assert.Equal({"Gas desk", "Night desk"}, Values(dt, "name"))
            Assert.Equal({"EMER", "RUSH"}, Values(dt, "type"))
            Assert.Equal({"6:30am-5:15pm", "12am-6:30am,5:15pm-12pm"}, Values(dt, "send_times"))
            Assert.Equal("1", A.CUSTOMER_OPTION_GET(CustomerOptionEnum.EOD_REPORT_MAIL))
            Assert.Equal({"1"}, Values(Query(A, "SELECT [opt_value] FROM [Customer_Options] WHERE [opt_name] = 'EOD_REPORT_MAIL'"), "opt_value"))

            Run(Sub() ClickTask(UI, "Task_ADMIN_Options"),
                [On](Of FormCustomerOptions)(Sub(F)
                                                 SelectRow(Ctl(Of ListView)(F, "ListView_EMAIL"), 3, "Night desk")
                                                 Click(F, "btnEMAIL_Remove")
                                             End Sub),
                Msg("Remove Supplemental E-Mail Delivery?"),
                [On](Of FormCustomerOptions)(Sub(F) Click(F, "btnOK")))
            Assert.Equal({"Gas desk"}, Values(Query(A, "EXEC WTM_GET_CUSTOMER_EMAIL_SUPPLEMENTAL 1001"), "name"))
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' Where the settings and the customer allow user map layers, a folder that doesn't exist is
    ' refused; a layer found in a county folder is added and saved into the first layer slot.
    <Fact>
    Public Sub CompanyOptions_UserMapLayers()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1", Sub(A)
                                                                       A.LOAD_LANLETRA_INI(A.LANLETRA_GetCommand("GetIni;").Replace("enable_user_map_layers=0", "enable_user_map_layers=1"))
                                                                       A.m_CUSTOMER.m_enable_user_map_layers = True
                                                                   End Sub)
        Dim szRoot As String = Path.Combine(Path.GetTempPath(), "webtms-layers-" & Guid.NewGuid().ToString("N"))
        Try
            Dim A As AppData = UI.m_AppData
            Dim CC As CCounties = CType(A.m_DATA_COUNTIES(0), CCounties)
            Dim szFolder As String = Path.Combine(szRoot, CC.m_state & "_" & CC.m_county)
            Directory.CreateDirectory(szFolder)
            Dim tickets As New Hashtable
            For Each R As DataRow In A.m_DS_TicketData.Tables(0).Rows : tickets(R("tid")) = R : Next
            Run(Sub() UI.EXPORT_TICKET_SHAPEFILE(tickets, szFolder, "tickets"), Msg("Polygon Export completed"))

            Run(Sub() ClickTask(UI, "Task_ADMIN_Options"),
                [On](Of FormCustomerOptions)(Sub(F)
                                                 Ctl(Of CheckBox)(F, "CheckBox_USER_MAP_LAYERS_ENABLED").Checked = True
                                                 Ctl(Of TextBox)(F, "txtUserMapLayersFolder").Text = Path.Combine(szRoot, "missing")
                                                 Click(F, "btnOK")
                                             End Sub),
                Msg("Invalid Folder for User Map Layers specified"),
                [On](Of FormCustomerOptions)(Sub(F)
                                                 Ctl(Of TextBox)(F, "txtUserMapLayersFolder").Text = szRoot
                                                 Ctl(Of CheckBox)(F, "CheckBox_USER_MAP_LAYERS_ENABLED").Checked = False
                                                 Ctl(Of CheckBox)(F, "CheckBox_USER_MAP_LAYERS_ENABLED").Checked = True
                                                 Click(F, "btnAddUserMapLayer")
                                             End Sub),
                [On](Of FormCustomerUserMapLayerSelect)(Sub(F)
                                                            Assert.Equal("tickets.shp", Ctl(Of ListView)(F, "ListViewLayers").Items(0).Text)
                                                            Click(F, "btnOK")
                                                        End Sub),
                [On](Of FormCustomerUserMapLayerInfo)(Sub(F) Click(F, "btnOK")),
                [On](Of FormCustomerOptions)(Sub(F) Click(F, "btnOK")))
            Dim dt As DataTable = Query(A, "SELECT [opt_name], [opt_value] FROM [Customer_Options] WHERE [opt_name] LIKE 'USER_MAP_LAYERS%' ORDER BY [opt_name]")
            Assert.Equal({"USER_MAP_LAYERS_01", "USER_MAP_LAYERS_COUNT", "USER_MAP_LAYERS_ENABLED", "USER_MAP_LAYERS_FOLDER"}, Values(dt, "opt_name"))
            Assert.StartsWith("tickets.shp|Poly|", CStr(dt.Rows(0)(1)))
            Assert.Equal({"1", "1", szRoot}, Values(dt, "opt_value").Skip(1).ToArray())
        Finally
            Dim szError As String = ""
            UI.m_AppData.WTM_EXEC("EXEC WTM_SET_CustomerOption 1001, 'admin', 'USER_MAP_LAYERS_ENABLED', '0'", False, "Saving", Nothing, szError)
            CloseUI(UI)
            Directory.Delete(szRoot, True)
        End Try
    End Sub

    ' A user is added (an empty account and a taken one refused) with a CC address, edited
    ' with a second CC, and deleted; the main window's locator list follows each change.
    <Fact>
    Public Sub Users_AddEditDelete()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Dim A As AppData = UI.m_AppData
            Dim locators = Function() Field(Of ComboBox)(UI, "ComboBoxLocator_AL").Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
            Run(Sub() ClickTask(UI, "Task_ADMIN_Users"),
                [On](Of FormAdmin_Users)(Sub(F) Click(F, "btnAdd")),
                [On](Of FormAdmin_Users_Edit)(Sub(F) Click(F, "btnOK")),
                Msg("User Account not specified"),
                [On](Of FormAdmin_Users_Edit)(Sub(F)
                                                  Ctl(Of TextBox)(F, "txtAccount").Text = "LOCATOR1"
                                                  Ctl(Of ComboBox)(F, "ComboBoxIngroup").Text = "Locator"
                                                  Ctl(Of TextBox)(F, "txtPassword").Text = "Loc#9"
                                                  Ctl(Of TextBox)(F, "txtEMail").Text = "lee@example.com"
                                                  Click(F, "btnOK")
                                              End Sub),
                Msg("Account LOCATOR1 already exists"),
                [On](Of FormAdmin_Users_Edit)(Sub(F)
                                                  Ctl(Of TextBox)(F, "txtAccount").Text = "LOCATOR3"
                                                  Ctl(Of TextBox)(F, "txtName").Text = "Lee Locator"
                                                  ClickLink(Ctl(Of LinkLabel)(F, "LinkLabel_EmailCC_Add"))
                                              End Sub),
                [On](Of FormAdmin_Users_Edit_EmailCC)(Sub(F)
                                                          Ctl(Of ComboBox)(F, "ComboBoxEMail").Text = "boss@example.com"
                                                          Click(F, "btnOK")
                                                      End Sub),
                [On](Of FormAdmin_Users_Edit)(Sub(F) Click(F, "btnOK")),
                [On](Of FormAdmin_Users)(Sub(F)
                                             SelectRow(Ctl(Of ListView)(F, "ListViewUsers"), 1, "LOCATOR3")
                                             Click(F, "btnEdit")
                                         End Sub),
                [On](Of FormAdmin_Users_Edit)(Sub(F)
                                                  Assert.Equal("boss@example.com", Ctl(Of ListView)(F, "ListViewEmailExtra").Items(0).Text)
                                                  Ctl(Of TextBox)(F, "txtName").Text = "Lee Q. Locator"
                                                  ClickLink(Ctl(Of LinkLabel)(F, "LinkLabel_EmailCC_Add"))
                                              End Sub),
                [On](Of FormAdmin_Users_Edit_EmailCC)(Sub(F)
                                                          Ctl(Of ComboBox)(F, "ComboBoxEMail").Text = "night@example.com"
                                                          Click(F, "btnOK")
                                                      End Sub),
                [On](Of FormAdmin_Users_Edit)(Sub(F) Click(F, "btnOK")),
                [On](Of FormAdmin_Users)(Sub(F)
                                             Assert.Equal("Lee Q. Locator", Ctl(Of ListView)(F, "ListViewUsers").Items.Cast(Of ListViewItem).First(Function(I) I.SubItems(1).Text = "LOCATOR3").SubItems(4).Text)
                                             F.Close()
                                         End Sub))
            Assert.Equal({"Lee Q. Locator"}, Values(Query(A, "SELECT [name] FROM [Users] WHERE [account] = 'LOCATOR3'"), "name"))
            Assert.Equal({"boss@example.com", "night@example.com"}, Values(Query(A, "EXEC WTM_GetUserEmailCC 1001,'LOCATOR3'"), "email"))
            Assert.Contains(locators(), Function(s) s.StartsWith("LOCATOR3"))

            Run(Sub() ClickTask(UI, "Task_ADMIN_Users"),
                [On](Of FormAdmin_Users)(Sub(F)
                                             SelectRow(Ctl(Of ListView)(F, "ListViewUsers"), 1, "LOCATOR3")
                                             Click(F, "btnDel")
                                         End Sub),
                Msg("Are you sure you want to delete this user?"),
                [On](Of FormAdmin_Users)(Sub(F) F.Close()))
            Assert.Equal(0, Query(A, "SELECT * FROM [Users] WHERE [account] = 'LOCATOR3'").Rows.Count)
            Assert.DoesNotContain(locators(), Function(s) s.StartsWith("LOCATOR3"))
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' A delete the server refuses (a locator with open tickets) is reported and leaves the user in the
    ' list and on the server; a delete cancelled at the question sends nothing.
    <Fact>
    Public Sub Users_RefusedDeleteKeepsTheUser()
        Dim A As AppData = m_Server.Login("admin", "Admin#1", AppData.UserType.Administrator)
        Dim szError As String = ""
        Using F As New FormAdmin_Users With {.m_AppData = A, .m_DS_Users = A.LANLETRA_GetDataSet("EXEC WTM_GET_Users 1001,-1", False, szError)}
            Run(Sub() F.ShowDialog(),
                [On](Of FormAdmin_Users)(Sub(D)
                                             SelectRow(Ctl(Of ListView)(D, "ListViewUsers"), 1, "locator1")
                                             Click(D, "btnDel")
                                         End Sub),
                Msg("This operation will fail if locator has any open tickets", DialogResult.Cancel),
                [On](Of FormAdmin_Users)(Sub(D) Click(D, "btnDel")),
                Msg("Are you sure"),
                Msg("locator1 still has open tickets"),
                [On](Of FormAdmin_Users)(Sub(D)
                                             Assert.Equal(4, Ctl(Of ListView)(D, "ListViewUsers").Items.Count)
                                             D.Close()
                                         End Sub))
            Assert.False(F.m_bUsersModified)
        End Using
        Assert.Equal(1, Query(A, "SELECT * FROM [Users] WHERE [account] = 'locator1'").Rows.Count)
    End Sub

    ' A member code is added (an empty code and a taken one refused), edited and deleted; the
    ' main window's member filter follows.
    <Fact>
    Public Sub MemberCodes_AddEditDelete()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Dim filter = Function() Field(Of ComboBox)(UI, "ComboBoxMemberCode_IR").Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
            Run(Sub() ClickTask(UI, "Task_ADMIN_MemberCodes"),
                [On](Of FormAdmin_MemberCodes)(Sub(F) Click(F, "btnNew")),
                [On](Of FormAdmin_MemberEdit)(Sub(F)
                                                  Ctl(Of ComboBox)(F, "ComboBoxCenter").SelectedIndex = 0
                                                  Ctl(Of TextBox)(F, "txtDescription").Text = "Water"
                                                  Click(F, "btnOK")
                                              End Sub),
                Msg("Please specify the member code."),
                [On](Of FormAdmin_MemberEdit)(Sub(F)
                                                  Ctl(Of TextBox)(F, "txtCode").Text = "exgas01"
                                                  Click(F, "btnOK")
                                              End Sub),
                Msg("Member code EXGAS01 already exists"),
                [On](Of FormAdmin_MemberEdit)(Sub(F)
                                                  Ctl(Of TextBox)(F, "txtCode").Text = "exwater01"
                                                  Click(F, "btnOK")
                                              End Sub),
                [On](Of FormAdmin_MemberCodes)(Sub(F)
                                                   SelectRow(Ctl(Of ListView)(F, "ListViewMembers"), 1, "EXWATER01")
                                                   Click(F, "btnEdit")
                                               End Sub),
                [On](Of FormAdmin_MemberEdit)(Sub(F)
                                                  Ctl(Of TextBox)(F, "txtDescription").Text = "Water utility"
                                                  Click(F, "btnOK")
                                              End Sub),
                [On](Of FormAdmin_MemberCodes)(Sub(F) F.Close()))
            Assert.Equal({"Water utility"}, Values(Query(UI.m_AppData, "SELECT [description] FROM [Customer_MemberCodes] WHERE [member_code] = 'EXWATER01'"), "description"))
            Assert.Contains("EXWATER01", filter())

            Run(Sub() ClickTask(UI, "Task_ADMIN_MemberCodes"),
                [On](Of FormAdmin_MemberCodes)(Sub(F)
                                                   SelectRow(Ctl(Of ListView)(F, "ListViewMembers"), 1, "EXWATER01")
                                                   Click(F, "btnDelete")
                                               End Sub),
                Msg("Delete Member Code EXWATER01?"),
                [On](Of FormAdmin_MemberCodes)(Sub(F) F.Close()))
            Assert.Equal(0, Query(UI.m_AppData, "SELECT * FROM [Customer_MemberCodes] WHERE [member_code] = 'EXWATER01'").Rows.Count)
            Assert.DoesNotContain("EXWATER01", filter())
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' A response code is added (a missing description refused), made to complete, and deleted;
    ' the main window's working set has it while it exists.
    <Fact>
    Public Sub ResponseCodes_AddEditDelete()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Dim A As AppData = UI.m_AppData
            Run(Sub() ClickTask(UI, "Task_ADMIN_RespCodes"),
                [On](Of FormAdmin_ResponseCodes)(Sub(F) Click(F, "btnNew")),
                [On](Of FormAdmin_ResponseCodeEdit)(Sub(F)
                                                        Ctl(Of TextBox)(F, "txtCode").Text = "50"
                                                        Click(F, "btnOK")
                                                    End Sub),
                Msg("Please enter a Description."),
                [On](Of FormAdmin_ResponseCodeEdit)(Sub(F)
                                                        Ctl(Of TextBox)(F, "txtDescription").Text = "ON HOLD"
                                                        Click(F, "btnOK")
                                                    End Sub),
                [On](Of FormAdmin_ResponseCodes)(Sub(F)
                                                     SelectRow(Ctl(Of ListView)(F, "ListViewResponseCodes"), 0, "50")
                                                     Click(F, "btnEdit")
                                                 End Sub),
                [On](Of FormAdmin_ResponseCodeEdit)(Sub(F)
                                                        Ctl(Of CheckBox)(F, "CheckBoxCompletes").Checked = True
                                                        Click(F, "btnOK")
                                                    End Sub),
                [On](Of FormAdmin_ResponseCodes)(Sub(F) F.Close()))
            Assert.Equal({"True"}, Values(Query(A, "SELECT CASE WHEN [completes] = 1 THEN 'True' ELSE 'False' END AS c FROM [Customer_ResponseCodes] WHERE [response_code] = '50'"), "c"))
            Assert.Contains(A.m_DATA_CUSTOMER_RESPONSE_CODES.Cast(Of CCustomer_ResponseCodes), Function(C) C.m_response_code = "50" AndAlso C.m_completes)

            Run(Sub() ClickTask(UI, "Task_ADMIN_RespCodes"),
                [On](Of FormAdmin_ResponseCodes)(Sub(F)
                                                     SelectRow(Ctl(Of ListView)(F, "ListViewResponseCodes"), 0, "50")
                                                     Click(F, "btnDelete")
                                                 End Sub),
                Msg("Delete Response Code 50?"),
                [On](Of FormAdmin_ResponseCodes)(Sub(F) F.Close()))
            Assert.Equal(0, Query(A, "SELECT * FROM [Customer_ResponseCodes] WHERE [response_code] = '50'").Rows.Count)
            Assert.DoesNotContain(A.m_DATA_CUSTOMER_RESPONSE_CODES.Cast(Of CCustomer_ResponseCodes), Function(C) C.m_response_code = "50")
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' A response code's +response translation is changed, and a member's +response account
    ' saved (a missing password refused); the translation list holds one row per response code and
    ' a blank row, which Edit can't open, per +response account of the center.
    <Fact>
    Public Sub PositiveResponseSetup_TranslationAndAccount()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Run(Sub() ClickTask(UI, "Task_ADMIN_PosRespCodes"),
                [On](Of FormAdmin_PosResponseSetup)(Sub(F)
                                                        Assert.Equal(5, Ctl(Of ListView)(F, "ListViewTranslation").Items.Count)
                                                        SelectRow(Ctl(Of ListView)(F, "ListViewTranslation"), 0, "")
                                                        Assert.False(Ctl(Of Button)(F, "btnEditTranslation").Enabled)
                                                        SelectRow(Ctl(Of ListView)(F, "ListViewTranslation"), 0, "30")
                                                        Click(F, "btnEditTranslation")
                                                    End Sub),
                [On](Of FormAdmin_PosRespCodeMappingEdit)(Sub(F)
                                                              Dim L As ListBox = Ctl(Of ListBox)(F, "ListBoxPosResp")
                                                              L.SelectedItem = L.Items.Cast(Of CTM_CentersPosRespCodes).First(Function(C) C.m_code = "20")
                                                              Click(F, "btnOK")
                                                          End Sub),
                [On](Of FormAdmin_PosResponseSetup)(Sub(F)
                                                        Assert.Equal("20", Ctl(Of ListView)(F, "ListViewTranslation").Items.Cast(Of ListViewItem).First(Function(I) I.Text = "30").SubItems(2).Text)
                                                        SelectRow(Ctl(Of ListView)(F, "ListViewAccounts"), 0, "EXELEC01")
                                                        Click(F, "btnEditAccount")
                                                    End Sub),
                [On](Of FormAdmin_PosRespAccountEdit)(Sub(F) Click(F, "btnOK")),
                Msg("Password not specified."),
                [On](Of FormAdmin_PosRespAccountEdit)(Sub(F)
                                                          Ctl(Of TextBox)(F, "txtPassword").Text = "pr-secret"
                                                          Click(F, "btnOK")
                                                      End Sub),
                [On](Of FormAdmin_PosResponseSetup)(Sub(F)
                                                        Assert.Equal("exelec01", Ctl(Of ListView)(F, "ListViewAccounts").Items(0).SubItems(1).Text.ToLower())
                                                        F.Close()
                                                    End Sub))
            Dim A As AppData = UI.m_AppData
            Assert.Equal({"20"}, Values(Query(A, "SELECT [pos_resp_code] FROM [Customer_PosRespMapping] WHERE [resp_code] = '30'"), "pos_resp_code"))
            Assert.Equal({"pr-secret"}, Values(Query(A, "SELECT [password] FROM [Customer_PosRespAccounts] WHERE [member_code] = 'EXELEC01'"), "password"))
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ''' <summary>New (answered by the given steps), Edit of the row added (setting edit), Delete of it,
    ''' from the rules list of the task link; returns the server's rows after the add and after the delete.</summary>
    Private Function RulesRoundTrip(Of TList As Form, TEdit As Form)(ByVal UI As WebTMSUI4, ByVal szLink As String, ByVal szList As String, ByVal szGet As String, ByVal add() As [Step], ByVal edit As Action(Of TEdit)) As DataTable()
        Dim tables(1) As DataTable
        Dim last = Sub(F As Form)
                       Dim L As ListView = Ctl(Of ListView)(F, szList)
                       L.SelectedItems.Clear()
                       L.Items(L.Items.Count - 1).Selected = True
                   End Sub
        Run(Sub() ClickTask(UI, szLink), {[On](Of TList)(Sub(F) Click(F, "btnAdd"))}.Concat(add).Concat({
            [On](Of TList)(Sub(F)
                               tables(0) = Query(UI.m_AppData, szGet)
                               last(F)
                               Click(F, "btnEdit")
                           End Sub),
            [On](Of TEdit)(Sub(F)
                               edit(F)
                               Click(F, "btnOK")
                           End Sub),
            [On](Of TList)(Sub(F)
                               last(F)
                               Click(F, "btnDel")
                           End Sub),
            Msg("Delete Selected Rule?"),
            [On](Of TList)(Sub(F) F.Close())}).ToArray())
        tables(1) = Query(UI.m_AppData, szGet)
        Return tables
    End Function

    ' An auto-complete rule is added (none without a response code), disabled and deleted.
    <Fact>
    Public Sub AutoComplete_AddEditDelete()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Dim T() As DataTable = RulesRoundTrip(Of FormAdmin_AutoComplete, FormAdmin_AutoComplete_Edit)(UI, "Task_ADMIN_AutoComplete", "ListViewAutoComplete", "EXEC WTM_GET_AutoComplete 1001",
                {[On](Of FormAdmin_AutoComplete_Edit)(Sub(F)
                                                          Ctl(Of ComboBox)(F, "ComboBoxResponseCode").SelectedIndex = -1
                                                          Click(F, "btnOK")
                                                      End Sub),
                 Msg("Response Code has not been selected."),
                 [On](Of FormAdmin_AutoComplete_Edit)(Sub(F)
                                                          Ctl(Of ComboBox)(F, "ComboBoxResponseCode").SelectedIndex = 1
                                                          Ctl(Of TextBox)(F, "txtCaller").Text = "Sam Digger"
                                                          Click(F, "btnOK")
                                                      End Sub)},
                Sub(F) Ctl(Of CheckBox)(F, "CheckBoxEnabled").Checked = False)
            Assert.Equal({"20", "99"}, Values(T(0), "response_code"))
            Assert.Equal("SAM DIGGER", CStr(T(0).Rows(0)("caller")))
            Assert.Equal({"99"}, Values(T(1), "response_code"))
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' A local area is added (an empty name and a taken one refused), described and deleted;
    ' the main window's area filter follows.
    <Fact>
    Public Sub LocalAreas_AddEditDelete()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Dim areas = Function() Field(Of ComboBox)(UI, "ComboBoxMAP_LocalArea").Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()
            Run(Sub() ClickTask(UI, "Task_ADMIN_LocalAreas"),
                [On](Of FormAdmin_LocalAreas)(Sub(F) Click(F, "btnNew")),
                [On](Of FormAdmin_LocalAreaEdit)(Sub(F)
                                                     Ctl(Of TextBox)(F, "txtDescription").Text = "East side"
                                                     Click(F, "btnOK")
                                                 End Sub),
                Msg("Please enter a name for the Local Area."),
                [On](Of FormAdmin_LocalAreaEdit)(Sub(F)
                                                     Ctl(Of TextBox)(F, "txtName").Text = "NORTH"
                                                     Click(F, "btnOK")
                                                 End Sub),
                Msg("Local area NORTH already exists"),
                [On](Of FormAdmin_LocalAreaEdit)(Sub(F)
                                                     Ctl(Of TextBox)(F, "txtName").Text = "EAST"
                                                     Click(F, "btnOK")
                                                 End Sub),
                [On](Of FormAdmin_LocalAreas)(Sub(F)
                                                  SelectRow(Ctl(Of ListView)(F, "ListViewLocalAreas"), 0, "EAST")
                                                  Click(F, "btnEdit")
                                              End Sub),
                [On](Of FormAdmin_LocalAreaEdit)(Sub(F)
                                                     Ctl(Of TextBox)(F, "txtDescription").Text = "East of the river"
                                                     Click(F, "btnOK")
                                                 End Sub),
                [On](Of FormAdmin_LocalAreas)(Sub(F) F.Close()))
            Assert.Equal({"3|East of the river"}, Query(UI.m_AppData, "SELECT [area_id] || '|' || [description] AS x FROM [Customer_LocalAreas] WHERE [name] = 'EAST'").Rows.Cast(Of DataRow).Select(Function(R) CStr(R(0))).ToArray())
            Assert.Contains("EAST", areas())

            Run(Sub() ClickTask(UI, "Task_ADMIN_LocalAreas"),
                [On](Of FormAdmin_LocalAreas)(Sub(F)
                                                  SelectRow(Ctl(Of ListView)(F, "ListViewLocalAreas"), 0, "EAST")
                                                  Click(F, "btnDelete")
                                              End Sub),
                Msg("Delete Local Area EAST?"),
                [On](Of FormAdmin_LocalAreas)(Sub(F) F.Close()))
            Assert.Equal(0, Query(UI.m_AppData, "SELECT * FROM [Customer_LocalAreas] WHERE [name] = 'EAST'").Rows.Count)
            Assert.DoesNotContain("EAST", areas())
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' An area-assign rule is added (none without a local area), given a street and deleted.
    <Fact>
    Public Sub AreaAssign_AddEditDelete()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Dim T() As DataTable = RulesRoundTrip(Of FormAdmin_AreaAssign, FormAdmin_AreaAssign_Edit)(UI, "Task_ADMIN_AreaAssign", "ListViewAreaAssign", "EXEC WTM_GET_AreaAssign 1001",
                {[On](Of FormAdmin_AreaAssign_Edit)(Sub(F)
                                                        Ctl(Of ComboBox)(F, "ComboBoxLocalArea").SelectedIndex = -1
                                                        Click(F, "btnOK")
                                                    End Sub),
                 Msg("Local Area has not been selected."),
                 [On](Of FormAdmin_AreaAssign_Edit)(Sub(F)
                                                        Dim C As ComboBox = Ctl(Of ComboBox)(F, "ComboBoxLocalArea")
                                                        C.SelectedItem = C.Items.Cast(Of Object).First(Function(o) o.ToString() = "SOUTH")
                                                        Ctl(Of TextBox)(F, "txtKeyword").Text = "RIVER"
                                                        Click(F, "btnOK")
                                                    End Sub)},
                Sub(F) Ctl(Of TextBox)(F, "txtStreet").Text = "River Rd")
            Assert.Equal({"1", "2"}, Values(T(0), "area_id"))
            Assert.Equal("RIVER", CStr(T(0).Rows(1)("keyword")))
            Assert.Equal(1, T(1).Rows.Count)
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' An auto-assign rule is added (none without a locator), weighted and deleted.
    <Fact>
    Public Sub AutoAssign_AddEditDelete()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Dim T() As DataTable = RulesRoundTrip(Of FormAdmin_AutoAssign, FormAdmin_AutoAssign_Edit)(UI, "Task_ADMIN_AutoAssign", "ListViewAutoAssign", "EXEC WTM_GET_AutoAssign 1001",
                {[On](Of FormAdmin_AutoAssign_Edit)(Sub(F)
                                                        Ctl(Of ComboBox)(F, "ComboBoxLocator").SelectedIndex = -1
                                                        Click(F, "btnOK")
                                                    End Sub),
                 Msg("Locator has not been selected."),
                 [On](Of FormAdmin_AutoAssign_Edit)(Sub(F)
                                                        Ctl(Of ComboBox)(F, "ComboBoxLocator").SelectedIndex = 0
                                                        Ctl(Of TextBox)(F, "txtStreet").Text = "Main St"
                                                        Click(F, "btnOK")
                                                    End Sub)},
                Sub(F) Ctl(Of NumericUpDown)(F, "NumericUpDownWeight").Value = 50)
            Assert.Equal({"locator1", "locator2"}, Values(T(0), "account"))
            Assert.Equal("Main St", CStr(T(0).Rows(0)("street")))
            Assert.Equal({"locator2"}, Values(T(1), "account"))
        Finally
            CloseUI(UI)
        End Try
    End Sub

    ' The grid screens count each area's or locator's grids per county and
    ' member code, as the server holds them.
    <Theory>
    <InlineData("Task_ADMIN_AreaAssignGrids", "ListBoxLocalArea", "NORTH", "2")>
    <InlineData("Task_ADMIN_AutoAssignGrids", "ListBoxLocator", "locator2: Lou Locator", "1")>
    Public Sub GridStatistics_CountTheGrids(ByVal szLink As String, ByVal szList As String, ByVal szFirst As String, ByVal szGrids As String)
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Dim check = Sub(F As Form)
                            Dim L As ListBox = Ctl(Of ListBox)(F, szList)
                            L.SelectedItem = L.Items.Cast(Of Object).First(Function(o) o.ToString() = szFirst)
                            Dim counties As ListView = Ctl(Of ListView)(F, "ListViewCounties")
                            Assert.Equal(szGrids & "|PINE RIDGE, CO", counties.Items(0).Text & "|" & counties.Items(0).SubItems(1).Text)
                            counties.Items(0).Selected = True
                            Assert.Equal(szGrids, Ctl(Of ListView)(F, "ListViewMemberCodes").Items(0).Text)
                            Assert.True(Ctl(Of Button)(F, "btnEdit").Enabled)
                            F.Close()
                        End Sub
            If szLink.Contains("Area") Then
                Run(Sub() ClickTask(UI, szLink), [On](Of FormAdmin_AreaAssignGrid)(Sub(F) check(F)))
            Else
                Run(Sub() ClickTask(UI, szLink), [On](Of FormAdmin_AutoAssignGrid)(Sub(F) check(F)))
            End If
        Finally
            CloseUI(UI)
        End Try
    End Sub

End Class
