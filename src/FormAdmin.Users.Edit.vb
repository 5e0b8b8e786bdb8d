''' <summary>
''' A dialog for creating a new user account or editing an existing one. The caller fills the public
''' fields (m_AppData, m_Mode, m_DATA_Users, m_USER and the CC lists) before showing it. Load keeps
''' a copy of the original user in edit mode, then InitControls fills the combo boxes,
''' InitControlData copies the user's values into the controls, and UpdateUI sets which tab and
''' links are enabled. When the dialog closes with OK, GET_FORM_DATA validates the controls and
''' copies them back into m_USER and m_USER_EMAILCC. Only if that succeeds does POST_FORM_DATA send
''' an insert or update to the server, and any failure cancels the close. Fields are written into
''' m_USER as they are read, so a failed attempt leaves the fields before the failing check already
''' changed.
''' </summary>
Public Class FormAdmin_Users_Edit

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	' DIALOG DATA

	Public m_AppData As AppData = Nothing
	''' <summary>
	''' Selects add or edit behaviour throughout the form. It defaults to add, so callers editing a
	''' user must set it before Load.
	''' </summary>
	Public m_Mode As DialogMode = DialogMode.ModeAddNew
	''' <summary>
	''' Source list for the alternate-locator combo. InitControlData enumerates it in both modes, so
	''' it must be set before Load.
	''' </summary>
	Public m_DATA_Users As ArrayList = Nothing  ' Array of CUsers Objects

	' IN/OUT

	Public m_USER As CUsers = Nothing

	' IN

	Public m_USER_EMAILCC As ArrayList = Nothing    ' Array of EMail Addresses
	''' <summary>
	''' Passed unchanged to the CC picker dialog each time an address is added.
	''' </summary>
	Public m_EMAIL_ALL As ArrayList = Nothing       ' if non-null, is the cached WTM_EMAIL_ALL object

	' Local Object
	Private m_USER_ORIG As CUsers = Nothing

	Private Sub FormAdmin_Users_Edit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		' If Edit, make a copy of the original user's information
		' This allows us to detect certain changes

		If (m_Mode = DialogMode.ModeEditExisting) Then
			' Snapshot taken before any control can change m_USER. GET_FORM_DATA compares against
			' it to detect a group change. In this branch the CC lists get no default, so an
			' editing caller must supply m_USER_EMAILCC.
			m_USER_ORIG = New CUsers(m_USER)
		Else
			' In add mode the lists are created if missing, so the later loop and Clear calls on
			' m_USER_EMAILCC have an object to work on.
			If (m_USER_EMAILCC Is Nothing) Then
				m_USER_EMAILCC = New ArrayList()
			End If
			If (m_EMAIL_ALL Is Nothing) Then
				m_EMAIL_ALL = New ArrayList()
			End If
		End If

		' Order matters: the combo boxes must be filled before InitControlData sets SelectedIndex
		' or SelectedItem on them.
		InitControls()
		InitControlData()

        ' Runs after the group text is set, so the Locator tab starts in the right enabled state.
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Validation and saving happen here rather than in a button handler, so any close with
    ''' DialogResult OK goes through them.
    ''' </summary>
    Private Sub FormAdmin_Users_Edit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim bSuccess As Boolean

        If (Me.DialogResult = System.Windows.Forms.DialogResult.OK) Then
            ' AndAlso short-circuits, so nothing is posted unless every field check passed.
            bSuccess = (GET_FORM_DATA() AndAlso POST_FORM_DATA())
            If Not bSuccess Then
                ' Cancelling keeps the dialog open with the user's input intact so it can be
                ' corrected.
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Changing the group enables or disables the Locator tab through UpdateUI.
    ''' </summary>
    Private Sub ComboBoxIngroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxIngroup.SelectedIndexChanged
        UpdateUI()
    End Sub

	''' <summary>
	''' Fills the lists of the combo boxes and, in add mode, creates a default user when the caller
	''' gave none.
	''' </summary>
	Private Sub InitControls()
		Dim enumerator As IEnumerator
		Dim user As CUsers
		Dim state As CStates
		Dim area As CCustomer_LocalAreas
		Dim bDoInsert As Boolean

        '===================================
        ' SECTION: INITIALIZE USER OBJECT
        '-----------------------------------
		If (m_Mode = DialogMode.ModeAddNew) Then
            Label_Operation.Text = "Create New User"
            If (m_USER Is Nothing) Then
                ' Defaults apply only when no user was passed in, so a prefilled m_USER in add
                ' mode keeps its own values.
                m_USER = New CUsers()
                m_USER.m_cid = m_AppData.CID
                m_USER.m_allowed = True
                m_USER.m_email_notify = True
                m_USER.m_birth = DateTime.Now
                m_USER.m_death = New DateTime(2050, 1, 1, 13, 0, 0)
                m_USER.m_last_on = New DateTime(1900, 1, 1, 0, 0, 0)
                m_USER.m_created = DateTime.Now
                m_USER.m_created_by = m_AppData.ServerUsername
                m_USER.m_updated = DateTime.Now
                m_USER.m_updated_by = m_AppData.ServerUsername
            End If
        Else
            ' In edit mode the heading shows the user's name instead of the create caption.
            Label_Operation.Text = m_USER.m_name
        End If

        For Each state In m_AppData.m_DATA_STATES
            ComboBoxState.Items.Add(state.m_state)
        Next

        bDoInsert = False
        If (m_Mode = DialogMode.ModeEditExisting) Then
            ' SYSOP is offered only when editing an account that is already SYSOP, so it becomes
            ' item 0. InitControlData relies on that index, and new accounts can never choose it.
            If (m_USER.m_ingroup = "SYSOP") Then
                ComboBoxIngroup.Items.Add("SYSOP")
            End If
        End If

        ' Checked in both modes, so a prefilled SYSOP user in add mode also loses the
        ' show-password button.
        If (m_USER.m_ingroup = "SYSOP") Then
            btnShowPassword.Enabled = False
            btnShowPassword.Visible = False
        End If

        ' These follow the optional SYSOP entry, so their indices shift by one when SYSOP is
        ' present.
        ComboBoxIngroup.Items.Add("Administrator")
        ComboBoxIngroup.Items.Add("Operator")
        ComboBoxIngroup.Items.Add("Locator")

        ' The area objects themselves are stored as items, so GET_FORM_DATA can cast SelectedItem
        ' back and read m_area_id.
        enumerator = m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS.GetEnumerator()
        While (enumerator.MoveNext())
            area = DirectCast(enumerator.Current(), CCustomer_LocalAreas)
            ComboBoxLocalArea.Items.Add(area)
        End While

        ' The initial width is replaced in InitControlData, where every column is set to -2.
        ListViewEmailExtra.Columns.Add("CC E-Mail Address", 80, HorizontalAlignment.Left)

    End Sub

    ''' <summary>
    ''' Copies m_USER and m_USER_EMAILCC into the controls and applies the restrictions for mode and
    ''' user type.
    ''' </summary>
    Private Sub InitControlData()
        Dim bFound As Boolean
        Dim CanEdit As Boolean
        Dim user As CUsers
        Dim I As Integer
        Dim CC As String
        Dim header As ColumnHeader
        Dim area As CCustomer_LocalAreas
        Dim sMsg As String

        '===================================
        ' SECTION: INITIALIZE USER OBJECT
        '-----------------------------------
        If (m_Mode = DialogMode.ModeEditExisting) Then
            If (m_USER.m_ingroup = "SYSOP") Then
                ' Index 0 is the SYSOP entry added by InitControls. The combo is disabled so a
                ' SYSOP account's group cannot be changed here.
                ComboBoxIngroup.SelectedIndex = 0
                ComboBoxIngroup.Enabled = False
            Else
                ComboBoxIngroup.Text = m_USER.m_ingroup
            End If
        Else
            ComboBoxIngroup.Text = m_USER.m_ingroup
        End If

        CheckBoxAllowed.Checked = m_USER.m_allowed
        ' The Pro option is usable only when the customer has it enabled. Otherwise it is forced
        ' off, matching what GET_FORM_DATA stores.
        If (m_AppData.m_CUSTOMER.m_enable_pro) Then
            CheckBoxPro.Enabled = True
            CheckBoxPro.Checked = m_USER.m_enable_pro
        Else
            CheckBoxPro.Enabled = False
            CheckBoxPro.Checked = False
        End If

        txtAccount.Text = m_USER.m_account
        ' The account name is fixed once created. GET_FORM_DATA reads txtAccount only in add mode.
        If (m_Mode = DialogMode.ModeEditExisting) Then txtAccount.ReadOnly = True
        txtPassword.Text = m_USER.m_password
        txtEMail.Text = m_USER.m_email

        CheckBoxEMailNotifications.Checked = m_USER.m_email_notify

        ListViewEmailExtra.Items.Clear()
        ' Each stored CC address becomes one list item. The list is cleared first so the items
        ' match m_USER_EMAILCC exactly.
        For Each CC In m_USER_EMAILCC
            ListViewEmailExtra.Items.Add(CC)
        Next

        For Each header In ListViewEmailExtra.Columns
            ' A width of -2 makes the ListView size the column to fit its header text and
            ' contents.
            header.Width = -2
        Next

        ' AREA
        If (m_Mode = DialogMode.ModeAddNew) Then
            ' New users get the first area. This assumes at least one local area exists.
            ComboBoxLocalArea.SelectedIndex = 0
        Else
            area = m_AppData.GET_CUSTOMER_LOCAL_AREA(m_USER.m_area_id)
            If (area Is Nothing) Then
                ' An unknown area id is reported and replaced by the first area, so saving writes
                ' that area's id.
                MsgBox("WARNING: Account has an Undefined Local Area!", MsgBoxStyle.Exclamation)
                ComboBoxLocalArea.SelectedIndex = 0
            Else
                ComboBoxLocalArea.SelectedItem = area
            End If
        End If

        '===================================
        ' SECTION: INITIALIZE INFO LABELS
        '-----------------------------------
        If (m_Mode = DialogMode.ModeAddNew) Then
            Label_CREATED.Visible = False
            Label_UPDATED.Visible = False
            Label_LASTON.Visible = False
        Else
            ' The created and updated dates show only month/day/year, while last-on uses the
            ' general date-time format.
            Label_CREATED.Text = String.Format("Created {0} by {1}", m_USER.m_created.ToString("MM/dd/yyyy"), m_USER.m_created_by)
            Label_UPDATED.Text = String.Format("Updated {0} by {1}", m_USER.m_updated.ToString("MM/dd/yyyy"), m_USER.m_updated_by)
            Label_LASTON.Text = String.Format("Last On {0}", m_USER.m_last_on.ToString("g"))
        End If

        '===================================
        ' SECTION: INITIALIZE COMPANY OBJECT
        '-----------------------------------
        txtName.Text = m_USER.m_name
        txtCompany.Text = m_USER.m_company
        txtAddress1.Text = m_USER.m_address1
        txtAddress2.Text = m_USER.m_address2
        txtCity.Text = m_USER.m_city
        ComboBoxState.Text = m_USER.m_state
        txtZip.Text = m_USER.m_zip
        txtPhone.Text = m_USER.m_phone
        txtFax.Text = m_USER.m_fax
        txtPager.Text = m_USER.m_pager
        txtCell.Text = m_USER.m_cell

        '===================================
        ' SECTION: INITIALIZE LOCATOR OBJECT
        '-----------------------------------
        CheckBoxLocatorEmailTickets.Checked = m_USER.m_loc_email_tickets
        CheckBoxLocatorOnHold.Checked = m_USER.m_loc_on_hold
        NumericUpDownOpenTicketLimit.Value = m_USER.m_loc_limit

        ' Index 0 is the "<None>" placeholder. GET_FORM_DATA maps index 0 to an empty alternate,
        ' and the search below starts at 1 to skip it.
        ComboBoxLocatorAlternate.Items.Add("<None>")
        For Each user In m_DATA_Users
            ' The group match is case-insensitive here, so "locator" in any letter case is offered
            ' as an alternate.
            If (String.Compare(user.m_ingroup, "Locator", True) = 0) Then
                CanEdit = True
                If (m_Mode = DialogMode.ModeEditExisting) Then
                    ' Cannot add self as Alternate
                    If (String.Compare(m_USER.m_account, user.m_account) = 0) Then
                        CanEdit = False
                    End If
                End If
                If (CanEdit) Then
                    ComboBoxLocatorAlternate.Items.Add(user)
                End If
            End If
        Next

        If (m_Mode = DialogMode.ModeEditExisting AndAlso m_USER.m_ingroup = "Locator") Then
            ' m_loc_alternate must not be Nothing here, since its Length is read.
            If (m_USER.m_loc_alternate.Length > 0) Then
                bFound = False
                ' Items from index 1 on are all CUsers objects, so the cast holds. The account
                ' match ignores case.
                For I = 1 To ComboBoxLocatorAlternate.Items.Count - 1
                    user = DirectCast(ComboBoxLocatorAlternate.Items(I), CUsers)
                    If (String.Compare(user.m_account, m_USER.m_loc_alternate, True) = 0) Then
                        bFound = True
                        ComboBoxLocatorAlternate.SelectedIndex = I
                        Exit For
                    End If
                Next
                If Not bFound Then
                    ' If the stored alternate is missing, the combo falls back to "<None>", and
                    ' saving then clears m_loc_alternate to "".
                    sMsg = String.Format("WARNING: Alternate locator being reset:{0}{0}Locator '{1}' not found.", ControlChars.CrLf, m_USER.m_loc_alternate)
                    MsgBox(sMsg, MsgBoxStyle.Exclamation)
                    ComboBoxLocatorAlternate.SelectedIndex = 0
                End If
            Else
                ComboBoxLocatorAlternate.SelectedIndex = 0
            End If
        Else
            ComboBoxLocatorAlternate.SelectedIndex = 0
        End If

        CheckBoxLocatorForceAlternate.Checked = m_USER.m_loc_force_alternate

        CheckBoxLocatorVacation.Checked = m_USER.m_loc_vacation
        ' The pickers show the stored range only when vacation is on. Otherwise they show today,
        ' and GET_FORM_DATA ignores them unless the box is checked.
        If (m_USER.m_loc_vacation) Then
            DateTimePickerLocatorVacationFrom.Value = m_USER.m_loc_vacation_from
            DateTimePickerLocatorVacationTo.Value = m_USER.m_loc_vacation_to
        Else
            DateTimePickerLocatorVacationFrom.Value = Now
            DateTimePickerLocatorVacationTo.Value = Now
        End If

        '===================================
        ' SECTION: INITIALIZE REMARKS OBJECT
        '-----------------------------------
        txtRemarks.Text = m_USER.m_remarks

        '===================================
        ' SECTION OVERRIDE FOR OPERATOR
        '-----------------------------------
        If (m_AppData.m_UserType = AppData.UserType.Operator) Then
            ' DISABLED: CheckBoxAllowed.Enabled, txtAccount. txtPassword, ComboBoxIngroup

            CheckBoxAllowed.Enabled = False
            txtAccount.Enabled = False
            txtPassword.Enabled = False
            ComboBoxIngroup.Enabled = False
            ComboBoxLocalArea.Enabled = False

            ' DISABLED: e-Mail

            txtEMail.Enabled = False
            CheckBoxEMailNotifications.Enabled = False

            ' Hard-Coded TAB Select

            TabPage_Contact.Enabled = False
            TabPage_Remarks.Enabled = False
            TabControl1.SelectedTab = TabPage_Locator
        End If

    End Sub

    ''' <summary>
    ''' Recomputes control states from the current group text and list selection. It is called after
    ''' load and after every change that affects them.
    ''' </summary>
    Private Sub UpdateUI()
        ' Show Locator Configuration Setting if Locator
        If (ComboBoxIngroup.Text = "Locator") Then
            ' The exact text "Locator" is required here; any other letter case leaves the tab
            ' disabled.
            TabPage_Locator.Enabled = True
        Else
            TabPage_Locator.Enabled = False
        End If

        ' Remove is offered only with exactly one selected address, which matches the single item
        ' the remove handler acts on.
        If (ListViewEmailExtra.SelectedItems.Count = 1) Then
            LinkLabel_EmailCC_Remove.Enabled = True
        Else
            LinkLabel_EmailCC_Remove.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Copies controls into m_USER field by field and returns False at the first failed check or
    ''' declined confirmation, leaving the dialog open.
    ''' </summary>
    Private Function GET_FORM_DATA() As Boolean
        Dim area As CCustomer_LocalAreas
        Dim item As ListViewItem
        Dim user As CUsers
        Dim sbMsg As System.Text.StringBuilder
        Dim tsPeriod As TimeSpan
        Dim dt As DateTime

        ' INIT

        If (m_Mode = DialogMode.ModeAddNew) Then
            ' The account is read only for new users and is trimmed before the empty and validity
            ' checks.
            m_USER.m_account = txtAccount.Text.Trim()
            If (m_USER.m_account.Length = 0) Then
                MsgBox("User Account not specified", MsgBoxStyle.Exclamation)
                Return False
            End If
            ' The message shown lists the accepted characters. The rule itself lives in
            ' CMUtility.IsValidAccountName.
            If Not CMUtility.IsValidAccountName(m_USER.m_account) Then
                Dim sMsg As String

                sMsg = String.Format("Invalid User Account Name.{0}{0}Use Letters, Digits, Underscore and Dash.{0}Must contain at least one letter or digit.", ControlChars.CrLf)
                MsgBox(sMsg, MsgBoxStyle.Information)
                Return False
            End If
        End If

        ' The group is taken from the combo's text, not from an item index.
        m_USER.m_ingroup = ComboBoxIngroup.Text
        If (m_USER.m_ingroup.Length = 0) Then
            MsgBox("User Group not specified", MsgBoxStyle.Exclamation)
            Return False
        End If
        ' InitControlData always selects an area, so SelectedItem is set when this cast runs.
        area = DirectCast(ComboBoxLocalArea.SelectedItem, CCustomer_LocalAreas)
        m_USER.m_area_id = area.m_area_id

        m_USER.m_allowed = CheckBoxAllowed.Checked
        If (m_AppData.m_CUSTOMER.m_enable_pro) Then
            m_USER.m_enable_pro = CheckBoxPro.Checked
        Else
            m_USER.m_enable_pro = False
        End If

        ' The password is trimmed, so leading and trailing spaces are not stored, and a password
        ' of only spaces counts as empty.
        m_USER.m_password = txtPassword.Text.Trim()
        If (m_USER.m_password.Length = 0) Then
            MsgBox("Password not specified", MsgBoxStyle.Exclamation)
            Return False
        End If

        ' E-Mail

        m_USER.m_email = txtEMail.Text.Trim()
        ' An e-mail address is required only when notifications are on. For example, an empty
        ' address with notifications off passes this check.
        If (m_USER.m_email.Length = 0 And CheckBoxEMailNotifications.Checked) Then
            MsgBox("User e-mail not specified", MsgBoxStyle.Exclamation)
            Return False
        End If
        m_USER.m_email_notify = CheckBoxEMailNotifications.Checked

        ' The same ArrayList object held in m_USER_EMAILCC is rebuilt from the list items, so the
        ' caller reading this field sees the edited CC list.
        m_USER_EMAILCC.Clear()
        For Each item In ListViewEmailExtra.Items
            m_USER_EMAILCC.Add(item.Text)
        Next

        ' COMPANY INFORMATION

        m_USER.m_name = txtName.Text.Trim()
        m_USER.m_company = txtCompany.Text.Trim()
        m_USER.m_address1 = txtAddress1.Text.Trim()
        m_USER.m_address2 = txtAddress2.Text.Trim()
        m_USER.m_city = txtCity.Text.Trim()
        m_USER.m_state = ComboBoxState.Text
        m_USER.m_zip = txtZip.Text.Trim()
        m_USER.m_phone = txtPhone.Text.Trim()
        m_USER.m_fax = txtFax.Text.Trim()
        m_USER.m_pager = txtPager.Text.Trim()
        m_USER.m_cell = txtCell.Text.Trim()

        ' LOCATOR CONFIGURATION

        If (m_USER.m_ingroup = "Locator") Then
            ' Alternate Locator
            If (ComboBoxLocatorAlternate.SelectedIndex = 0) Then
                ' The "<None>" placeholder at index 0 is stored as an empty alternate account.
                m_USER.m_loc_alternate = ""
            Else
                user = DirectCast(ComboBoxLocatorAlternate.SelectedItem, CUsers)
                m_USER.m_loc_alternate = user.m_account
            End If

            m_USER.m_loc_email_tickets = CheckBoxLocatorEmailTickets.Checked
            m_USER.m_loc_force_alternate = CheckBoxLocatorForceAlternate.Checked
            ' The up-down control's Decimal value is converted to Integer for the limit field.
            m_USER.m_loc_limit = Convert.ToInt32(NumericUpDownOpenTicketLimit.Value)
            m_USER.m_loc_on_hold = CheckBoxLocatorOnHold.Checked

            ' Forcing an alternate needs one chosen. Checking the box while "<None>" is selected
            ' is rejected.
            If (m_USER.m_loc_force_alternate AndAlso m_USER.m_loc_alternate.Length = 0) Then
                MsgBox("Force Alterate Locator set, but not Alternate Locator selected", MsgBoxStyle.Exclamation)
                Return False
            End If

            m_USER.m_loc_vacation = CheckBoxLocatorVacation.Checked
            If (m_USER.m_loc_vacation) Then
                m_USER.m_loc_vacation_from = DateTimePickerLocatorVacationFrom.Value
                m_USER.m_loc_vacation_to = DateTimePickerLocatorVacationTo.Value
                ' The range is widened to whole days: the from date starts at 00:00:00 and the to
                ' date ends at 23:59:59. Picking the same day for both with different times still
                ' gives a valid one-day range.
                m_USER.m_loc_vacation_from = New DateTime(m_USER.m_loc_vacation_from.Year, m_USER.m_loc_vacation_from.Month, m_USER.m_loc_vacation_from.Day, 0, 0, 0)
                m_USER.m_loc_vacation_to = New DateTime(m_USER.m_loc_vacation_to.Year, m_USER.m_loc_vacation_to.Month, m_USER.m_loc_vacation_to.Day, 23, 59, 59)

                ' VERIFY DATE RANGE

                If (m_USER.m_loc_vacation_from > m_USER.m_loc_vacation_to) Then
                    MsgBox("Vacation From date is after the To date.", MsgBoxStyle.Information)
                    Return False
                End If

                ' MORE THAN 14 DAYS

                tsPeriod = m_USER.m_loc_vacation_to.Subtract(m_USER.m_loc_vacation_from)
                ' Because the to date ends at 23:59:59, from day 1 to day 15 gives about 14.99
                ' days and asks for confirmation, while day 1 to day 14 gives about 13.99 days and
                ' does not.
                If (tsPeriod.TotalDays > 14) Then
                    If (MsgBox(String.Format("Warning: Vacation date range is more than 14 days.{0}If this is correct, click OK to continue.", ControlChars.CrLf), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel) Then
                        Return False
                    End If
                End If
            End If
        Else
            ' Non-locators have their locator settings cleared. The vacation fields are left as
            ' they were.
            m_USER.m_loc_alternate = ""
            m_USER.m_loc_email_tickets = False
            m_USER.m_loc_force_alternate = False
            m_USER.m_loc_limit = 0
            m_USER.m_loc_on_hold = False
        End If

        ' REMARKS

        m_USER.m_remarks = txtRemarks.Text.Trim()

        ' CHECK FOR PROFILE ALTERATIONS
        If (m_Mode = DialogMode.ModeEditExisting) Then
            ' The group comparisons are case-sensitive. A confirmation is asked only when a
            ' Locator is moved to another group, and answering No keeps the dialog open.
            If (m_USER.m_ingroup <> m_USER_ORIG.m_ingroup) Then
                If (m_USER_ORIG.m_ingroup = "Locator") Then
                    sbMsg = New System.Text.StringBuilder()
                    sbMsg.AppendFormat("WARNING: This account is being changed from group {0} to group {1}.{2}", m_USER_ORIG.m_ingroup, m_USER.m_ingroup, ControlChars.CrLf)
                    sbMsg.AppendFormat("This operation will fail if this locator has any open tickets.{0}", ControlChars.CrLf)
                    sbMsg.AppendFormat("Any Auto-Assign rules and grids for this locator will be deleted.{0}{0}", ControlChars.CrLf)
                    sbMsg.Append("Do you wish to continue?")
                    If (MsgBox(sbMsg.ToString(), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then
                        Return False
                    End If
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds the CC string as fixed-width fields: each address is right-padded to 80 characters.
    ''' Two addresses give 160 characters, and an empty list gives an empty string. PadRight does
    ''' not shorten an address longer than 80 characters.
    ''' </summary>
    Private Function GET_EMAILCC_STRING() As String
        Dim szCC As String
        Dim sb As System.Text.StringBuilder

        sb = New System.Text.StringBuilder(512)
        For Each szCC In m_USER_EMAILCC
            sb.Append(szCC.PadRight(80))
        Next

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Sends the insert or update command built from m_USER and the CC string. On success it
    ''' updates the audit fields in memory, and on failure it shows the returned error.
    ''' </summary>
    Private Function POST_FORM_DATA() As Boolean
        Dim bSuccess As Boolean
        Dim pid As Integer
        Dim szSQL As String
        Dim szEmailCC As String = GET_EMAILCC_STRING()
        Dim szErrorMsg As String
        Dim szSyncMsg As String

        If (m_Mode = DialogMode.ModeAddNew) Then
            szSyncMsg = "Adding User Account"
            ' Single quotes are doubled in the username and CC string because both sit inside
            ' quoted literals. The user values come preformatted from GET_SQL_VALUES_FOR_INSERT.
            szSQL = String.Format("EXEC WTM_Users_INSERT {0}, '{1}', {2}, '{3}'", m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), m_USER.GET_SQL_VALUES_FOR_INSERT(), szEmailCC.Replace("'", "''"))
            ' On success pid holds the new record's id, which is stored in m_USER.m_id.
            bSuccess = m_AppData.WTM_EXEC_RET_ID(szSQL, False, szSyncMsg, Me, pid, szErrorMsg)
            If (bSuccess) Then
                m_USER.m_id = pid
                ' The audit fields are set from the local clock so the caller sees values without
                ' reloading the record.
                m_USER.m_created = Now
                m_USER.m_created_by = m_AppData.ServerUsername
                m_USER.m_updated = Now
                m_USER.m_updated_by = m_AppData.ServerUsername
            End If
        Else
            szSyncMsg = "Updating User Account"
            szSQL = String.Format("EXEC WTM_Users_UPDATE {0}, '{1}', {2}, '{3}'", m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), m_USER.GET_SQL_VALUES_FOR_UPDATE(), szEmailCC.Replace("'", "''"))
            ' The update needs no returned id, so the plain exec call is used.
            bSuccess = m_AppData.WTM_EXEC(szSQL, False, szSyncMsg, Me, szErrorMsg)
            If (bSuccess) Then
                m_USER.m_updated = Now
                m_USER.m_updated_by = m_AppData.ServerUsername
            End If
        End If

        ' szErrorMsg is shown as filled in by the failed exec call. Returning False makes the
        ' Closing handler cancel the close.
        If (Not bSuccess) Then
            MsgBox(szErrorMsg, MsgBoxStyle.Exclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Toggles the password mask. NullChar turns masking off, so the text shows in plain form.
    ''' </summary>
    Private Sub btnShowPassword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowPassword.Click
        Dim ch As Char = "*"c

        If (txtPassword.PasswordChar = ch) Then
            txtPassword.PasswordChar = ControlChars.NullChar
        Else
            txtPassword.PasswordChar = ch
        End If
    End Sub

    Private Sub ListViewEmailExtra_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewEmailExtra.SelectedIndexChanged
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Opens the CC picker and adds the chosen address unless it is already listed. The duplicate
    ''' check ignores case.
    ''' </summary>
    Private Sub LinkLabel_EmailCC_Add_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_EmailCC_Add.LinkClicked
        Dim email As FormAdmin_Users_Edit_EmailCC
        Dim bSuccess As Boolean
        Dim item As ListViewItem
        Dim szEmail As String

        email = New FormAdmin_Users_Edit_EmailCC()
        email.m_EMAIL_ALL = m_EMAIL_ALL

        If (email.ShowDialog(Me) = DialogResult.OK) Then
            bSuccess = True
            For Each item In ListViewEmailExtra.Items
                szEmail = item.Text
                ' The loop does not exit on a match, so every matching entry shows its own
                ' message.
                If (0 = String.Compare(szEmail, email.m_szEmailCC, True)) Then
                    MsgBox(String.Format("{0}{1}{1}This address is already in the list.", szEmail, ControlChars.CrLf), MsgBoxStyle.Information)
                    bSuccess = False
                End If
            Next
            If (bSuccess) Then
                ListViewEmailExtra.Items.Add(email.m_szEmailCC)
            End If
        End If

        ' The list contents may have changed, so the remove link state is refreshed.
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Removes only the first selected address, and only after the user confirms with OK.
    ''' </summary>
    Private Sub LinkLabel_EmailCC_Remove_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_EmailCC_Remove.LinkClicked
        Dim item As ListViewItem
        Dim szEmail As String
        Dim szMsg As String

        If (ListViewEmailExtra.SelectedItems.Count = 0) Then Exit Sub
        item = ListViewEmailExtra.SelectedItems(0)
        szEmail = item.Text

        szMsg = String.Format("{0}{1}{1}Remove this address from the list?", szEmail, ControlChars.CrLf)
        If MsgBox(szMsg, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Ok Then
            ListViewEmailExtra.Items.Remove(item)
        End If

        ' Removing the item clears the selection, so UpdateUI disables the remove link again.
        UpdateUI()
    End Sub
End Class
