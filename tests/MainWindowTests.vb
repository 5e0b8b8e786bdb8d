Imports System.IO
Imports System.Linq
Imports System.Reflection

' The main window WebTMSUI4 and the roles on the data of the Lanletra stand-in, loaded by
' the client's own startup load, with the task links, menu items and buttons clicked as a user would.
Public Class MainWindowTests
    Implements IClassFixture(Of LanletraServerFixture)

    Private ReadOnly m_Server As LanletraServerFixture

    Public Sub New(ByVal server As LanletraServerFixture)
        m_Server = server
    End Sub

    Private Shared Function VisibleTools(ByVal UI As WebTMSUI4) As String()
        Return UI.Menu.MenuItems.Cast(Of MenuItem).Where(Function(M) M.Visible).Select(Function(M) M.Text).ToArray()
    End Function

    Private Shared Function Lv(ByVal UI As WebTMSUI4, ByVal szName As String) As ListView
        Return Field(Of ListView)(UI, szName)
    End Function

    <Fact>
    Public Sub TaskLinks_ShowTheirPageAndOnlyTheirTools()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            Dim cases = New Object()() {
                New Object() {"Task_TM_Welcome", "Tab_TM_Welcome", New String() {"Refresh"}},
                New Object() {"Task_TM_IR", "Tab_TM_IR", New String() {"Refresh", "View", "Post Response", "Assign Locator", "Print", "Add to Clipboard", "Export Polygons"}},
                New Object() {"Task_TM_Map", "Tab_MAP", New String() {"Assign Locator", "Zoom:", "State", "County", "Level", "Layers", "Mode:", "Move", "Select", "Ticket"}},
                New Object() {"Task_STATUS_EMailQueue", "Tab_STATUS_MailQueue", New String() {"Refresh", "Delete"}},
                New Object() {"Task_STATUS_EOD_Audit", "Tab_STATUS_EODAudit", New String() {"Refresh", "View"}}}
            For Each c As Object() In cases
                ClickTask(UI, CStr(c(0)))
                Dim L As LinkLabel = Field(Of LinkLabel)(UI, CStr(c(0)))
                Assert.Same(Field(Of TabPage)(UI, CStr(c(1))), Field(Of TabControl)(UI, "TabControl1").SelectedTab)
                Assert.False(L.Enabled)
                Dim expected As String() = New String() {"<<<", L.Text}.Concat(CType(c(2), String())).ToArray()
                Assert.Equal(expected.OrderBy(Function(s) s), VisibleTools(UI).OrderBy(Function(s) s))
            Next

            ' The pane's groups collapse to their caption and open again; "<<<" hides the whole pane.
            Dim G As Global.WebTMS.Forms.Controls.CollapsiblePanel = Field(Of Global.WebTMS.Forms.Controls.CollapsiblePanel)(UI, "Group_Admin")
            G.PanelState = PanelState.Expanded
            Dim LastLink As LinkLabel = Field(Of LinkLabel)(UI, "Task_ADMIN_AutoAssignGrids")
            Assert.True(G.Height >= LastLink.Bottom)
            G.PanelState = PanelState.Collapsed
            Assert.True(G.Height < Field(Of Label)(UI, "Label_PrimarySetup").Bottom)
            Field(Of MenuItem)(UI, "Toolbar_Tool_ShowTaskPane").PerformClick()
            Assert.False(Field(Of Panel)(UI, "Panel_LEFT_MENU_BASE").Visible)
            Field(Of MenuItem)(UI, "Toolbar_Tool_ShowTaskPane").PerformClick()
            Assert.True(Field(Of Panel)(UI, "Panel_LEFT_MENU_BASE").Visible)
        Finally
            CloseUI(UI)
        End Try
    End Sub

    <Fact>
    Public Sub Roles_HideTheGroupsAndTasksTheyMayNotUse()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "locator1", "Loc#3")
        Try
            Assert.False(Field(Of Control)(UI, "Group_Admin").Visible)
            Assert.False(Field(Of Control)(UI, "Group_StatusEvents").Visible)
            Assert.False(Field(Of Control)(UI, "Task_TM_IR").Visible)
            Assert.True(Field(Of Control)(UI, "Task_TM_AL").Visible)
            Assert.Equal("Reassign Locator", Field(Of MenuItem)(UI, "Toolbar_Tool_AssignLocator").Text)
        Finally
            CloseUI(UI)
        End Try
        UI = OpenUI(m_Server, "operator", "Oper#2")
        Try
            Assert.False(Field(Of Control)(UI, "Group_Admin").Visible)
            Assert.True(Field(Of Control)(UI, "Group_StatusEvents").Visible)
            Assert.True(Field(Of Control)(UI, "Task_TM_IR").Visible)
        Finally
            CloseUI(UI)
        End Try
    End Sub

    <Fact>
    Public Sub Welcome_ShowsTheOverviewAndFiltersLocatorsByArea()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            ClickTask(UI, "Task_TM_Welcome")
            Assert.Equal("Example Utilities Co", Field(Of Label)(UI, "Label_OVERVIEW_CustomerName").Text)
            ' The upper plot draws the mail received today in yellow.
            Dim Graph As Bitmap = CType(Field(Of PictureBox)(UI, "PictureBoxSystemOverview").Image, Bitmap)
            Assert.True(Enumerable.Range(0, Graph.Width * Graph.Height \ 2).Select(Function(n) Graph.GetPixel(n Mod Graph.Width, n \ Graph.Width)).Any(Function(c) c.R > 100 AndAlso c.G > 100 AndAlso c.B < 60))
            Dim Summary As ListView = Lv(UI, "ListViewSummary")
            Assert.Equal({"locator1", "locator2"}, Summary.Items.Cast(Of ListViewItem).Select(Function(I) I.Text).OrderBy(Function(s) s))

            Dim Areas As ComboBox = Field(Of ComboBox)(UI, "ComboBox_Welcome_LocalAreaFilter")
            Areas.SelectedItem = Areas.Items.Cast(Of Object).First(Function(o) o.ToString().Contains("NORTH"))
            Assert.Equal({"locator1"}, Summary.Items.Cast(Of ListViewItem).Select(Function(I) I.Text))
        Finally
            CloseUI(UI)
        End Try
    End Sub

    <Fact>
    Public Sub Refresh_RefillsTheListsFromTheServer()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            ClickTask(UI, "Task_TM_AL")
            Dim Lists As String() = {"ListView_IR", "ListView_AL", "ListView_MSG"}
            Dim Loaded As Integer() = Lists.Select(Function(n) Lv(UI, n).Items.Count).ToArray()
            Assert.All(Loaded, Sub(n) Assert.True(n > 0))
            For Each n As String In Lists
                Lv(UI, n).Items.Clear()
            Next

            Field(Of MenuItem)(UI, "Toolbar_Tool_Refresh").PerformClick()
            Assert.Equal(Loaded, Lists.Select(Function(n) Lv(UI, n).Items.Count).ToArray())
            Assert.Equal(String.Format("{0} Tickets", Loaded(1)), Field(Of Label)(UI, "Label_Tickets_AL").Text)
            Assert.Equal("Ready", Field(Of StatusBarPanel)(UI, "Panel_Status").Text)

            ' A changed AL column list with a trailing comma is rebuilt without the empty entry.
            UI.m_AppData.USER_OPTION_SET(UserOptionEnum.COLUMNS_AL, "1,2,3,4,5,6,8,9,10,")
            Field(Of MenuItem)(UI, "Toolbar_Tool_Refresh").PerformClick()
            Assert.Equal(9, Lv(UI, "ListView_AL").Columns.Count)
            Assert.Equal(Loaded(1), Lv(UI, "ListView_AL").Items.Count)
        Finally
            CloseUI(UI)
        End Try
    End Sub

    <Fact>
    Public Sub Filters_NarrowTheIRAndALLists()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1")
        Try
            ' IR: only tickets with an IR response for the chosen member code.
            ClickTask(UI, "Task_TM_IR")
            Dim IR As ListView = Lv(UI, "ListView_IR")
            Dim nAll As Integer = IR.Items.Count
            Dim Members As ComboBox = Field(Of ComboBox)(UI, "ComboBoxMemberCode_IR")
            Members.SelectedItem = Members.Items.Cast(Of Object).First(Function(o) TypeOf o Is CCustomer_MemberCodes AndAlso CType(o, CCustomer_MemberCodes).m_member_code = "EXGAS01")
            Assert.InRange(IR.Items.Count, 1, nAll - 1)
            For Each I As ListViewItem In IR.Items
                Assert.Contains(CType(I.Tag, DataRow).GetChildRows("RESPONSES"), Function(R) CStr(R("member_code")) = "EXGAS01" AndAlso CStr(R("stage")) = "IR")
            Next
            Members.SelectedIndex = 0
            Assert.Equal(nAll, IR.Items.Count)

            ' AL: only tickets assigned to the chosen locator.
            ClickTask(UI, "Task_TM_AL")
            Dim AL As ListView = Lv(UI, "ListView_AL")
            nAll = AL.Items.Count
            Dim Locators As ComboBox = Field(Of ComboBox)(UI, "ComboBoxLocator_AL")
            Locators.SelectedItem = Locators.Items.Cast(Of Object).First(Function(o) TypeOf o Is CUsers AndAlso CType(o, CUsers).m_account = "locator2")
            Assert.InRange(AL.Items.Count, 1, nAll - 1)
            For Each I As ListViewItem In AL.Items
                Assert.Contains(CType(I.Tag, DataRow).GetChildRows("RESPONSES"), Function(R) CStr(R("locator")) = "locator2")
            Next
        Finally
            CloseUI(UI)
        End Try
    End Sub

    <Fact>
    Public Sub SavedColumnOrder_IsShownAndKeptAcrossARefresh()
        Dim szOrder As String = Nothing
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1",
                                   Sub(A)
                                       Dim n As Integer = A.USER_OPTION_GET(UserOptionEnum.COLUMNS_IR).Split(","c).Count(Function(s) s.Length > 0)
                                       szOrder = String.Join(",", {1, 0}.Concat(Enumerable.Range(2, n - 2)))
                                       A.USER_OPTION_SET(UserOptionEnum.COLUMNS_IR_ORDER, szOrder)
                                   End Sub)
        Try
            Dim IR As ListView = Lv(UI, "ListView_IR")
            Assert.Equal(0, IR.Columns(1).DisplayIndex)
            Assert.Equal(1, IR.Columns(0).DisplayIndex)
            ClickTask(UI, "Task_TM_IR")
            Field(Of MenuItem)(UI, "Toolbar_Tool_Refresh").PerformClick()
            Assert.Equal(szOrder, UI.m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_IR_ORDER))
            Assert.Equal(0, IR.Columns(1).DisplayIndex)
        Finally
            CloseUI(UI)
        End Try
    End Sub

    <Fact>
    Public Sub EmergencyTicket_ShowsTheAlertButtonUntilAcknowledged()
        Dim UI As WebTMSUI4 = OpenUI(m_Server, "admin", "Admin#1",
                                   Sub(A)
                                       A.USER_OPTION_SET(UserOptionEnum.ALERT_EMER_ENABLED, "1")
                                       A.USER_OPTION_SET(UserOptionEnum.ALERT_EMER_AREA, "BOTH")
                                       A.USER_OPTION_SET(UserOptionEnum.ALERT_EMER_NEW_ONLY, "0")
                                   End Sub)
        Try
            Dim B As Button = Field(Of Button)(UI, "Tool_EMERGENCY")
            Assert.True(B.Visible)
            ' The tick's alert sounds, and its sound plays and returns the thread it took.
            Dim nBefore, nFree, nIO As Integer
            Threading.ThreadPool.GetAvailableThreads(nBefore, nIO)
            Field(Of CEmergencyAlert)(UI, "m_EMER_ALERT").OnAlert()
            Dim until As DateTime = DateTime.Now.AddSeconds(10)
            Do
                Threading.Thread.Sleep(250)
                Threading.ThreadPool.GetAvailableThreads(nFree, nIO)
            Loop Until nFree >= nBefore OrElse DateTime.Now > until
            Assert.True(nFree >= nBefore, "the alert sound did not return")
            B.PerformClick()
            Assert.False(B.Visible)
        Finally
            CloseUI(UI)
        End Try
    End Sub

End Class
