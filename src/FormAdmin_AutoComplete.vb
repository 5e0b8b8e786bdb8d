''' <summary>
''' Windows form for viewing and maintaining auto-complete rules, where the user can add, edit and
''' delete them. On load it turns each row of the first table of the caller-supplied DataSet into a
''' CAutoComplete, adds the column headings, then fills the list view with one row per rule. Each
''' list view item keeps its rule object in Tag, and the in-memory list and the view are kept in
''' step by hand. Add and edit go through FormAdmin_AutoComplete_Edit. Deletes are sent as SQL
''' commands through FormGetData, and a row is removed only when the server reports success for it.
''' </summary>
Public Class FormAdmin_AutoComplete

    ''' <summary>
    ''' Must be set before the form loads, since the view uses it for center abbreviations and local
    ''' area names, and deletes use it for the CID and username.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Optional input set by the caller before load; when it is Nothing the form starts with no
    ''' rules.
    ''' </summary>
    Public m_DS_AutoComplete As DataSet = Nothing
    ''' <summary>
    ''' Holds the same CAutoComplete objects that the list view items carry in their Tag.
    ''' </summary>
    Private m_DATA_AutoComplete As ArrayList = Nothing

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' InitRules must run before REFRESH_VIEW, because the refresh iterates m_DATA_AutoComplete and
    ''' that list is only created here. Columns are added before rows so the inserted sub-items line
    ''' up under their headings.
    ''' </summary>
    Private Sub FormAdmin_AutoComplete_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitRules()
        InitControls()
        REFRESH_VIEW()
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Edit needs exactly one selected row and delete needs at least one. The count label reads,
    ''' for example, "No Rules" for 0, "1 Rule" for 1 and "3 Rules" for 3.
    ''' </summary>
    Private Sub UpdateUI()

        btnAdd.Enabled = True
        btnEdit.Enabled = (ListViewAutoComplete.SelectedItems.Count = 1)
        btnDel.Enabled = (ListViewAutoComplete.SelectedItems.Count > 0)

        Select Case ListViewAutoComplete.Items.Count
            Case 0
                Label_RULE_COUNT.Text = "No Rules"
            Case 1
                Label_RULE_COUNT.Text = "1 Rule"
            Case Else
                Label_RULE_COUNT.Text = String.Format("{0} Rules", ListViewAutoComplete.Items.Count)
        End Select

    End Sub

    Private Sub InitRules()
        If (m_DS_AutoComplete Is Nothing) Then
            ' The 8 is only an initial capacity, and the list grows as rules are added.
            m_DATA_AutoComplete = New ArrayList(8)
        Else
            ' Only Tables(0) is read, and capacity is sized to the row count plus one.
            m_DATA_AutoComplete = New ArrayList(m_DS_AutoComplete.Tables(0).Rows.Count + 1)
            Dim CAC As CAutoComplete
            Dim DR As DataRow
            For Each DR In m_DS_AutoComplete.Tables(0).Rows
                CAC = New CAutoComplete(DR)
                m_DATA_AutoComplete.Add(CAC)
            Next
        End If
    End Sub

    Private Sub InitControls()
        ListViewAutoComplete.Columns.Add("Enabled", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Response", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Center", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Member Code", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Company", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Done For", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Caller", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Caller Phone", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Local Area", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("State", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("County", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Place", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Address", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Street", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Subdivision", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Tkt/Pri", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Tkt/Type", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Work Type", 80, HorizontalAlignment.Left)
        ListViewAutoComplete.Columns.Add("Keyword", 80, HorizontalAlignment.Left)
    End Sub

    ''' <summary>
    ''' Rebuilds the whole view from m_DATA_AutoComplete, with repainting suspended between
    ''' BeginUpdate and EndUpdate. Columns are resized afterwards so the widths account for every
    ''' row.
    ''' </summary>
    Private Sub REFRESH_VIEW()
        Dim CAC As CAutoComplete = Nothing
        ListViewAutoComplete.BeginUpdate()
        ListViewAutoComplete.Items.Clear()
        For Each CAC In m_DATA_AutoComplete
            LISTVIEW_INSERT(CAC)
        Next
        ListViewAutoComplete.EndUpdate()
        CMUtility.ResizeListViewColumnsToFit(ListViewAutoComplete)
    End Sub


    ''' <summary>
    ''' Sub-items must be added in the same order as the columns in InitControls and the indexes
    ''' used in LISTVIEW_UPDATE. The item's own text fills the Enabled column. A center id of 0 or
    ''' less shows a blank center. The Tag lets edit and delete get back to the rule.
    ''' </summary>
    Private Sub LISTVIEW_INSERT(ByRef CAC As CAutoComplete)
        Dim LVI As ListViewItem
        Dim szCenter As String = ""
        If (CAC.m_center_id > 0) Then
            szCenter = m_AppData.GET_CENTER_ABBREV(CAC.m_center_id)
        End If
        If (CAC.m_enabled) Then
            LVI = ListViewAutoComplete.Items.Add("Yes")
        Else
            LVI = ListViewAutoComplete.Items.Add("No")
        End If
        LVI.SubItems.Add(CAC.m_response_code)
        LVI.SubItems.Add(szCenter)
        LVI.SubItems.Add(CAC.m_member_code)
        LVI.SubItems.Add(CAC.m_company)
        LVI.SubItems.Add(CAC.m_done_for)
        LVI.SubItems.Add(CAC.m_caller)
        LVI.SubItems.Add(CMUtility.FormatPhone(CAC.m_caller_phone))
        LVI.SubItems.Add(m_AppData.GET_CUSTOMER_LOCAL_AREA_NAME(CAC.m_area_id))
        LVI.SubItems.Add(CAC.m_state)
        LVI.SubItems.Add(CAC.m_county)
        LVI.SubItems.Add(CAC.m_place)
        LVI.SubItems.Add(CAC.m_address)
        LVI.SubItems.Add(CAC.m_street)
        LVI.SubItems.Add(CAC.m_subdivision)
        LVI.SubItems.Add(CAC.m_ticket_priority)
        LVI.SubItems.Add(CAC.m_ticket_type)
        LVI.SubItems.Add(CAC.m_work_type)
        LVI.SubItems.Add(CAC.m_keyword)
        LVI.Tag = CAC
    End Sub

    ''' <summary>
    ''' Rewrites an existing row in place from the rule in its Tag. SubItems(0) is the item's own
    ''' text, and indexes 0 to 18 follow the InitControls column order.
    ''' </summary>
    Private Sub LISTVIEW_UPDATE(ByRef LVI As ListViewItem)
        Dim CAC As CAutoComplete = DirectCast(LVI.Tag, CAutoComplete)
        Dim szCenter As String = ""
        If (CAC.m_center_id > 0) Then
            szCenter = m_AppData.GET_CENTER_ABBREV(CAC.m_center_id)
        End If
        If (CAC.m_enabled) Then
            LVI.SubItems(0).Text = "Yes"
        Else
            LVI.SubItems(0).Text = "No"
        End If
        LVI.SubItems(1).Text = CAC.m_response_code
        LVI.SubItems(2).Text = szCenter
        LVI.SubItems(3).Text = CAC.m_member_code
        LVI.SubItems(4).Text = CAC.m_company
        LVI.SubItems(5).Text = CAC.m_done_for
        LVI.SubItems(6).Text = CAC.m_caller
        LVI.SubItems(7).Text = CMUtility.FormatPhone(CAC.m_caller_phone)
        LVI.SubItems(8).Text = m_AppData.GET_CUSTOMER_LOCAL_AREA_NAME(CAC.m_area_id)
        LVI.SubItems(9).Text = CAC.m_state
        LVI.SubItems(10).Text = CAC.m_county
        LVI.SubItems(11).Text = CAC.m_place
        LVI.SubItems(12).Text = CAC.m_address
        LVI.SubItems(13).Text = CAC.m_street
        LVI.SubItems(14).Text = CAC.m_subdivision
        LVI.SubItems(15).Text = CAC.m_ticket_priority
        LVI.SubItems(16).Text = CAC.m_ticket_type
        LVI.SubItems(17).Text = CAC.m_work_type
        LVI.SubItems(18).Text = CAC.m_keyword
    End Sub


    ''' <summary>
    ''' In add mode the new rule is read from the dialog's m_CAC only on OK, then appended to both
    ''' the list and the view. The dialog is disposed whatever the result.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim CAC As CAutoComplete = Nothing
        Dim CForm As FormAdmin_AutoComplete_Edit = New FormAdmin_AutoComplete_Edit()
        CForm.m_AppData = m_AppData
        CForm.m_Mode = DialogMode.ModeAddNew
        If (CForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            CAC = CForm.m_CAC
            m_DATA_AutoComplete.Add(CAC)
            LISTVIEW_INSERT(CAC)
        End If
        CForm.Dispose()
        CMUtility.ResizeListViewColumnsToFit(ListViewAutoComplete)
        UpdateUI()
    End Sub

    ''' <summary>
    ''' The rule object from the Tag is handed to the dialog itself, so on OK only the row text is
    ''' refreshed from that same object. m_DATA_AutoComplete already holds that reference.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If (ListViewAutoComplete.SelectedItems.Count <> 1) Then Return
        Dim LVI As ListViewItem = ListViewAutoComplete.SelectedItems(0)
        Dim CAC As CAutoComplete = DirectCast(LVI.Tag, CAutoComplete)
        Dim CForm As FormAdmin_AutoComplete_Edit = New FormAdmin_AutoComplete_Edit()
        CForm.m_AppData = m_AppData
        CForm.m_Mode = DialogMode.ModeEditExisting
        CForm.m_CAC = CAC
        If (CForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
            LISTVIEW_UPDATE(LVI)
        End If
        CForm.Dispose()
        CMUtility.ResizeListViewColumnsToFit(ListViewAutoComplete)
        UpdateUI()
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        If (ListViewAutoComplete.SelectedItems.Count < 1) Then Return
        Dim LVI As ListViewItem
        Dim CAC As CAutoComplete
        Dim iSelectedItemsCount As Integer = ListViewAutoComplete.SelectedItems.Count
        Select Case iSelectedItemsCount
            Case 1
                ' The wording depends on the count, and answering No leaves everything unchanged.
                If MsgBox("Delete Selected Rule?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return
            Case Else
                If MsgBox(String.Format("Delete {0} Selected Rules?", iSelectedItemsCount), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return
        End Select
        Dim TDP As New FormGetDataThreadParam()
        Dim LIST_LVI As ArrayList
        Dim bSuccess As Boolean
        Dim Form As FormGetData
        Dim szCommand As String
        Dim DS As DataSet
        Dim DR As DataRow
        Dim iResultCode As Integer
        Dim szResultText As String
        Dim II As Integer
        TDP.m_AppData = m_AppData
        TDP.m_bAsBulk = False
        ' Items are recorded in the same order as the commands, so result II belongs to item II.
        LIST_LVI = New ArrayList(iSelectedItemsCount + 1)
        For Each LVI In ListViewAutoComplete.SelectedItems
            CAC = DirectCast(LVI.Tag, CAutoComplete)
            ' Single quotes in the username are doubled so it stays a valid SQL string literal.
            ' The rule supplies the remaining procedure arguments.
            szCommand = String.Format("EXEC WTM_AutoComplete_DELETE {0}, '{1}', {2}", m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), CAC.GET_SQL_VALUES_FOR_DELETE())
            TDP.m_SQLDS_COMMANDS.Add(szCommand)
            LIST_LVI.Add(LVI)
        Next LVI
        Form = New FormGetData
        Form.m_PARAM = TDP
        Form.m_szOperationText = CStr(IIf(iSelectedItemsCount > 1, "Deleting Rules", "Deleting Rule"))
        Form.ShowDialog(Me)
        bSuccess = Form.m_bSuccess
        Form.Dispose()
        ' If the batch as a whole fails, the last error is shown and the form closes without
        ' removing any rows.
        If (bSuccess = False) Then
            MsgBox(m_AppData.m_szLastError, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Error")
            Me.Close()
            Return
        End If
        ' Each result's first row carries result_code and result_text, and only code 1 removes the
        ' rule. For example, with three rules selected and results 1, 0, 1, the first and third
        ' are removed and the second stays listed.
        For II = 0 To TDP.m_SQLDS_COMMANDS_RESULTS.Count - 1
            DS = DirectCast(TDP.m_SQLDS_COMMANDS_RESULTS(II), DataSet)
            DR = DS.Tables(0).Rows(0)
            iResultCode = CInt(DR.Item("result_code"))
            szResultText = CStr(DR.Item("result_text"))
            If (iResultCode = 1) Then
                LVI = DirectCast(LIST_LVI(II), ListViewItem)
                ListViewAutoComplete.Items.Remove(LVI)
                ' Removal by Tag finds the rule because the list and the item share the same
                ' object reference.
                m_DATA_AutoComplete.Remove(LVI.Tag)
            End If
        Next II
        CMUtility.ResizeListViewColumnsToFit(ListViewAutoComplete)
        UpdateUI()
    End Sub

    Private Sub ListViewAutoComplete_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewAutoComplete.SelectedIndexChanged
        UpdateUI()
    End Sub

    ''' <summary>
    ''' UpdateUI runs first so btnEdit.Enabled reflects the current selection. Double-clicking with
    ''' several rows selected therefore opens nothing.
    ''' </summary>
    Private Sub ListViewAutoComplete_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewAutoComplete.DoubleClick
        UpdateUI()
        If (btnEdit.Enabled = True) Then btnEdit_Click(Nothing, Nothing)
    End Sub

End Class
