' Loads the +Response setup tables into memory and lets the user pick a center that uses
' +Response, then view and edit two things for it: how each customer response code maps to one of
' that center's +Response codes, and which account each member code responds as. The caller must
' set m_AppData and m_DS_POS_RESP_DATA before the form loads, because Load first copies six tables
' into typed lists and then fills the center combo. Changing the selected center rebuilds both
' list views from those lists. The edit buttons open a dialog for the selected row, append a new
' object to the matching list on OK in add mode, and redraw the views.
Option Strict On
Option Explicit On 

Partial Public Class FormAdmin_PosResponseSetup

    ''' <summary>
    ''' Must be set before Load: InitFormControls reads its customer centers and resolves each to a
    ''' center through GET_TM_CENTER.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Must hold at least six tables in a fixed order (centers, center +Response codes, mappings,
    ''' accounts, member codes, response codes), since InitFormData reads them by index 0 to 5.
    ''' </summary>
    Public m_DS_POS_RESP_DATA As DataSet = Nothing

    ' Global Data
    Private m_DATA_TM_CENTERS As New ArrayList(16)
    ''' <summary>
    ''' Passed to the mapping dialog as the same list object, and searched here for +Response code
    ''' descriptions by center and code.
    ''' </summary>
    Private m_DATA_TM_CENTERS_POS_RESP_CODES As New ArrayList(32)
    ''' <summary>
    ''' Searched by center id and response code; new mappings from the dialog are appended here, so
    ''' the next refresh shows them.
    ''' </summary>
    Private m_DATA_CUSTOMER_POS_RESP_MAPPING As New ArrayList(32)
    ''' <summary>
    ''' Searched by center id and member code; new accounts from the account dialog are appended
    ''' here.
    ''' </summary>
    Private m_DATA_CUSTOMER_POS_RESP_ACCOUNTS As New ArrayList(32)
    Private m_DATA_CUSTOMER_MEMBER_CODES As New ArrayList(32)
    Private m_DATA_CUSTOMER_RESPONSE_CODES As New ArrayList(32)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " WINDOW OPEN, CLOSE "
    ''' <summary>
    ''' Data must be loaded before controls, because selecting the first center in InitFormControls
    ''' already triggers the refreshes that read these lists.
    ''' </summary>
    Private Sub FormAdmin_PosResponseCodes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        InitFormData()
        '
        InitFormControls()
        '
    End Sub

    ''' <summary>
    ''' Wraps each row in a typed object per table, so the rest of the form works on these lists
    ''' rather than on the DataSet; a table with no rows leaves its list empty.
    ''' </summary>
    Private Sub InitFormData()
        ' tm_centers 
        Dim tblData As DataTable = m_DS_POS_RESP_DATA.Tables(0)
        Dim row As DataRow
        For Each row In tblData.Rows
            m_DATA_TM_CENTERS.Add(New CTM_Centers(row))
        Next
        ' tm_centers_pos_resp_codes   
        tblData = m_DS_POS_RESP_DATA.Tables(1)
        For Each row In tblData.Rows
            m_DATA_TM_CENTERS_POS_RESP_CODES.Add(New CTM_CentersPosRespCodes(row))
        Next
        '
        ' customer_pos_resp_mapping 
        tblData = m_DS_POS_RESP_DATA.Tables(2)
        For Each row In tblData.Rows
            m_DATA_CUSTOMER_POS_RESP_MAPPING.Add(New CCustomer_PosRespMapping(row))
        Next
        '
        ' customer_pos_resp_accounts 
        tblData = m_DS_POS_RESP_DATA.Tables(3)
        For Each row In tblData.Rows
            m_DATA_CUSTOMER_POS_RESP_ACCOUNTS.Add(New CCustomer_PosRespAccounts(row))
        Next
        '
        ' customer_member_codes 
        tblData = m_DS_POS_RESP_DATA.Tables(4)
        For Each row In tblData.Rows
            m_DATA_CUSTOMER_MEMBER_CODES.Add(New CCustomer_MemberCodes(row))
        Next
        '
        ' customer_response_codes 
        tblData = m_DS_POS_RESP_DATA.Tables(5)
        For Each row In tblData.Rows
            m_DATA_CUSTOMER_RESPONSE_CODES.Add(New CCustomer_ResponseCodes(row))
        Next
        '
    End Sub

    ''' <summary>
    ''' Only customer centers flagged m_uses_posresp that GET_TM_CENTER can resolve are listed; the
    ''' combo holds CTM_Centers objects, which every handler casts back from SelectedItem.
    ''' </summary>
    Private Sub InitFormControls()
        Dim CC As CCustomer_Centers
        Dim TC As CTM_Centers
        For Each CC In m_AppData.m_DATA_CUSTOMER_CENTERS
            If CC.m_uses_posresp Then
                TC = m_AppData.GET_TM_CENTER(CC.m_center_id)
                If TC IsNot Nothing Then
                    ComboBoxCenter.Items.Add(TC)
                End If
            End If
        Next
        ' Columns are added before the first center is selected, because setting SelectedIndex
        ' fires SelectedIndexChanged, which fills both lists at once. If no center uses +Response,
        ' the combo is empty and no center is selected.
        ListViewTranslation.Columns.Add("Code", 56, HorizontalAlignment.Center)
        ListViewTranslation.Columns.Add("Description", 192, HorizontalAlignment.Left)
        ListViewTranslation.Columns.Add("+Response", 56, HorizontalAlignment.Center)
        ListViewTranslation.Columns.Add("Description", 192, HorizontalAlignment.Left)
        ListViewAccounts.Columns.Add("Member Code", 80, HorizontalAlignment.Left)
        ListViewAccounts.Columns.Add("Account", 80, HorizontalAlignment.Left)
        ListViewAccounts.Columns.Add("Respond As", 80, HorizontalAlignment.Left)
        'indicate First Center
        If ComboBoxCenter.Items.Count > 0 Then
            ComboBoxCenter.SelectedIndex = 0
        End If
        '
    End Sub

#End Region

#Region " UPDATE UI CONTROLS "
    ''' <summary>
    ''' Called after every selection change and after each dialog, because the refreshes clear the
    ''' lists and drop any selection.
    ''' </summary>
    Private Sub UpdateUI()
        ' Edit is enabled only with exactly one selection, matching the Count <> 1 guard in each
        ' click handler, and not on the blank rows of unmapped accounts, which hold no response code.
        btnEditTranslation.Enabled = (ListViewTranslation.SelectedItems.Count = 1) AndAlso ListViewTranslation.SelectedItems(0).Tag IsNot Nothing
        btnEditAccount.Enabled = (ListViewAccounts.SelectedItems.Count = 1)
        '
    End Sub
#End Region

#Region " REFRESH VIEW OF RESPONSE CODES TRANSLATION TABLE "

    ''' <summary>
    ''' Linear search that returns the first mapping matching both center and response code, or
    ''' Nothing; if duplicates exist, later ones are never seen. RC is only read.
    ''' </summary>
    Private Function GetPositiveResponseMapping(ByVal nCenterID As Integer, ByRef RC As CCustomer_ResponseCodes) As CCustomer_PosRespMapping
        Dim OBJ As CCustomer_PosRespMapping
        '
        For Each OBJ In m_DATA_CUSTOMER_POS_RESP_MAPPING
            If OBJ.m_center_id = nCenterID AndAlso OBJ.m_resp_code = RC.m_response_code Then
                Return OBJ
            End If
        Next
        '
        Return Nothing
        '
    End Function
    ''' <summary>
    ''' Looks up the description in the center's +Response codes loaded from table 1, matching
    ''' center id and code exactly.
    ''' </summary>
    Private Function GetPosRespCodeDescription(ByVal nCenterID As Integer, ByVal pos_resp_code As String) As String
        Dim OBJ As CTM_CentersPosRespCodes
        '
        For Each OBJ In m_DATA_TM_CENTERS_POS_RESP_CODES
            If OBJ.m_center_id = nCenterID AndAlso OBJ.m_code = pos_resp_code Then
                Return OBJ.m_description
            End If
        Next
        ' Returned when a mapping points at a code that the center does not define, so the row
        ' still shows a readable value.
        Return "ERROR: +Response Code Not Found"
        '
    End Function
    ''' <summary>
    ''' Builds one row per customer response code, whatever the center. For example, if code "A"
    ''' maps to "X" for the selected center, the row reads A, its description, X and X's
    ''' description; with no mapping it shows the warning pair instead.
    ''' </summary>
    Private Sub REFRESH_VIEW_TRANSLATION()
        Dim item As ListViewItem
        Dim MAPPING As CCustomer_PosRespMapping
        Dim CODE As CCustomer_ResponseCodes
        Dim TM_CENTER As CTM_Centers
        '
        ListViewTranslation.Items.Clear()
        ' With no center selected, the view stays empty.
        If ComboBoxCenter.SelectedItem Is Nothing Then Exit Sub
        '
        TM_CENTER = CType(ComboBoxCenter.SelectedItem, CTM_Centers)
        '
        ' Enumerate Response Codes
        '
        For Each CODE In m_DATA_CUSTOMER_RESPONSE_CODES
            '
            item = ListViewTranslation.Items.Add(CODE.m_response_code)
            item.SubItems.Add(CODE.m_description)
            '
            MAPPING = GetPositiveResponseMapping(TM_CENTER.m_center_id, CODE)
            '
            If MAPPING Is Nothing Then
                ' The placeholder keeps four columns on unmapped rows; their Tag is still the
                ' response code, so they can be edited to add a mapping.
                item.SubItems.Add("< ! >")
                item.SubItems.Add("WARNING: No +Response Translation Defined")
            Else
                item.SubItems.Add(MAPPING.m_pos_resp_code)
                item.SubItems.Add(GetPosRespCodeDescription(TM_CENTER.m_center_id, MAPPING.m_pos_resp_code))
            End If
            '
            item.Tag = CODE
            '
        Next
        '
    End Sub
#End Region

#Region " REFRESH VIEW OF ACCOUNTS SETUP "
    ''' <summary>
    ''' Lists only member codes of the selected center, each tagged with its member code object for
    ''' btnEditAccount_Click.
    ''' </summary>
    Private Sub REFRESH_VIEW_ACCOUNTS()
        Dim TM_CENTER As CTM_Centers
        Dim item As ListViewItem
        Dim MEMBER_CODE As CCustomer_MemberCodes
        Dim ACCOUNT As CCustomer_PosRespAccounts
        '
        ListViewAccounts.Items.Clear()
        If ComboBoxCenter.SelectedItem Is Nothing Then Exit Sub
        '
        TM_CENTER = CType(ComboBoxCenter.SelectedItem, CTM_Centers)
        '
        For Each MEMBER_CODE In m_DATA_CUSTOMER_MEMBER_CODES
            If MEMBER_CODE.m_center_id = TM_CENTER.m_center_id Then
                item = ListViewAccounts.Items.Add(MEMBER_CODE.m_member_code)
                ' Account lookup goes by center and member code of the member object, not by the
                ' combo selection.
                ACCOUNT = GetPositiveResponseAccount(MEMBER_CODE)
                If ACCOUNT Is Nothing Then
                    item.SubItems.Add("< ! >")
                    item.SubItems.Add("WARNING: No +Response Account Defined")
                Else
                    item.SubItems.Add(ACCOUNT.m_account)
                    item.SubItems.Add(ACCOUNT.m_resp_member_code)
                End If
                item.Tag = MEMBER_CODE
            End If
        Next
        '
        ' Check for +Response Accounts Not Mapped to a Specific Member 
        ' do this by searching reversing roles of member and account
        '
        For Each ACCOUNT In m_DATA_CUSTOMER_POS_RESP_ACCOUNTS
            If ACCOUNT.m_center_id = TM_CENTER.m_center_id Then
                item = ListViewTranslation.Items.Add("")
                '
            End If
        Next
        '
        Call CMUtility.ResizeListViewColumnsToFit(ListViewAccounts)
        '
    End Sub
    ''' <summary>
    ''' Returns the first account matching center id and member code, or Nothing when the member has
    ''' no +Response account.
    ''' </summary>
    Private Function GetPositiveResponseAccount(ByRef objMember As CCustomer_MemberCodes) As CCustomer_PosRespAccounts
        Dim OBJ As CCustomer_PosRespAccounts
        '
        For Each OBJ In m_DATA_CUSTOMER_POS_RESP_ACCOUNTS
            If OBJ.m_center_id = objMember.m_center_id AndAlso OBJ.m_member_code = objMember.m_member_code Then
                Return OBJ
            End If
        Next
        Return Nothing
        '
    End Function

#End Region


#Region " FORM CONTROLS EVENTS "

    ''' <summary>
    ''' Both views are rebuilt before UpdateUI, since the clears remove the selection that the
    ''' buttons depend on.
    ''' </summary>
    Private Sub ComboBoxCenter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxCenter.SelectedIndexChanged
        REFRESH_VIEW_TRANSLATION()
        REFRESH_VIEW_ACCOUNTS()
        UpdateUI()
    End Sub
    Private Sub ListViewTranslation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewTranslation.SelectedIndexChanged
        UpdateUI()
    End Sub
    Private Sub ListViewAccounts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewAccounts.SelectedIndexChanged
        UpdateUI()
    End Sub
    ''' <summary>
    ''' The mapping dialog gets add mode when the selected response code has no mapping for this
    ''' center, otherwise edit mode with the existing mapping object.
    ''' </summary>
    Private Sub btnEditTranslation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditTranslation.Click
        Dim TM_CENTER As CTM_Centers
        Dim item As ListViewItem
        Dim RC As CCustomer_ResponseCodes
        Dim MAPPING As CCustomer_PosRespMapping
        ' These guards repeat the button state checks, so the Tag cast below always has a center
        ' and a single selected row.
        If ComboBoxCenter.SelectedItem Is Nothing Then Exit Sub
        '
        TM_CENTER = CType(ComboBoxCenter.SelectedItem, CTM_Centers)
        '
        If ListViewTranslation.SelectedItems.Count <> 1 Then Exit Sub
        item = ListViewTranslation.SelectedItems(0)
        '
        ' Pos Response code itemTag is Response Code Object
        RC = CType(item.Tag, CCustomer_ResponseCodes)
        '
        ' Search To See If There is a Mapping for this Response Code
        MAPPING = GetPositiveResponseMapping(TM_CENTER.m_center_id, RC)
        '
        Dim dlg As New FormAdmin_PosRespCodeMappingEdit()
        '
        dlg.m_AppData = m_AppData
        dlg.m_TM_CENTER = TM_CENTER
        dlg.m_RESP_CODE = RC
        dlg.m_DATA_TM_CENTERS_POS_RESP_CODES = m_DATA_TM_CENTERS_POS_RESP_CODES
        ' The dialog must fill m_POS_RESP_MAPPING itself in add mode, because that object is what
        ' gets appended on OK.
        If MAPPING Is Nothing Then
            dlg.m_MODE = DialogMode.ModeAddNew
        Else
            dlg.m_MODE = DialogMode.ModeEditExisting
            dlg.m_POS_RESP_MAPPING = MAPPING
        End If
        '
        Dim DLGRES As DialogResult = dlg.ShowDialog(Me)
        ' In edit mode nothing is appended; the refresh re-reads the same mapping object that was
        ' handed to the dialog, so the view shows whatever the dialog left in it.
        If DLGRES = DialogResult.OK Then
            If dlg.m_MODE = DialogMode.ModeAddNew Then
                m_DATA_CUSTOMER_POS_RESP_MAPPING.Add(dlg.m_POS_RESP_MAPPING)
            End If
            REFRESH_VIEW_TRANSLATION()
        End If
        '
        dlg.Dispose()
        UpdateUI()
        '
    End Sub

    ''' <summary>
    ''' Same pattern as the translation edit, keyed on the selected member code instead of a
    ''' response code.
    ''' </summary>
    Private Sub btnEditAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditAccount.Click
        Dim TM_CENTER As CTM_Centers
        Dim item As ListViewItem
        Dim MEMBER_CODE As CCustomer_MemberCodes
        Dim ACCOUNT As CCustomer_PosRespAccounts
        If ComboBoxCenter.SelectedItem Is Nothing Then Exit Sub
        '
        TM_CENTER = CType(ComboBoxCenter.SelectedItem, CTM_Centers)
        '
        If ListViewAccounts.SelectedItems.Count <> 1 Then Exit Sub
        item = ListViewAccounts.SelectedItems(0)
        '
        ' Member Code itemTag is Member Code Object
        MEMBER_CODE = CType(item.Tag, CCustomer_MemberCodes)
        '
        ' Search To See If There is an Account for this Member Code
        ACCOUNT = GetPositiveResponseAccount(MEMBER_CODE)
        '
        Dim dlg As New FormAdmin_PosRespAccountEdit()
        '
        dlg.m_AppData = m_AppData
        dlg.m_MEMBER_CODE = MEMBER_CODE
        ' No account for this member means add mode; the dialog then supplies the new account in
        ' m_POS_RESP_ACCOUNT.
        If ACCOUNT Is Nothing Then
            dlg.m_MODE = DialogMode.ModeAddNew
        Else
            dlg.m_MODE = DialogMode.ModeEditExisting
            dlg.m_POS_RESP_ACCOUNT = ACCOUNT
        End If
        '
        Dim DLGRES As DialogResult = dlg.ShowDialog(Me)
        If DLGRES = DialogResult.OK Then
            If dlg.m_MODE = DialogMode.ModeAddNew Then
                m_DATA_CUSTOMER_POS_RESP_ACCOUNTS.Add(dlg.m_POS_RESP_ACCOUNT)
            End If
            ' Both views are redrawn after an account change, which clears both selections;
            ' UpdateUI below then disables both edit buttons.
            REFRESH_VIEW_TRANSLATION()
            REFRESH_VIEW_ACCOUNTS()
        End If
        '
        dlg.Dispose()
        UpdateUI()
        '
    End Sub

#End Region

End Class
