' Lists user accounts from a caller-supplied data set in a filterable list view, and lets the user
' add, edit or delete accounts through an edit dialog and stored-procedure calls. The caller sets
' the public fields before showing the form, then reads m_bUsersModified after it closes. On load,
' rows become CUsers objects in m_DATA_Users, the source list. The group and local-area combo
' boxes set filter fields, and REFRESH_VIEW rebuilds the list view from that source through those
' filters. Each list view item keeps its CUsers object in Tag, so edits and deletes act on the
' same object held in m_DATA_Users.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Data
Imports System.Collections
Imports System.Windows.Forms

Public Class FormAdmin_Users

    ''' <summary>
    ''' Must be set before the form loads; Load, the filters and every button handler read it.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Only Tables(0) is read, once, in InitUserData; later changes to it are not seen by this
    ''' form.
    ''' </summary>
    Public m_DS_Users As DataSet = Nothing
    ''' <summary>
    ''' Account to preselect on first activation, matched case-insensitively; empty means nothing is
    ''' preselected.
    ''' </summary>
    Public m_szSelectAccount As String = ""
    ''' <summary>
    ''' Set to True after any successful add, edit or delete so the caller can tell whether to
    ''' reload.
    ''' </summary>
    Public m_bUsersModified As Boolean = False

    ''' <summary>
    ''' Makes the auto-select run on the first Activated event only, not each time the form regains
    ''' focus.
    ''' </summary>
    Private m_bFirstActivation As Boolean = True
    ''' <summary>
    ''' Every user that passed the load-time filters, whether or not the current combo-box filters
    ''' show it in the list view.
    ''' </summary>
    Private m_DATA_Users As ArrayList = Nothing
    ''' <summary>
    ''' Empty means no group filter; otherwise compared case-insensitively against m_ingroup.
    ''' </summary>
    Private m_szFilterGroup As String = ""
    ''' <summary>
    ''' -1 means no local-area filter; any value of 0 or more must equal m_area_id exactly.
    ''' </summary>
    Private m_nFilterLocalAreaID As Integer = -1
    Private m_bFilterLocatorsOnly As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Order matters: the filter defaults set in InitControlData raise the combo boxes'
    ''' SelectedIndexChanged events, which call REFRESH_VIEW, so the user data and the columns must
    ''' exist before that call.
    ''' </summary>
    Private Sub FormAdmin_Users_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.InitUserData()
        Me.InitControls()
        Me.InitControlData()

        UpdateUI()
    End Sub

    Private Sub FormAdmin_Users_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If m_bFirstActivation Then
            m_bFirstActivation = False

            ' Runs here rather than in Load, because the list view is already filled by the time
            ' the form is activated.
            AUTO_SELECT_USER()
        End If
    End Sub

    ''' <summary>
    ''' Selects every item whose account matches, so a duplicate account would leave more than one
    ''' item selected.
    ''' </summary>
    Private Sub AUTO_SELECT_USER()
        Dim CUX As CUsers
        Dim LVI As ListViewItem

        If m_szSelectAccount.Length > 0 Then
            For Each LVI In ListViewUsers.Items
                CUX = LVI.Tag
                If String.Compare(CUX.m_account, m_szSelectAccount, True) = 0 Then
                    LVI.Selected = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Operators see only the "Locator" group, with the filter and add/delete controls hidden;
    ''' every other user type sees all rows that pass the area filter.
    ''' </summary>
    Private Sub InitUserData()
        Dim CU As CUsers
        Dim DR As DataRow

        If m_AppData.m_UserType = AppData.UserType.Operator Then
            Me.m_bFilterLocatorsOnly = True

            Me.Label_FilterByGroup.Visible = False
            Me.ComboBoxGroup.Visible = False

            Me.Label_FilterByLocalArea.Visible = False
            Me.ComboBoxLocalArea.Visible = False

            btnDel.Visible = False : btnDel.Enabled = False
            btnAdd.Visible = False : btnAdd.Enabled = False
        End If

        If m_DS_Users Is Nothing Then
            ' With no data set the list stays empty.
            m_DATA_Users = New ArrayList(8)
            Return
        Else
            'Load USER Data:
            m_DATA_Users = New ArrayList(m_DS_Users.Tables(0).Rows.Count + 1)
        End If

        For Each DR In m_DS_Users.Tables(0).Rows
            CU = New CUsers(DR)

            ' Locator-only mode compares the group with "=", so a group spelled with different
            ' case is left out.
            If Not m_bFilterLocatorsOnly OrElse CU.m_ingroup = "Locator" Then
                If m_AppData.AREA_ID_FILTER_PASS(CU.m_area_id) Then
                    m_DATA_Users.Add(CU)
                End If
            End If
        Next
    End Sub

    Private Sub InitControls()
        If m_AppData.m_UserType = AppData.UserType.Operator Then
            Me.Text = "Locator Accounts"
        End If

        ListViewUsers.Columns.Add("Local Area", 80, HorizontalAlignment.Left)
        ListViewUsers.Columns.Add("Account", 80, HorizontalAlignment.Left)
        ListViewUsers.Columns.Add("Group", 80, HorizontalAlignment.Left)
        ListViewUsers.Columns.Add("Allowed", 80, HorizontalAlignment.Left)
        ListViewUsers.Columns.Add("Name", 80, HorizontalAlignment.Left)
        ListViewUsers.Columns.Add("Created", 80, HorizontalAlignment.Left)
        ListViewUsers.Columns.Add("Last Login", 80, HorizontalAlignment.Left)
    End Sub

    ''' <summary>
    ''' The first entry in each combo box means "no filter"; both are selected last so that the
    ''' initial refresh runs with no filter.
    ''' </summary>
    Private Sub InitControlData()
        Dim CCustomer_LocalArea As CCustomer_LocalAreas

        ComboBoxGroup.Items.Add("<All User Groups>")
        ComboBoxGroup.Items.Add("Administrator")
        ComboBoxGroup.Items.Add("Locator")
        ComboBoxGroup.Items.Add("Operator")
        ComboBoxGroup.SelectedIndex = 0

        ComboBoxLocalArea.Items.Add("<All Local Areas>")
        For Each CCustomer_LocalArea In m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS
            ComboBoxLocalArea.Items.Add(CCustomer_LocalArea)
        Next
        ComboBoxLocalArea.SelectedIndex = 0
    End Sub

    Private Sub UpdateUI()
        btnAdd.Enabled = True
        ' Edit needs exactly one selected row, while Delete is enabled for one or more; hidden
        ' buttons keep their state.
        If btnEdit.Visible Then btnEdit.Enabled = (ListViewUsers.SelectedItems.Count = 1)
        If btnDel.Visible Then btnDel.Enabled = (ListViewUsers.SelectedItems.Count > 0)

        Select Case ListViewUsers.Items.Count
            Case 0 : Label_USER_COUNT.Text = "No Users"
            Case 1 : Label_USER_COUNT.Text = "1 User"
            Case Else : Label_USER_COUNT.Text = String.Format("{0} Users", ListViewUsers.Items.Count)
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the whole view from m_DATA_Users, so any selection is lost; BeginUpdate/EndUpdate
    ''' keeps the control from redrawing once per inserted item.
    ''' </summary>
    Private Sub REFRESH_VIEW()
        Dim CU As CUsers = Nothing

        ListViewUsers.BeginUpdate()
        ListViewUsers.Items.Clear()

        For Each CU In m_DATA_Users
            LISTVIEW_INSERT(CU)
        Next

        ListViewUsers.EndUpdate()
        CMUtility.ResizeListViewColumnsToFit(ListViewUsers)
    End Sub

    ''' <summary>
    ''' Applies both combo-box filters, so a user that fails either one stays in m_DATA_Users but
    ''' gets no list view item.
    ''' </summary>
    Private Sub LISTVIEW_INSERT(ByRef CU As CUsers)
        Dim LVI As ListViewItem

        If m_szFilterGroup.Length > 0 Then
            If String.Compare(CU.m_ingroup, m_szFilterGroup, True) <> 0 Then Return
        End If
        If m_nFilterLocalAreaID >= 0 Then
            If CU.m_area_id <> m_nFilterLocalAreaID Then Return
        End If

        ' The item text is the area name and becomes SubItems(0), which is why LISTVIEW_UPDATE
        ' writes columns 0 to 6 by index.
        LVI = ListViewUsers.Items.Add(m_AppData.GET_CUSTOMER_LOCAL_AREA_NAME(CU.m_area_id))

        LVI.SubItems.Add(CU.m_account)
        LVI.SubItems.Add(CU.m_ingroup)
        LVI.SubItems.Add(CStr(IIf(CU.m_allowed, "Yes", "No")))
        LVI.SubItems.Add(CU.m_name)
        LVI.SubItems.Add(CU.m_created.ToString("g"))
        LVI.SubItems.Add(CU.m_last_on.ToString("g"))

        ' Tag holds the CUsers object itself; edit, delete and auto-select all read it back from
        ' here.
        LVI.Tag = CU
    End Sub

    ''' <summary>
    ''' Rewrites the existing item in place without applying the filters again, so an edited user
    ''' stays visible even if it no longer matches them.
    ''' </summary>
    Private Sub LISTVIEW_UPDATE(ByRef LVI As ListViewItem)
        Dim CU As CUsers
        Dim CL As CCustomer_LocalAreas

        CU = LVI.Tag
        CL = m_AppData.GET_CUSTOMER_LOCAL_AREA(CU.m_area_id)

        If Not CL Is Nothing Then
            LVI.SubItems(0).Text = CL.m_name
        Else
            LVI.SubItems(0).Text = "ERROR: INVALID"
        End If

        LVI.SubItems(1).Text = CU.m_account
        LVI.SubItems(2).Text = CU.m_ingroup
        LVI.SubItems(3).Text = CStr(IIf(CU.m_allowed, "Yes", "No"))
        LVI.SubItems(4).Text = CU.m_name
        LVI.SubItems(5).Text = CU.m_created.ToString("g")
        LVI.SubItems(6).Text = CU.m_last_on.ToString("g")
    End Sub

    Private Sub ComboBoxGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxGroup.SelectedIndexChanged
        ' Index 0 is "<All User Groups>"; any other index uses the item text itself as the group
        ' filter.
        If ComboBoxGroup.SelectedIndex > 0 Then
            m_szFilterGroup = ComboBoxGroup.Text
        Else
            m_szFilterGroup = ""
        End If
        REFRESH_VIEW()
        UpdateUI()
    End Sub

    Private Sub ComboBoxLocalArea_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLocalArea.SelectedIndexChanged
        Dim CL As CCustomer_LocalAreas = Nothing

        ' Index 0 clears the filter, and index 1 filters on area id 0 without reading the selected
        ' item. Higher indexes take m_area_id from the CCustomer_LocalAreas object stored as the
        ' item.
        Select Case ComboBoxLocalArea.SelectedIndex
            Case 0 : m_nFilterLocalAreaID = -1
            Case 1 : m_nFilterLocalAreaID = 0
            Case Else
                CL = ComboBoxLocalArea.SelectedItem
                m_nFilterLocalAreaID = CL.m_area_id
        End Select

        REFRESH_VIEW()
        UpdateUI()
    End Sub

    Private Sub ListViewUsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewUsers.SelectedIndexChanged
        UpdateUI()
    End Sub

    Private Sub ListViewUsers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewUsers.DoubleClick
        If ListViewUsers.SelectedItems.Count = 1 Then
            ' Double-click acts as Edit only when exactly one row is selected.
            btnEdit_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim CU As CUsers = Nothing
        Dim AE As ArrayList

        'GET ALL CUSTOMER EMAIL ADDRESSES:
        AE = New ArrayList(8)
        ' The Boolean result is not checked, so if loading fails the dialog still opens with
        ' whatever addresses were collected.
        GET_CUSTOMER_EMAIL_ALL(AE)

        Dim F As New FormAdmin_Users_Edit
        F.m_AppData = m_AppData
        F.m_Mode = DialogMode.ModeAddNew
        ' The dialog receives the shared source list, not a copy.
        F.m_DATA_Users = m_DATA_Users
        F.m_EMAIL_ALL = AE

        If F.ShowDialog(Me) = DialogResult.OK Then
            m_bUsersModified = True

            CU = F.m_USER
            ' A new user is added to this form's list and to the application-wide user list, and
            ' also to the locator list when its group starts with "LOCATOR" in any case.
            m_DATA_Users.Add(CU)
            m_AppData.m_DATA_USERS.Add(CU)
            If CU.m_ingroup.ToUpper.StartsWith("LOCATOR") Then
                m_AppData.m_DATA_USER_LOCATORS.Add(CU)
            End If

            'Add New User To ListView Control:
            LISTVIEW_INSERT(CU)
        End If
        F.Dispose()

        CMUtility.ResizeListViewColumnsToFit(ListViewUsers)

        UpdateUI()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim LVI As ListViewItem
        Dim CU As CUsers
        Dim ES As ArrayList
        Dim AE As ArrayList

        ' Guards against a call with no selection; the double-click path has already checked this.
        If ListViewUsers.SelectedItems.Count <> 1 Then Return

        'Get SelectedItem:
        LVI = ListViewUsers.SelectedItems(0)
        CU = LVI.Tag

        ES = New ArrayList(8)
        AE = New ArrayList(8)

        ' Reloads the user's row and its email lists before editing; on failure the dialog is
        ' never shown.
        If Not GET_USER_EMAIL_SUPPLEMENTAL(CU, ES, AE) Then
            UpdateUI()
            Return
        End If

        Dim F As New FormAdmin_Users_Edit
        F.m_AppData = m_AppData
        F.m_Mode = DialogMode.ModeEditExisting
        F.m_DATA_Users = m_DATA_Users
        F.m_USER = CU
        F.m_USER_EMAILCC = ES
        F.m_EMAIL_ALL = AE

        If F.ShowDialog(Me) = DialogResult.OK Then
            m_bUsersModified = True

            'User Information Was Edited And Saved If Dialog Results
            'In 'OK'... Update Current LVI With New Information:
            LISTVIEW_UPDATE(LVI)
        End If
        F.Dispose()

        CMUtility.ResizeListViewColumnsToFit(ListViewUsers)
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Sends a single statement through the FormGetData progress dialog and adds the "email" column
    ''' of the first result table to AE. Returns False on a failed run or any error while reading,
    ''' without showing a message.
    ''' </summary>
    Private Function GET_CUSTOMER_EMAIL_ALL(ByRef AE As ArrayList) As Boolean
        Dim PARAM As FormGetDataThreadParam = New FormGetDataThreadParam
        Dim FG As FormGetData = Nothing
        Dim bSuccess As Boolean
        Dim DS_Results As DataSet = Nothing
        Dim DT_Results As DataTable = Nothing
        Dim DR As DataRow = Nothing
        Dim sql As String
        Dim sb As System.Text.StringBuilder

        sb = New System.Text.StringBuilder(512)

        sb.AppendFormat("EXEC WTM_GetUserEmailsALL {0};", m_AppData.CID)

        sql = sb.ToString

        PARAM.m_AppData = m_AppData
        PARAM.m_SQLDS_COMMANDS.Add(sql)
        PARAM.m_bAsBulk = False

        FG = New FormGetData
        FG.m_PARAM = PARAM
        FG.m_szOperationText = "Loading User Data"
        FG.ShowDialog(Me)
        bSuccess = FG.m_bSuccess
        FG.Dispose() : FG = Nothing

        If Not bSuccess Then
            Return False
        End If

        Try
            DS_Results = PARAM.m_SQLDS_COMMANDS_RESULTS(0)
            DT_Results = DS_Results.Tables(0)

            For Each DR In DT_Results.Rows
                AE.Add(CStr(DR.Item("email")))
            Next
        Catch ex As Exception
            Return False
        Finally
            DT_Results = Nothing
            DS_Results = Nothing
            ' The Finally block releases PARAM on both the success path and the error path.
            PARAM.Dispose() : PARAM = Nothing
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Sends three statements in one batch, so results come back as tables 0, 1 and 2 in that
    ''' order: the user row, the CC addresses and all addresses. Single quotes in the account are
    ''' doubled to keep them inside the SQL string literals.
    ''' </summary>
    Private Function GET_USER_EMAIL_SUPPLEMENTAL(ByRef CU As CUsers, ByRef ES As ArrayList, ByRef AE As ArrayList) As Boolean
        Dim PARAM As FormGetDataThreadParam = New FormGetDataThreadParam
        Dim FG As FormGetData = Nothing
        Dim bSuccess As Boolean
        Dim DS_Results As DataSet = Nothing
        Dim DT_Results As DataTable = Nothing
        Dim DR As DataRow = Nothing
        Dim sb As System.Text.StringBuilder
        Dim sql As String

        sb = New System.Text.StringBuilder(512)

        sb.AppendFormat("WTM_Get_Users {0},-1,'{1}';", CU.m_cid, CU.m_account.Replace("'", "''"))
        sb.AppendFormat("EXEC WTM_GetUserEmailCC {0},'{1}';", CU.m_cid, CU.m_account.Replace("'", "''"))
        sb.AppendFormat("EXEC WTM_GetUserEmailsALL {0};", CU.m_cid)

        sql = sb.ToString

        PARAM.m_AppData = m_AppData
        PARAM.m_SQLDS_COMMANDS.Add(sql)
        PARAM.m_bAsBulk = False

        FG = New FormGetData
        FG.m_PARAM = PARAM
        FG.m_szOperationText = "Loading User Data"
        FG.ShowDialog(Me)
        bSuccess = FG.m_bSuccess
        FG.Dispose() : FG = Nothing

        If Not bSuccess Then
            MsgBox(String.Format("Error Loading User Information:{0}{0}{1}", vbNewLine, m_AppData.m_szLastError), MsgBoxStyle.Exclamation)
            Return False
        End If

        Try
            DS_Results = PARAM.m_SQLDS_COMMANDS_RESULTS(0)

            DT_Results = DS_Results.Tables(0)

            ' An empty first table is reported as an exception, so the Catch shows "User
            ' Information Not Found!" and the method returns False.
            If DT_Results.Rows.Count = 0 Then Throw New Exception("User Information Not Found!")
            DR = DT_Results.Rows(0)
            ' Refreshes the existing CUsers object in place, so the list view item and
            ' m_DATA_Users both see the reloaded values.
            CU.CopyFrom(DR)

            'ADDITIONAL EMAILS CC:
            DT_Results = DS_Results.Tables(1)

            For Each DR In DT_Results.Rows
                ES.Add(CStr(DR.Item("email")))
            Next

            'ALL EMAIL ADDRESSES:
            DT_Results = DS_Results.Tables(2)

            For Each DR In DT_Results.Rows
                AE.Add(CStr(DR.Item("email")))
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        Finally
            DT_Results = Nothing
            DS_Results = Nothing
            PARAM.Dispose() : PARAM = Nothing
        End Try

        Return True
    End Function

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        Dim LVI As ListViewItem
        Dim CU As CUsers
        Dim sb As System.Text.StringBuilder

        ' Only a single selection is deleted, even though the Delete button is enabled for
        ' several.
        If ListViewUsers.SelectedItems.Count <> 1 Then Return

        LVI = ListViewUsers.SelectedItems(0)
        CU = LVI.Tag

        ' The SYSOP check is an exact, case-sensitive match on the group.
        If CU.m_ingroup = "SYSOP" Then
            MsgBox("Sorry, SYSOP accounts cannot be deleted.", MsgBoxStyle.Information)
            Return
        End If

        sb = New System.Text.StringBuilder(1024)

        sb.AppendFormat("Delete {0}: {1}{2}{2}", CU.m_ingroup, CU.m_account, vbNewLine)
        ' The extra locator warnings are added only when the group is exactly "Locator".
        If CU.m_ingroup = "Locator" Then
            sb.AppendFormat("NOTE: This operation will fail if locator has any open tickets.{0}", vbNewLine)
            sb.AppendFormat("NOTE: This will delete all auto-assign rules for this locator.{0}{0}", vbNewLine)
        End If
        sb.Append("Are you sure you want to delete this user?")

        If MsgBox(sb.ToString, MsgBoxStyle.OKCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
            Return
        End If

        Dim sql As String
        Dim szError As String = ""

        sql = String.Format("EXEC WTM_Users_DELETE {0},'{1}',{2},{3},'{4}'", _
            m_AppData.CID, _
            Replace(m_AppData.ServerUsername, "'", "''"), _
            CU.m_id, _
            CU.m_cid, _
            CU.m_account.Replace("'", "''"))

        ' On failure nothing is changed locally; szError carries the message returned by WTM_EXEC.
        If Not m_AppData.WTM_EXEC(sql, False, "Deleting Account", Me, szError) Then
            MsgBox(szError, MsgBoxStyle.Exclamation, "Operation Failed")
            UpdateUI()
            Return
        End If

        m_bUsersModified = True

        ' Removes the user from this form's list and from the view only, and leaves the lists in
        ' m_AppData unchanged.
        m_DATA_Users.Remove(CU)
        ListViewUsers.Items.Remove(LVI)

        UpdateUI()
    End Sub

End Class
