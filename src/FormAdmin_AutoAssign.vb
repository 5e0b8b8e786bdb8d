''' <summary>
''' Lets an administrator view, filter, add, edit and delete auto-assign rules. On load, each row of
''' the first table in m_DS_AutoAssign becomes a CAutoAssign in m_DATA_AutoAssign. That list backs
''' the ListView, which shows only the rules passing the locator filter, and each item keeps its
''' rule in Tag. Adds and edits go through FormAdmin_AutoAssign_Edit. Deletes send one
''' stored-procedure command per selected item through FormGetData and drop only the rules whose
''' result code is 1. m_AppData must be set before the form is shown, because Load reads its locator
''' list straight away.
''' </summary>
Public Class FormAdmin_AutoAssign
    Inherits System.Windows.Forms.Form


    '///////////////////////////////////////////////////////////////////
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Supplied by the caller before showing the form; when Nothing the form starts with an empty
    ''' rule list instead of failing.
    ''' </summary>
    Public m_DS_AutoAssign As DataSet = Nothing
    ''' <summary>
    ''' Holds every rule whatever the filter, so the view can be rebuilt from it when the filter
    ''' changes.
    ''' </summary>
    Private m_DATA_AutoAssign As ArrayList = Nothing
    ''' <summary>
    ''' Set from the locator combo box; compared case-insensitively against each rule's m_account.
    ''' </summary>
    Private m_LOC_Filter As CUsers = Nothing        'if non-Nothing, this is used to filter the view based on users
    '///////////////////////////////////////////////////////////////////

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Order matters: InitRules fills the backing list and InitControls creates the columns before
    ''' InitControlData. Its combo selection fires the first REFRESH_VIEW, which reads both.
    ''' UpdateUI then sets the count label from the filled view.
    ''' </summary>
    Private Sub FormAdmin_AutoAssign_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.InitRules()
        Me.InitControls()
        Me.InitControlData()
        Me.UpdateUI()

        ' UpdateUI has already disabled the Add button in this case; the message only tells the
        ' user why.
        If m_AppData.m_DATA_USER_LOCATORS.Count = 0 Then
            MsgBox("WARNING: No locators are defined.  New rule creation disabled.", MsgBoxStyle.Information)
        End If
    End Sub

    '///////////////////////////////////////////////////////////////////////
    Private Sub InitRules()
        ' With no DataSet the list is still created, so later Add calls from the Add button work.
        If m_DS_AutoAssign Is Nothing Then
            Me.m_DATA_AutoAssign = New ArrayList(8)
            Exit Sub
        End If

        ' Capacity is the row count plus one, e.g. 5 rows gives 6, leaving room for one new rule
        ' before the list grows.
        Me.m_DATA_AutoAssign = New ArrayList(Me.m_DS_AutoAssign.Tables(0).Rows.Count + 1)

        Dim AA As CAutoAssign = Nothing
        Dim row As DataRow

        For Each row In Me.m_DS_AutoAssign.Tables(0).Rows
            AA = New CAutoAssign(row)
            Me.m_DATA_AutoAssign.Add(AA)
        Next row
    End Sub


    '///////////////////////////////////////////////////////////////////////
    Private Sub InitControls()
        ' Column order must match the subitem order in LISTVIEW_INSERT and the indexes 0 to 13 in
        ' LISTVIEW_UPDATE; adding a column means changing all three.
        Me.ListViewAutoAssign.Columns.Add("Locator", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("Weight", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("Center", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("Local Area", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("Member Code", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("Keyword", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("Meet", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("State", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("County", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("Place", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("Subdivision", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("Street", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("Tkt/Pri", 80, HorizontalAlignment.Left)
        Me.ListViewAutoAssign.Columns.Add("Tkt/Type", 80, HorizontalAlignment.Left)
    End Sub


    '///////////////////////////////////////////////////////////////////////
    Private Sub InitControlData()
        Dim u As CUsers = Nothing
        ' Index 0 is the no-filter placeholder and locators fill indexes 1 to n, which is why the
        ' combo handler tests SelectedIndex > 0.
        Me.ComboBoxLocator.Items.Add("<No Filter>")

        For Each u In m_AppData.m_DATA_USER_LOCATORS
            Me.ComboBoxLocator.Items.Add(u)
        Next
        ' Moving the selection from -1 to 0 raises SelectedIndexChanged, which clears the filter
        ' and runs the first view refresh.
        Me.ComboBoxLocator.SelectedIndex = 0
    End Sub


    '///////////////////////////////////////////////////////////////////////
    Private Sub UpdateUI()
        btnAdd.Enabled = (m_AppData.m_DATA_USER_LOCATORS.Count > 0)
        btnEdit.Enabled = (ListViewAutoAssign.SelectedItems.Count = 1)      'edit available if 1 item is selected
        btnDel.Enabled = (ListViewAutoAssign.SelectedItems.Count > 0)      'delete available if >=1 item is selected

        ' Counts visible items, so under a filter the label shows only the matching rules, e.g. 3
        ' of 10 rules shown gives "3 Rules".
        Select Case ListViewAutoAssign.Items.Count()
            Case 0
                Label_RULE_COUNT.Text = "No Rules"
            Case 1
                Label_RULE_COUNT.Text = "1 Rule"
            Case Else
                Label_RULE_COUNT.Text = String.Format("{0} Rules", ListViewAutoAssign.Items.Count())
        End Select
    End Sub


    '///////////////////////////////////////////////////////////////////////
    Private Sub REFRESH_VIEW()
        Dim AA As CAutoAssign = Nothing

        ' The view is cleared and rebuilt from the whole backing list, so the current filter is
        ' reapplied to every rule; BeginUpdate holds repainting until EndUpdate.
        Me.ListViewAutoAssign.BeginUpdate()
        Me.ListViewAutoAssign.Items.Clear()

        For Each AA In Me.m_DATA_AutoAssign
            LISTVIEW_INSERT(AA)
        Next

        Me.ListViewAutoAssign.EndUpdate()
        CMUtility.ResizeListViewColumnsToFit(Me.ListViewAutoAssign)
    End Sub


    '///////////////////////////////////////////////////////////////////////
    Private Sub LISTVIEW_INSERT(ByRef AA As CAutoAssign)
        ' A rule for another locator is skipped only in the view; it stays in m_DATA_AutoAssign.
        ' The compare ignores case, so "jsmith" matches "JSmith".
        If (Me.m_LOC_Filter IsNot Nothing) AndAlso (String.Compare(AA.m_account, m_LOC_Filter.m_account, True) <> 0) Then
            Exit Sub
        End If

        Dim LA As CCustomer_LocalAreas = Nothing
        Dim LVI As ListViewItem = Nothing

        Dim szCenter As String = ""
        Dim szLocalArea As String = ""

        LA = m_AppData.GET_CUSTOMER_LOCAL_AREA(AA.m_area_id)
        szCenter = m_AppData.GET_CENTER_ABBREV(AA.m_center_id)
        szLocalArea = m_AppData.GET_CUSTOMER_LOCAL_AREA_NAME(AA.m_area_id)


        ' Items.Add puts the account in subitem 0, so the adds that follow land at indexes 1 to 13
        ' in column order.
        LVI = Me.ListViewAutoAssign.Items.Add(AA.m_account)            'locator
        LVI.SubItems.Add(AA.m_weight.ToString())                        'weight
        LVI.SubItems.Add(szCenter)                                      'center
        LVI.SubItems.Add(szLocalArea)                                   'local area
        LVI.SubItems.Add(AA.m_member_code)
        LVI.SubItems.Add(AA.m_keyword)
        LVI.SubItems.Add(AA.m_meet)
        LVI.SubItems.Add(AA.m_state)
        LVI.SubItems.Add(AA.m_county)
        LVI.SubItems.Add(AA.m_place)
        LVI.SubItems.Add(AA.m_subdivision)
        LVI.SubItems.Add(AA.m_street)
        LVI.SubItems.Add(AA.m_ticket_priority)
        LVI.SubItems.Add(AA.m_ticket_type)
        ' Tag ties the row to its rule object; edit, update and delete all read the rule back from
        ' here.
        LVI.Tag = AA
    End Sub


    '///////////////////////////////////////////////////////////////////////
    Private Sub LISTVIEW_UPDATE(ByRef LVI As ListViewItem)
        ' The rule comes back from Tag, the same object handed to the edit dialog, so the row
        ' shows whatever that object now holds.
        Dim AA As CAutoAssign = LVI.Tag()
        Dim szCenter As String = ""
        Dim szLocalArea As String = ""

        ' Center and area ids are resolved to names again because the edit may have changed them.
        szCenter = m_AppData.GET_CENTER_ABBREV(AA.m_center_id)
        szLocalArea = m_AppData.GET_CUSTOMER_LOCAL_AREA_NAME(AA.m_area_id)

        ' Relies on LISTVIEW_INSERT having created all 14 subitems in column order.
        LVI.SubItems(0).Text = AA.m_account                             'locator
        LVI.SubItems(1).Text = AA.m_weight.ToString()                   'weight
        LVI.SubItems(2).Text = szCenter                                 'center
        LVI.SubItems(3).Text = szLocalArea                              'local area
        LVI.SubItems(4).Text = AA.m_member_code
        LVI.SubItems(5).Text = AA.m_keyword
        LVI.SubItems(6).Text = AA.m_meet
        LVI.SubItems(7).Text = AA.m_state
        LVI.SubItems(8).Text = AA.m_county
        LVI.SubItems(9).Text = AA.m_place
        LVI.SubItems(10).Text = AA.m_subdivision
        LVI.SubItems(11).Text = AA.m_street
        LVI.SubItems(12).Text = AA.m_ticket_priority
        LVI.SubItems(13).Text = AA.m_ticket_type

    End Sub

    '///////////////////////////////////////////////////////////////////////
    Private Sub ListViewAutoAssign_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewAutoAssign.SelectedIndexChanged
        UpdateUI()
    End Sub

    Private Sub ListViewAutoAssign_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewAutoAssign.DoubleClick
        ' UpdateUI runs first so btnEdit.Enabled reflects the selection left by this double-click.
        UpdateUI()

        'if only 1 item is selected, allow double-clicking to initiate an edit
        If (Me.btnEdit.Enabled) Then
            btnEdit_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub ComboBoxLocator_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxLocator.SelectedIndexChanged
        If (Me.ComboBoxLocator.SelectedIndex > 0) Then
            ' Entries past index 0 were added as CUsers in InitControlData, so the cast matches
            ' them.
            Me.m_LOC_Filter = CType(Me.ComboBoxLocator.SelectedItem, CUsers)
        Else
            Me.m_LOC_Filter = Nothing
        End If

        ' A full rebuild is needed because rows hidden by the old filter are not in the view.
        Me.REFRESH_VIEW()
        Me.UpdateUI()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim AA As CAutoAssign = Nothing
        Dim dlg As FormAdmin_AutoAssign_Edit = New FormAdmin_AutoAssign_Edit()

        dlg.m_AppData = m_AppData
        dlg.m_Mode = DialogMode.ModeAddNew

        Dim rc As DialogResult = dlg.ShowDialog(Me)

        If rc = Windows.Forms.DialogResult.OK Then          'we added a new setting
            AA = dlg.m_AA
            ' The new rule always joins the backing list; LISTVIEW_INSERT shows it only if it
            ' passes the current filter.
            Me.m_DATA_AutoAssign.Add(AA)
            LISTVIEW_INSERT(AA)                             'add this to the view
        End If

        ' A form shown with ShowDialog is not disposed on close, so it is released here after its
        ' m_AA has been read.
        dlg.Dispose()
        CMUtility.ResizeListViewColumnsToFit(Me.ListViewAutoAssign)
        Me.UpdateUI()
    End Sub

    '///////////////////////////////////////////////////////////////////////
    '///////////////////////////////////////////////////////////////////////
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' Checked again because the double-click handler calls this directly with Nothing
        ' arguments.
        If Me.ListViewAutoAssign.SelectedItems.Count <> 1 Then Exit Sub

        Dim iLoop As Integer = 0

        Dim LVI As ListViewItem = Nothing
        Dim AA As CAutoAssign = Nothing

        LVI = Me.ListViewAutoAssign.SelectedItems(0)
        AA = LVI.Tag()

        Dim dlg As FormAdmin_AutoAssign_Edit = New FormAdmin_AutoAssign_Edit()

        dlg.m_AppData = Me.m_AppData
        dlg.m_Mode = DialogMode.ModeEditExisting
        dlg.m_AA = AA                                           'pass this so dlg has existing data

        Dim rc As DialogResult = dlg.ShowDialog(Me)
        Dim I As CAutoAssign = Nothing

        If rc = Windows.Forms.DialogResult.OK Then              'we edited this
            ' On Cancel the row is left as it was.
            LISTVIEW_UPDATE(LVI)                                'Update the listview item through the LVI object
        End If

        dlg.Dispose()

        CMUtility.ResizeListViewColumnsToFit(Me.ListViewAutoAssign)
        Me.UpdateUI()                                       'update UI controls
    End Sub

    '///////////////////////////////////////////////////////////////////////
    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        If Me.ListViewAutoAssign.SelectedItems.Count < 1 Then Exit Sub

        Dim AA As CAutoAssign = Nothing

        Dim AALIST As ArrayList = Nothing
        Dim DS As DataSet = Nothing
        Dim row As DataRow = Nothing

        Dim LVI As ListViewItem = Nothing
        Dim rc As MsgBoxResult

        Dim iResult As Boolean = False
        Dim iLoop As Integer = 0
        Dim iResultCode As Integer = 0
        ' Number of selected rules; it picks the singular or plural prompt and sizes AALIST.
        Dim iUPPER As Integer = Me.ListViewAutoAssign.SelectedItems.Count()
        Dim szResultText As String = ""
        Dim szSQL As String = ""

        '///////////////////////////////////////////////////////////////////////////
        Select Case iUPPER
            Case 1
                rc = MsgBox("Delete Selected Rule?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            Case Else
                rc = MsgBox(String.Format("Delete {0} Selected Rules?", iUPPER), MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
        End Select

        If rc = MsgBoxResult.No Then
            Exit Sub
        End If

        '///////////////////////////////////////////////////////////////////////////
        Dim PARAM As FormGetDataThreadParam = New FormGetDataThreadParam()
        PARAM.m_AppData = Me.m_AppData
        PARAM.m_bAsBulk = False

        ' Although the comment speaks of rule objects, the list holds the ListViewItems, added in
        ' the same order as the commands so that result i matches entry i.
        AALIST = New ArrayList(iUPPER + 1)      'where we keep auto-assign objects to delete

        'fill in a list of SQL commands to run
        For Each LVI In Me.ListViewAutoAssign.SelectedItems
            AA = CType(LVI.Tag, CAutoAssign)
            ' Single quotes in the user name are doubled so the literal stays intact, e.g. O'Neil
            ' becomes O''Neil; the rule supplies its own key values for the delete.
            szSQL = String.Format("EXEC WTM_AutoAssign_DELETE {0}, '{1}', {2}", Me.m_AppData.CID, Replace(Me.m_AppData.ServerUsername, "'", "''"), AA.GET_SQL_VALUES_FOR_DELETE())
            PARAM.m_SQLDS_COMMANDS.Add(szSQL)

            'keep track of which ones we're nuking
            AALIST.Add(LVI)
        Next LVI

        '///////////////////////////////////////////////////////////////////////////
        Dim dlg2 As FormGetData = New FormGetData
        dlg2.m_PARAM = PARAM
        dlg2.m_szOperationText = IIf(iUPPER > 1, "Deleting Rules", "Deleting Rule")
        ' Runs the queued commands while this form waits; m_bSuccess reports whether the batch as
        ' a whole ran.
        dlg2.ShowDialog(Me)
        Dim bSucc As Boolean = dlg2.m_bSuccess
        dlg2.Dispose()

        '///////////////////////////////////////////////////////////////////////////
        If Not bSucc Then
            ' On a batch failure the last error is shown and the form closes, leaving the view and
            ' backing list unchanged.
            MsgBox(m_AppData.m_szLastError, MsgBoxStyle.Exclamation, "Error")
            Me.Close()                      'get out
            Exit Sub
        End If

        ' Each result set is paired with AALIST by index; its first row carries result_code and
        ' result_text, and only code 1 counts as deleted.
        For iLoop = 0 To PARAM.m_SQLDS_COMMANDS_RESULTS.Count - 1
            DS = CType(PARAM.m_SQLDS_COMMANDS_RESULTS(iLoop), DataSet)
            row = DS.Tables(0).Rows(0)
            iResultCode = CInt(row("result_code"))
            szResultText = CStr(row("result_text"))

            '///////////////////////////////////////////////////////////////////////////
            If iResultCode <> 1 Then                        'failed for this one
                'do nothing
            Else
                ' Only rules the server confirmed are removed, from both the view and the backing
                ' list; failed ones stay visible.
                LVI = CType(AALIST(iLoop), ListViewItem)
                Me.ListViewAutoAssign.Items.Remove(LVI)
                Me.m_DATA_AutoAssign.Remove(LVI.Tag())
            End If
        Next iLoop

        ' Columns are refitted and the buttons and count label refreshed to match the reduced
        ' list.
        CMUtility.ResizeListViewColumnsToFit(Me.ListViewAutoAssign)
        Me.UpdateUI()
    End Sub


End Class
