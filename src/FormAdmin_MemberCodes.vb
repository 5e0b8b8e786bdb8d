''' <summary>
''' Lets an administrator view, filter, add, edit and delete customer member codes held in the
''' shared m_AppData cache. The caller must set m_AppData before the form loads, because Load builds
''' the center filter from it. Changing the center combo rebuilds the list from the cache, and
''' UpdateUI keeps the count label and buttons in step with the list. Adds and edits go through a
''' FormAdmin_MemberEdit dialog. Deletes run a stored procedure and then drop the record from the
''' cache. m_bDataModified tells the caller that something changed.
''' </summary>
Public Class FormAdmin_MemberCodes

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Member Vars"
    ''' <summary>
    ''' Must be assigned before the form is shown, since INIT_FORM reads its center and member code
    ''' collections during Load.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Set to True after a successful add, edit or delete, so the caller can read it once the form
    ''' closes.
    ''' </summary>
    Public m_bDataModified As Boolean = False
#End Region

    Private Sub FormAdminMemberCodes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        INIT_FORM()
        UpdateUI()
    End Sub

#Region "Utility Functions"


    ''' <summary>
    ''' Combo index 0 is always "&lt;Show All&gt;" and the centers follow from index 1. Setting
    ''' SelectedIndex raises ComboBoxCenter_SelectedIndexChanged, which is what first fills the
    ''' list. With one center the count is 2, so that center is locked in. With none the count is 1
    ''' and "&lt;Show All&gt;" is chosen.
    ''' </summary>
    Private Sub INIT_FORM()
        Dim oIT As CCustomer_Centers
        Dim oCENTER As CTM_Centers

        ListViewMembers.Columns.Add("Center", 80, HorizontalAlignment.Left)
        ListViewMembers.Columns.Add("Member Code", 80, HorizontalAlignment.Left)
        ListViewMembers.Columns.Add("Description", 80, HorizontalAlignment.Left)

        ComboBoxCenter.Items.Add("<Show All>")
        For Each oIT In m_AppData.m_DATA_CUSTOMER_CENTERS
            oCENTER = m_AppData.GET_TM_CENTER(oIT.m_center_id)
            ' The CTM_Centers object itself is the item, so RefreshMemberList and btnNew_Click
            ' cast SelectedItem back to it.
            ComboBoxCenter.Items.Add(oCENTER)
        Next

        If ComboBoxCenter.Items.Count = 2 Then
            ComboBoxCenter.SelectedIndex = 1
            ComboBoxCenter.Enabled = False
        Else
            ComboBoxCenter.SelectedIndex = 0
        End If

    End Sub


    Private Sub RefreshMemberList()
        Dim oNewItem As ListViewItem
        Dim lCenterID As Integer
        Dim oIT As CCustomer_MemberCodes
        Dim oCenter As CTM_Centers

        ' 0 stands for "<Show All>". Only combo indexes above 0 hold a center.
        lCenterID = 0
        If ComboBoxCenter.SelectedIndex > 0 Then
            oCenter = ComboBoxCenter.SelectedItem
            lCenterID = oCenter.m_center_id
        End If

        ListViewMembers.BeginUpdate()
        ListViewMembers.Items.Clear()
        For Each oIT In m_AppData.m_DATA_CUSTOMER_MEMBER_CODES
            ' For example, with the center whose m_center_id is 5 selected, only codes with center
            ' 5 are listed; with 0, every cached code is listed.
            If lCenterID = 0 Or (lCenterID > 0 AndAlso oIT.m_center_id = lCenterID) Then
                oCenter = m_AppData.GET_TM_CENTER(oIT.m_center_id)
                oNewItem = ListViewMembers.Items.Add(oCenter.m_center_abbrev)
                oNewItem.SubItems.Add(oIT.m_member_code)
                oNewItem.SubItems.Add(oIT.m_description)
                ' The Tag keeps the cached object itself, so edit and delete work on the record in
                ' m_AppData and not on a copy.
                oNewItem.Tag = oIT
            End If
        Next
        CMUtility.ResizeListViewColumnsToFit(ListViewMembers)
        ListViewMembers.EndUpdate()
    End Sub


#End Region

#Region "UI Functions"


    Private Sub UpdateUI()
        Dim nCount As Integer
        Dim bHaveSel As Boolean

        nCount = ListViewMembers.Items.Count
        Select Case nCount
            Case 0
                Label_MEMBER_COUNT.Text = "No Members"
            Case 1
                Label_MEMBER_COUNT.Text = "1 Member"
            Case Else
                Label_MEMBER_COUNT.Text = String.Format("{0} Members", nCount)
        End Select

        ' Edit and delete need exactly one selection, so two selected rows disable both buttons.
        bHaveSel = (ListViewMembers.SelectedItems.Count = 1)
        btnEdit.Enabled = bHaveSel
        btnDelete.Enabled = bHaveSel

    End Sub

#End Region

#Region "Form Control Handlers"
    Private Sub ListViewMembers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewMembers.SelectedIndexChanged
        UpdateUI()
    End Sub

    Private Sub ComboBoxCenter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCenter.SelectedIndexChanged
        RefreshMemberList()
        UpdateUI()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim oResult As DialogResult
        Dim oTmp As CCustomer_MemberCodes
        Dim oCenter As CTM_Centers
        Dim frmEdit As FormAdmin_MemberEdit

        ' The new code is prefilled with the customer ID and, when a center filter is active, that
        ' center. After OK the list is rebuilt from the cache instead of having a row added here.
        oTmp = New CCustomer_MemberCodes()
        oTmp.m_cid = m_AppData.CID
        oCenter = Nothing
        If ComboBoxCenter.SelectedIndex > 0 Then
            oCenter = ComboBoxCenter.SelectedItem
            oTmp.m_center_id = oCenter.m_center_id
        End If

        frmEdit = New FormAdmin_MemberEdit
        frmEdit.m_AppData = m_AppData
        frmEdit.m_MEMBER = oTmp
        frmEdit.m_MODE = DialogMode.ModeAddNew
        oResult = frmEdit.ShowDialog(Me)
        frmEdit.Dispose()

        If oResult = DialogResult.OK Then
            RefreshMemberList()
            m_bDataModified = True
        End If

        UpdateUI()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim oResult As DialogResult
        Dim oTmp As CCustomer_MemberCodes
        Dim oOrig As CCustomer_MemberCodes
        Dim oItem As ListViewItem
        Dim frmEdit As FormAdmin_MemberEdit

        If ListViewMembers.SelectedItems.Count <> 1 Then Exit Sub
        oItem = ListViewMembers.SelectedItems(0)
        oOrig = CType(oItem.Tag, CCustomer_MemberCodes)

        frmEdit = New FormAdmin_MemberEdit
        frmEdit.m_AppData = m_AppData
        ' The dialog edits a copy, so Cancel leaves the cached record untouched. Only OK copies
        ' the changes back with CopyFrom.
        frmEdit.m_MEMBER = New CCustomer_MemberCodes(oOrig)
        frmEdit.m_MODE = DialogMode.ModeEditExisting
        oResult = frmEdit.ShowDialog(Me)

        If oResult = DialogResult.OK Then
            oOrig.CopyFrom(frmEdit.m_MEMBER)
            RefreshMemberList()
            m_bDataModified = True
        End If
        ' The dialog is disposed only after its m_MEMBER has been read back.
        frmEdit.Dispose()

        UpdateUI()
    End Sub


    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim oOrig As CCustomer_MemberCodes
        Dim oItem As ListViewItem
        Dim sTmp As String
        Dim sError As String
        Dim sSQL As String

        If ListViewMembers.SelectedItems.Count <> 1 Then Exit Sub
        oItem = ListViewMembers.SelectedItems(0)
        oOrig = CType(oItem.Tag, CCustomer_MemberCodes)

        sTmp = String.Format("Delete Member Code {0}?", oOrig.m_member_code)
        If MsgBox(sTmp, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Ok Then

            ' Single quotes in the username are doubled so it stays inside its SQL string literal.
            sSQL = String.Format("EXEC WTM_CustomerMemberCodes_DELETE {0}, '{1}', {2}", _
                m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), oOrig.GET_SQL_VALUES_FOR_DELETE())

            ' On success the row is removed directly rather than by rebuilding the list. On
            ' failure the returned error text is shown after a blank line.
            If m_AppData.WTM_EXEC(sSQL, False, "Deleting Member Code", Me, sError) Then
                ListViewMembers.Items.Remove(oItem)
                m_AppData.REMOVE_CUSTOMER_MEMBER_CODE(oOrig)
                m_bDataModified = True
            Else
                MsgBox(String.Format("Operation Failed:{0}{0}{1}", ControlChars.NewLine, sError), MsgBoxStyle.Exclamation, Nothing)
            End If
        End If

        UpdateUI()
    End Sub

    Private Sub ListViewMembers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewMembers.DoubleClick
        ' UpdateUI runs first so that btnEdit.Enabled reflects the current selection before the
        ' edit is started.
        UpdateUI()
        If btnEdit.Enabled Then
            btnEdit_Click(Nothing, Nothing)
        End If
    End Sub


#End Region

End Class
