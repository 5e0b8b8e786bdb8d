''' <summary>
''' Lets an administrator view, filter, add, edit and delete area-assignment rules held in memory as
''' CAreaAssign objects. On load, rows from the first table of m_DS_AreaAssign become the
''' m_DATA_AreaAssign list, then the list view columns and the local-area filter combo are set up,
''' and selecting the combo's first entry raises its change event, which fills the list. Each list
''' view item holds its CAreaAssign in Tag, so edits and deletes reach the same object in both the
''' list and the array. Adding and editing go through FormAdmin_AreaAssign_Edit. Deleting sends one
''' stored-procedure command per rule through FormGetData and removes only the rules the server
''' reports as done. UpdateUI resyncs the buttons and rule count after each change.
''' </summary>
Public Class FormAdmin_AreaAssign
    '----------------------------------------------------------------------------
    ' APP Variables
    '----------------------------------------------------------------------------
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Set by the caller before the form loads; if it is left as Nothing the form starts with an
    ''' empty rule list.
    ''' </summary>
    Public m_DS_AreaAssign As DataSet = Nothing
    ''' <summary>
    ''' Holds every rule whatever the filter; the list view shows only the filtered subset, pointing
    ''' at these same objects.
    ''' </summary>
    Private m_DATA_AreaAssign As ArrayList = Nothing
    ''' <summary>
    ''' Nothing means no filter; otherwise only rules whose m_area_id matches this area are shown.
    ''' </summary>
    Private m_Filter_LocalArea As CCustomer_LocalAreas = Nothing
    '================================================================================
    ' INIT FORM EVENT
    '================================================================================

    Private Sub FormAdmin_AreaAssign_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' InitRules must run before InitControlData, because setting the combo index there
        ' rebuilds the view from m_DATA_AreaAssign, and the columns from InitControls must exist
        ' before items are added.
        Call InitRules()
        Call InitControls()
        Call InitControlData()
        Call UpdateUI()
        ' Same local-area threshold that UpdateUI uses to disable btnAdd, so the warning explains
        ' why adding is unavailable.
        If m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS.Count <= 1 Then
            MsgBox("WARNING: No Local Areas are defined.  New rule creation disabled.", _
            MsgBoxStyle.Information)
        End If
    End Sub
    Private Sub InitRules()
        '----------------------------------------------------------------------------
        ' NOTE: m_DS_AreaAssign provides our initial view data 
        '----------------------------------------------------------------------------
        If m_DS_AreaAssign Is Nothing Then
            '------------------------------------------------------------------------
            ' Simply allocate the data ARRAY
            '------------------------------------------------------------------------
            m_DATA_AreaAssign = New ArrayList(8)
        Else
            '------------------------------------------------------------------------
            ' Allocate the data ARRAY to size of dataset
            '------------------------------------------------------------------------
            m_DATA_AreaAssign = New ArrayList(m_DS_AreaAssign.Tables(0).Rows.Count + 1)

            '------------------------------------------------------------------------
            ' Initialize the array based on input dataset
            '------------------------------------------------------------------------
            Dim AA As CAreaAssign
            Dim DR As DataRow
            For Each DR In m_DS_AreaAssign.Tables(0).Rows
                ' Each dataset row becomes one CAreaAssign; the array capacity of rows plus one
                ' only presizes it.
                AA = New CAreaAssign(DR)
                Call m_DATA_AreaAssign.Add(AA)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Column order must match the SubItems order in LISTVIEW_INSERT and the indexes 0 to 12 in
    ''' LISTVIEW_UPDATE.
    ''' </summary>
    Private Sub InitControls()

        '----------------------------------------------------------------------------
        ' Initialize our AREAASSIGN view
        '----------------------------------------------------------------------------
        Call ListViewAreaAssign.Columns.Add("Local Area", 80, HorizontalAlignment.Left)
        Call ListViewAreaAssign.Columns.Add("Weight", 80, HorizontalAlignment.Left)
        Call ListViewAreaAssign.Columns.Add("Center", 80, HorizontalAlignment.Left)
        Call ListViewAreaAssign.Columns.Add("Member Code", 80, HorizontalAlignment.Left)
        Call ListViewAreaAssign.Columns.Add("Keyword", 80, HorizontalAlignment.Left)
        Call ListViewAreaAssign.Columns.Add("Meet", 80, HorizontalAlignment.Left)
        Call ListViewAreaAssign.Columns.Add("State", 80, HorizontalAlignment.Left)
        Call ListViewAreaAssign.Columns.Add("County", 80, HorizontalAlignment.Left)
        Call ListViewAreaAssign.Columns.Add("Place", 80, HorizontalAlignment.Left)
        Call ListViewAreaAssign.Columns.Add("Subdivision", 80, HorizontalAlignment.Left)
        Call ListViewAreaAssign.Columns.Add("Street", 80, HorizontalAlignment.Left)
        Call ListViewAreaAssign.Columns.Add("Tkt/Pri", 80, HorizontalAlignment.Left)
        Call ListViewAreaAssign.Columns.Add("Tkt/Type", 80, HorizontalAlignment.Left)
    End Sub
    Private Sub InitControlData()
        Dim CLA As CCustomer_LocalAreas = Nothing
        ' The placeholder must stay at index 0, since ComboBoxLocalArea_SelectedIndexChanged
        ' treats index 0 as clearing the filter.
        ComboBoxLocalArea.Items.Add("<No Filter>")

        '----------------------------------------------------------------------------
        ' Initialize our LOCAL AREAS drop down list
        '----------------------------------------------------------------------------
        For Each CLA In m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS
            ' Areas with an id of 0 or less are not offered as filter choices.
            If CLA.m_area_id > 0 Then
                Call ComboBoxLocalArea.Items.Add(CLA)
            End If
        Next
        ComboBoxLocalArea.SelectedIndex = 0
    End Sub
    Private Sub UpdateUI()
        ' Adding needs at least one user locator and more than one local-area entry; editing needs
        ' exactly one selected row, deleting one or more.
        btnAdd.Enabled = m_AppData.m_DATA_USER_LOCATORS.Count > 0 AndAlso m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS.Count > 1
        btnEdit.Enabled = ListViewAreaAssign.SelectedItems.Count = 1
        btnDel.Enabled = ListViewAreaAssign.SelectedItems.Count > 0

        ' Counts visible items, so under a filter it reports only that area's rules: with 5 rules
        ' of which 2 match, the label reads "2 Rules".
        Select Case ListViewAreaAssign.Items.Count
            Case 0 : Label_RULE_COUNT.Text = "No Rules"
            Case 1 : Label_RULE_COUNT.Text = "1 Rule"
            Case Else : Label_RULE_COUNT.Text = String.Format("{0} Rules", ListViewAreaAssign.Items.Count)
        End Select
    End Sub
    Private Sub REFRESH_VIEW()
        '========================================================================================
        ' REFRESH all visible rules - FILTER by LocalArea if necessary
        '========================================================================================
        Dim AA As CAreaAssign = Nothing
        ' BeginUpdate and EndUpdate suppress redrawing while the list is cleared and rebuilt.
        ListViewAreaAssign.BeginUpdate()
        ListViewAreaAssign.Items.Clear()
        ' Filtering happens inside LISTVIEW_INSERT, so the loop offers every rule and the array
        ' itself is never reduced.
        For Each AA In m_DATA_AreaAssign
            Call LISTVIEW_INSERT(AA)
        Next
        ListViewAreaAssign.EndUpdate()
        Call CMUtility.ResizeListViewColumnsToFit(ListViewAreaAssign)
    End Sub
    Private Sub LISTVIEW_INSERT(ByRef AA As CAreaAssign)
        ' Because of this check, a rule added while another area is filtered goes into the array
        ' but does not appear until the filter changes.
        If m_Filter_LocalArea IsNot Nothing Then
            '-----------------------------------------------------------------------
            ' If we're filtering by LocalArea, this is where we do it
            '-----------------------------------------------------------------------
            If AA.m_area_id <> m_Filter_LocalArea.m_area_id Then Exit Sub
        End If

        Dim LI As ListViewItem = Nothing
        Dim szCenter As String = ""
        ' A center id of 0 or less leaves the Center column blank.
        If AA.m_center_id > 0 Then
            szCenter = m_AppData.GET_CENTER_ABBREV(AA.m_center_id)
        End If
        Dim CLA As CCustomer_LocalAreas = m_AppData.GET_CUSTOMER_LOCAL_AREA(AA.m_area_id)
        ' A rule whose area id has no matching local area still appears, labelled **UNDEFINED**.
        If CLA Is Nothing Then
            LI = ListViewAreaAssign.Items.Add("**UNDEFINED**")
        Else
            LI = ListViewAreaAssign.Items.Add(CLA.m_name)
        End If
        LI.SubItems.Add(AA.m_weight.ToString)
        LI.SubItems.Add(szCenter)
        LI.SubItems.Add(AA.m_member_code)
        LI.SubItems.Add(AA.m_keyword)
        LI.SubItems.Add(AA.m_meet)
        LI.SubItems.Add(AA.m_state)
        LI.SubItems.Add(AA.m_county)
        LI.SubItems.Add(AA.m_place)
        LI.SubItems.Add(AA.m_subdivision)
        LI.SubItems.Add(AA.m_street)
        LI.SubItems.Add(AA.m_ticket_priority)
        LI.SubItems.Add(AA.m_ticket_type)
        ' Edit and delete read the rule back from Tag, so this link is what lets them act on the
        ' right object.
        LI.Tag = AA
    End Sub
    ''' <summary>
    ''' Rewrites an existing item in place; SubItems(0) is the item's own text. The filter is not
    ''' rechecked here, so an edited rule whose area no longer matches stays visible until the next
    ''' REFRESH_VIEW.
    ''' </summary>
    Private Sub LISTVIEW_UPDATE(ByRef LVI As ListViewItem)
        ' The item shows whatever state this object holds after the edit dialog closes.
        Dim AA As CAreaAssign = LVI.Tag
        Dim szCenter As String = ""
        If AA.m_center_id > 0 Then
            szCenter = m_AppData.GET_CENTER_ABBREV(AA.m_center_id)
        End If
        Dim CLA As CCustomer_LocalAreas = m_AppData.GET_CUSTOMER_LOCAL_AREA(AA.m_area_id)
        If CLA Is Nothing Then
            LVI.SubItems(0).Text = "**UNDEFINED**"
        Else
            LVI.SubItems(0).Text = CLA.m_name
        End If
        LVI.SubItems(1).Text = AA.m_weight.ToString
        LVI.SubItems(2).Text = szCenter
        LVI.SubItems(3).Text = AA.m_member_code
        LVI.SubItems(4).Text = AA.m_keyword
        LVI.SubItems(5).Text = AA.m_meet
        LVI.SubItems(6).Text = AA.m_state
        LVI.SubItems(7).Text = AA.m_county
        LVI.SubItems(8).Text = AA.m_place
        LVI.SubItems(9).Text = AA.m_subdivision
        LVI.SubItems(10).Text = AA.m_street
        LVI.SubItems(11).Text = AA.m_ticket_priority
        LVI.SubItems(12).Text = AA.m_ticket_type
    End Sub

    '================================================================================
    ' CONTROL EVENTS
    '================================================================================
    Private Sub ListViewAreaAssign_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewAreaAssign.SelectedIndexChanged
        Call UpdateUI()
    End Sub
    Private Sub ListViewAreaAssign_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewAreaAssign.DoubleClick
        Call UpdateUI()
        ' UpdateUI runs first so btnEdit.Enabled reflects the current selection before opening the
        ' editor.
        If btnEdit.Enabled Then Call btnEdit_Click(Nothing, Nothing)
    End Sub
    Private Sub ComboBoxLocalArea_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLocalArea.SelectedIndexChanged
        ' Index 0 is "<No Filter>"; any other index holds a CCustomer_LocalAreas added in
        ' InitControlData.
        If ComboBoxLocalArea.SelectedIndex > 0 Then
            m_Filter_LocalArea = ComboBoxLocalArea.SelectedItem
        Else
            m_Filter_LocalArea = Nothing
        End If
        Call REFRESH_VIEW()
        Call UpdateUI()
    End Sub

    '================================================================================
    ' BUTTON EVENTS
    '================================================================================
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim AA As CAreaAssign = Nothing
        Dim FORM As New FormAdmin_AreaAssign_Edit
        FORM.m_AppData = m_AppData
        FORM.m_Mode = DialogMode.ModeAddNew
        Dim dlg As DialogResult = FORM.ShowDialog(Me)
        ' Only on OK is the dialog's new rule appended to both the array and the view; cancelling
        ' leaves both unchanged.
        If dlg = Windows.Forms.DialogResult.OK Then
            AA = FORM.m_AA
            Call m_DATA_AreaAssign.Add(AA)
            Call LISTVIEW_INSERT(AA)
        End If
        Call FORM.Dispose()
        Call CMUtility.ResizeListViewColumnsToFit(ListViewAreaAssign)
        Call UpdateUI()
    End Sub
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' Guard is needed because the double-click path calls this handler directly as well as the
        ' button.
        If ListViewAreaAssign.SelectedItems.Count <> 1 Then Exit Sub

        Dim LVI As ListViewItem = ListViewAreaAssign.SelectedItems(0)
        Dim AA As CAreaAssign = LVI.Tag
        Dim FORM As New FormAdmin_AreaAssign_Edit
        FORM.m_AppData = m_AppData
        FORM.m_Mode = DialogMode.ModeEditExisting
        FORM.m_AA = AA
        Dim dlg As DialogResult = FORM.ShowDialog(Me)
        ' On cancel the item is not redrawn.
        If dlg = Windows.Forms.DialogResult.OK Then
            Call LISTVIEW_UPDATE(LVI)
        End If
        Call FORM.Dispose()
        Call CMUtility.ResizeListViewColumnsToFit(ListViewAreaAssign)
        Call UpdateUI()
    End Sub
    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        If ListViewAreaAssign.SelectedItems.Count < 1 Then Exit Sub

        Dim AA As CAreaAssign = Nothing
        ' The selection count sets both the prompt wording and the capacity of the item array.
        Dim i As Integer = ListViewAreaAssign.SelectedItems.Count
        Dim MBRES As MsgBoxResult
        Select Case i
            Case 1 : MBRES = MsgBox("Delete Selected Rule?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
            Case Else : MBRES = MsgBox(String.Format("Delete {0} Selected Rules?", i), MsgBoxStyle.YesNo + MsgBoxStyle.Question)
        End Select
        ' A YesNo box returns only Yes or No, so anything but No goes on to delete.
        If MBRES = MsgBoxResult.No Then Exit Sub

        '----------------------------------------------------------------------------
        ' Setup our SQL
        '----------------------------------------------------------------------------
        Dim PARAM As New FormGetDataThreadParam
        PARAM.m_AppData = m_AppData
        PARAM.m_bAsBulk = False
        Dim ARY_LVI As New ArrayList(i + 1)
        Dim LVI As ListViewItem
        Dim szSQL As String
        For Each LVI In ListViewAreaAssign.SelectedItems
            AA = LVI.Tag
            ' The username has single quotes doubled so it stays one SQL string literal, for
            ' example a'b becomes a''b.
            szSQL = String.Format("EXEC WTM_AreaAssign_DELETE {0}, '{1}', {2}", _
            m_AppData.CID, _
            Replace(m_AppData.ServerUsername, "'", "''"), _
            AA.GET_SQL_VALUES_FOR_DELETE)

            Call PARAM.m_SQLDS_COMMANDS.Add(szSQL)
            ' Items are stored in the same order as the commands, so result index I1 maps back to
            ' the item it deleted.
            Call ARY_LVI.Add(LVI)
        Next

        Dim DLG As New FormGetData
        DLG.m_PARAM = PARAM
        DLG.m_szOperationText = IIf(i > 1, "Deleting Rules", "Deleting Rule")
        DLG.ShowDialog(Me)
        ' The success flag is copied before the dialog is disposed.
        Dim bSuccess As Boolean = DLG.m_bSuccess
        Call DLG.Dispose()
        ' On failure no rule is removed from the view or the array, and the whole form closes
        ' after showing the error.
        If bSuccess = False Then
            MsgBox(m_AppData.m_szLastError, MsgBoxStyle.Exclamation, "Error")
            Close()
            Exit Sub
        End If

        '----------------------------------------------------------------------------
        ' Check our status
        ' Delete from view.
        '----------------------------------------------------------------------------
        Dim DS As DataSet
        Dim DR As DataRow
        Dim iResultCode As Integer
        Dim szResultText As String
        Dim I1 As Integer = 0
        Dim iLast As Integer = 0
        iLast = (PARAM.m_SQLDS_COMMANDS_RESULTS.Count - 1)
        ' Each result dataset's first row carries result_code; only code 1 removes the rule, so
        ' rules with other codes stay listed.
        For I1 = 0 To iLast
            DS = PARAM.m_SQLDS_COMMANDS_RESULTS(I1)
            DR = DS.Tables(0).Rows(0)
            iResultCode = DR("result_code")
            szResultText = DR("result_text")
            If iResultCode = 1 Then
                LVI = ARY_LVI.Item(I1)
                Call ListViewAreaAssign.Items.Remove(LVI)
                ' Removes the same object from the array by reference, keeping the array in step
                ' with the view.
                Call m_DATA_AreaAssign.Remove(LVI.Tag)
            End If
        Next
        Call CMUtility.ResizeListViewColumnsToFit(ListViewAreaAssign)
        Call UpdateUI()
    End Sub
End Class
