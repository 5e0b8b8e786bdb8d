' Edits a customer's options in a dialog. InitControlData copies each stored value from m_AppData
' into the controls, the supplemental e-mail list and the user map layer list, and UpdateUI keeps
' dependent controls enabled or disabled as those change. The add, edit and remove handlers change
' the lists in memory only: e-mail entries are flagged for insert, update or delete, and each map
' layer's data is kept in its ListViewItem.Tag. Only when the dialog closes with OK does
' GET_FORM_DATA validate the input and collect the options that differ from the stored values.
' POST_FORM_DATA then sends them as stored-procedure calls through FormGetData and copies them
' back into m_AppData. A failed check or save cancels the close so the user can correct the input
' and press OK again.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text

Public Class FormCustomerOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared application state that supplies and caches option values, users, counties and local
    ''' areas. The caller must set it before the form loads, because Load and InitControlData read
    ''' it with no null check.
    ''' </summary>
    Public m_AppData As AppData = Nothing

    ''' <summary>
    ''' Supplemental e-mail rows to show. InitControlData reads its first table, so it must also be
    ''' set before the form loads.
    ''' </summary>
    Public m_DS_Customer_EMail_Supplemental As DataSet = Nothing

    ''' <summary>
    ''' Options whose edited value differs from the stored one, as CUSTOMER_OPTION name/value pairs.
    ''' GET_FORM_DATA clears and refills it on every OK, so a retried save does not post duplicates.
    ''' </summary>
    Private m_CUSTOMER_OPTIONS As New ArrayList(64)
    ''' <summary>
    ''' Saved supplemental e-mail entries (positive id) that were removed from the list. It
    ''' accumulates for the life of the form and is copied first into the post queue.
    ''' </summary>
    Private m_CES_DELETE As New ArrayList(8)
    ''' <summary>
    ''' Entries to send on save: deleted ones from m_CES_DELETE, followed by listed entries flagged
    ''' for insert or update.
    ''' </summary>
    Private m_CES_POST_QUEUE As New ArrayList(8)
    ''' <summary>
    ''' Image 0 is found.ico and image 1 is not_found.ico, in the order Load adds them; item
    ''' ImageIndex values rely on that order.
    ''' </summary>
    Private m_ImageListSmall As New ImageList
    ''' <summary>
    ''' Result of the last folder scan, keyed by shapefile name without path.
    ''' HELPER_UpdateUserMapLayersListViewIcons picks each item's icon from it.
    ''' </summary>
    Private m_htUserMapLayersFound As New Hashtable

    ''' <summary>
    ''' Order matters here. The icons are loaded first so items can show them, then the stored
    ''' values fill the controls, then the layer folder from those values is scanned, and UpdateUI
    ''' runs last so button states reflect the loaded lists and checkboxes.
    ''' </summary>
    Private Sub FormCustomerOptions_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Icons are read as resources embedded alongside this form's type; the order they are
        ' added in fixes their indexes.
        m_ImageListSmall.Images.Add(New Icon(Me.GetType, "found.ico"))
        m_ImageListSmall.Images.Add(New Icon(Me.GetType, "not_found.ico"))
        ListView_UserMapLayers.SmallImageList = m_ImageListSmall

        InitControlData()
        ' When the feature is off, the tab is removed and no folder scan runs. The general tab is
        ' selected so the dialog opens on a page that exists.
        If m_AppData.IsEnabled_UserMapLayers = False Then
            TabControl1.TabPages.Remove(TabPage_UserMapLayers)
            TabControl1.SelectedTab = TabPage_General
        Else
            ' Indicate whether the layer is installed in the locator
            m_htUserMapLayersFound = HELPER_FindUserMapLayers(txtUserMapLayersFolder.Text)
            ' After the scan, each listed layer shows the found icon when a shapefile of the same
            ' name exists under the folder, and the not-found icon otherwise.
            HELPER_UpdateUserMapLayersListViewIcons()
        End If
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Recomputes enabled states from current control values and changes no data. Every checkbox
    ''' and selection handler calls it.
    ''' </summary>
    Private Sub UpdateUI()
        btnEMAIL_Remove.Enabled = (ListView_EMAIL.SelectedItems.Count = 1)
        btnEMAIL_Edit.Enabled = (ListView_EMAIL.SelectedItems.Count = 1)
        txtWORK_DONE_TYPE_LABEL.Enabled = CheckBox_WORK_DONE_TYPE.Checked
        txtWORK_DONE_FEET_LABEL.Enabled = CheckBox_WORK_DONE_FEET.Checked
        txtWORK_DONE_COUNT_LABEL.Enabled = CheckBox_WORK_DONE_COUNT.Checked

        Dim bEnabled As Boolean = CheckBox_USER_MAP_LAYERS_ENABLED.Checked
        txtUserMapLayersFolder.Enabled = bEnabled
        ' A folder counts as usable only when layers are enabled and the trimmed path names an
        ' existing directory. For example, an empty box or a deleted folder disables add, edit and
        ' delete while browse stays on.
        Dim bValidFolder As Boolean = (bEnabled AndAlso (txtUserMapLayersFolder.Text.Length > 0) AndAlso (IO.Directory.Exists(txtUserMapLayersFolder.Text.Trim)))

        btnBrowseUserMapLayers.Enabled = bEnabled
        ' The cap of 10 matches the ten slots, USER_MAP_LAYERS_01 to _10, that GET_FORM_DATA
        ' writes.
        btnAddUserMapLayer.Enabled = (bValidFolder AndAlso (ListView_UserMapLayers.Items.Count < 10))
        btnEditUserMapLayer.Enabled = (bValidFolder AndAlso (ListView_UserMapLayers.SelectedItems.Count = 1))
        btnDeleteUserMapLayer.Enabled = (bValidFolder AndAlso (ListView_UserMapLayers.SelectedItems.Count = 1))
        ListView_UserMapLayers.Enabled = bEnabled
        Return
    End Sub

    ''' <summary>
    ''' Loads every control from m_AppData's stored options; flag options hold "1" for on, and
    ''' anything else reads as off. It also adds the e-mail list columns without clearing them
    ''' first, so a second call would duplicate them.
    ''' </summary>
    Private Sub InitControlData()
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.EOD_REPORT_MAIL) = "1") Then
            CheckBox_EOD_REPORT_MAIL.Checked = True
        Else
            CheckBox_EOD_REPORT_MAIL.Checked = False
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.EOD_AUDIT_MAIL) = "1") Then
            CheckBox_EOD_AUDIT_MAIL.Checked = True
        Else
            CheckBox_EOD_AUDIT_MAIL.Checked = False
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.OP_CAN_EDIT_LOC) = "1") Then
            CheckBox_OP_CAN_EDIT_LOC.Checked = True
        Else
            CheckBox_OP_CAN_EDIT_LOC.Checked = False
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.OP_SEE_DEFAULT_LOCAL_AREA) = "1") Then
            CheckBox_OP_SEE_DEFAULT_LOCAL_AREA.Checked = True
        Else
            CheckBox_OP_SEE_DEFAULT_LOCAL_AREA.Checked = False
        End If

        txtDEFAULT_LOCAL_AREA_NAME.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.DEFAULT_LOCAL_AREA_NAME)

        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.OVERDUE_EMAIL_NOTIFY_ADMIN) = "1") Then
            CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN.Checked = True
        Else
            CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN.Checked = False
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.OVERDUE_EMAIL_NOTIFY_OPER) = "1") Then
            CheckBox_OVERDUE_EMAIL_NOTIFY_OPER.Checked = True
        Else
            CheckBox_OVERDUE_EMAIL_NOTIFY_OPER.Checked = False
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.OVERDUE_EMAIL_NOTIFY_LOC) = "1") Then
            CheckBox_OVERDUE_EMAIL_NOTIFY_LOC.Checked = True
        Else
            CheckBox_OVERDUE_EMAIL_NOTIFY_LOC.Checked = False
        End If

        ' Stored account of the locator that emergency tickets are auto-assigned to; it is matched
        ' case-insensitively below.
        Dim szLastEMergencyAutoAssign As String = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.EMER_AUTOASSIGN_TO)
        Dim LocAssignEmer As CUsers = Nothing

        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.EMER_AUTOASSIGN) = "1") Then
            CheckBox_EMER_AutoAssign.Checked = True
        Else
            CheckBox_EMER_AutoAssign.Checked = False
        End If

        ' Index 0 is a placeholder meaning "use the auto-assign rules". GET_FORM_DATA saves an
        ' empty account when it is selected.
        ComboBox_EMER_AutoAssign.Items.Add("< Use Auto-Assign Rules >")
        ' Only users whose group is "Locator", compared case-insensitively, are offered. If two of
        ' them match the stored account, the last one wins.
        For Each U As CUsers In m_AppData.m_DATA_USERS
            If String.Compare(U.m_ingroup, "Locator", True) = 0 Then
                ComboBox_EMER_AutoAssign.Items.Add(U)
                If String.Compare(U.m_account, szLastEMergencyAutoAssign, True) = 0 Then
                    LocAssignEmer = U
                End If
            End If
        Next

        ' An unmatched, non-empty account with auto-assign on triggers the warning. With
        ' auto-assign off, the stale account is kept without a message.
        If LocAssignEmer Is Nothing Then
            If ((szLastEMergencyAutoAssign.Length > 0) And (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.EMER_AUTOASSIGN) = "1")) Then
                Dim szError As String = String.Format("Warning: Emergency Ticket Auto-Assign set to unknown Locator '{0}'.{1}", szLastEMergencyAutoAssign, vbCrLf)
                szError += "Setting is being reset to use Auto-Assign rules."
                MsgBox(szError, MsgBoxStyle.Exclamation)
            End If
        Else
            ComboBox_EMER_AutoAssign.SelectedItem = LocAssignEmer
        End If

        ' Falls back to the placeholder both when no account is stored and when it matched no
        ' locator. The reset the warning announces happens only if the user saves with OK while
        ' auto-assign is still checked, because GET_FORM_DATA then compares the empty account with
        ' the stored one.
        If (((szLastEMergencyAutoAssign.Length = 0) Or (ComboBox_EMER_AutoAssign.SelectedItem Is Nothing))) Then
            ComboBox_EMER_AutoAssign.SelectedIndex = 0
        End If

        ListView_EMAIL.Columns.Add("Type", 80, HorizontalAlignment.Left)
        ListView_EMAIL.Columns.Add("Local Area", 80, HorizontalAlignment.Left)
        ListView_EMAIL.Columns.Add("MemberCode", 80, HorizontalAlignment.Left)
        ListView_EMAIL.Columns.Add("Name", 80, HorizontalAlignment.Left)
        ListView_EMAIL.Columns.Add("E-Mail Address", 80, HorizontalAlignment.Left)
        ' The two extra columns exist only when send times are enabled.
        ' HELPER_CustomerSupplementalEmailInsert checks the same flag, so the number of subitems
        ' matches the headers.
        If m_AppData.IsEnabled_SupplementalEmailSendTimes Then
            ListView_EMAIL.Columns.Add("Send Times", 80, HorizontalAlignment.Left)
            ListView_EMAIL.Columns.Add("Send Days", 80, HorizontalAlignment.Left)
        End If

        Dim CES As CCustomer_Email_Supplemental
        ' Rows whose type is not recognised get no list item and therefore never reach the post
        ' queue.
        For Each DR As DataRow In m_DS_Customer_EMail_Supplemental.Tables(0).Rows
            CES = New CCustomer_Email_Supplemental(DR)
            HELPER_CustomerSupplementalEmailInsert(CES)
        Next
        CMUtility.ResizeListViewColumnsToFit(ListView_EMAIL)

        '----------- LOC --------------
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_REASSIGN_MAIL) = "1") Then
            CheckBox_LOC_REASSIGN_MAIL.Checked = True
        Else
            CheckBox_LOC_REASSIGN_MAIL.Checked = False
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_REASSIGN) = "1") Then
            CheckBox_LOC_CAN_REASSIGN.Checked = True
        Else
            CheckBox_LOC_CAN_REASSIGN.Checked = False
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_RESPOND_ANY) = "1") Then
            CheckBox_LOC_CAN_RESPOND_ANY.Checked = True
        Else
            CheckBox_LOC_CAN_RESPOND_ANY.Checked = False
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_VIEW_OTHER) = "1") Then
            CheckBox_LOC_CAN_VIEW_OTHER.Checked = True
        Else
            CheckBox_LOC_CAN_VIEW_OTHER.Checked = False
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_SHOW_ALL_RESP) = "1") Then
            CheckBox_LOC_SHOW_ALL_RESP.Checked = True
        Else
            CheckBox_LOC_SHOW_ALL_RESP.Checked = False
        End If

        '-------------- RESPONSE DATA --------------

        CheckBox_WORK_DONE_TYPE.Checked = (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE) = "1")
        txtWORK_DONE_TYPE_LABEL.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE_LABEL)
        CheckBox_WORK_DONE_FEET.Checked = (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET) = "1")
        txtWORK_DONE_FEET_LABEL.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET_LABEL)
        CheckBox_WORK_DONE_COUNT.Checked = (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT) = "1")
        txtWORK_DONE_COUNT_LABEL.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT_LABEL)

        '-------------- USER MAP LAYERS
        CheckBox_USER_MAP_LAYERS_ENABLED.Checked = (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.USER_MAP_LAYERS_ENABLED) = "1")
        txtUserMapLayersFolder.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.USER_MAP_LAYERS_FOLDER)
        ' The stored count must parse as an integer; an empty or non-numeric value makes
        ' Integer.Parse throw here.
        Dim iCount As Integer = Integer.Parse(m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.USER_MAP_LAYERS_COUNT))
        ' Items and columns are cleared first, so the layer list, unlike the e-mail list, can be
        ' rebuilt without duplicates.
        ListView_UserMapLayers.Items.Clear()
        ListView_UserMapLayers.Columns.Clear()
        ListView_UserMapLayers.Columns.Add("Layer Name", 80, HorizontalAlignment.Left)
        ListView_UserMapLayers.Columns.Add("Type", 80, HorizontalAlignment.Left)
        ListView_UserMapLayers.Columns.Add("Color", 80, HorizontalAlignment.Center)
        ListView_UserMapLayers.Columns.Add("Label Field", 80, HorizontalAlignment.Left)

        ' Reads slots 1 to count; for example, a count of 3 reads USER_MAP_LAYERS_01, _02 and _03.
        ' A slot whose text FromString rejects is skipped, so the list can hold fewer items than
        ' the count.
        For iIndex As Integer = 1 To iCount
            Dim e As CustomerOptionEnum = CUSTOMER_OPTION.GetOptionEnum(String.Format("USER_MAP_LAYERS_{0:D2}", iIndex))
            Dim UML As New UserMapLayerData
            If (UML.FromString(m_AppData.CUSTOMER_OPTION_GET(e))) Then
                HELPER_ListView_UserMapLayers_AddItem(UML, False)
            End If
        Next
        For Each CH As ColumnHeader In ListView_UserMapLayers.Columns
            ' A width of -2 makes the ListView autosize each column.
            CH.Width = -2
        Next

    End Sub

    ''' <summary>
    ''' Adds a list row for an e-mail entry, or rewrites LVI_UPDATE in place when one is given. The
    ''' entry is stored in the row's Tag, where the edit, remove and save code read it back. Unknown
    ''' type codes add nothing.
    ''' </summary>
    Private Sub HELPER_CustomerSupplementalEmailInsert(ByRef CES As CCustomer_Email_Supplemental, Optional ByVal LVI_UPDATE As ListViewItem = Nothing)
        Dim CL As CCustomer_LocalAreas = m_AppData.GET_CUSTOMER_LOCAL_AREA(CES.m_area_id)
        Dim LVI As ListViewItem
        Dim szType As String

        ' Ticket type codes show as themselves, except for two centre-specific labels: SHRT shows
        ' as NONC when the centre is UNCC, and RUSH shows as INSF when it is OUPS. "*", "**" and
        ' "MSG" get descriptive text.
        Select Case CES.m_type
            Case "EMER", "SHRT", "RUSH", "DAMG", "LATE"

                szType = CES.m_type
                If (szType = "SHRT") And (m_AppData.m_szCenter = "UNCC") Then
                    szType = "NONC"
                End If
                If (szType = "RUSH") And (m_AppData.m_szCenter = "OUPS") Then
                    szType = "INSF"
                End If

            Case "*"
                szType = "All Tickets"
            Case "**"
                szType = "All Tickets/Messages"
            Case "MSG"
                szType = "Messages"
            Case Else
                szType = Nothing
        End Select

        If (szType IsNot Nothing) Then

            If (LVI_UPDATE Is Nothing) Then
                LVI = Me.ListView_EMAIL.Items.Add(szType)
            Else
                LVI = LVI_UPDATE
                ' Subitems are cleared before the text is set again, so the columns added below
                ' line up with the headers instead of appending after the old ones.
                LVI.SubItems.Clear()
                LVI.Text = szType
            End If

            ' An area id of -1 means any area. Any other id with no matching local area is shown
            ' as an error rather than dropped.
            If (CL Is Nothing) Then
                If (CES.m_area_id = -1) Then
                  LVI.SubItems.Add("<Any>")
                Else
                  LVI.SubItems.Add("ERR: UNDEFINED!")
                End If
            Else
                LVI.SubItems.Add(CL.m_name)
            End If

            ' An empty member code is shown as "<Any>".
            If (CES.m_member_code.Length > 0) Then
                LVI.SubItems.Add(CES.m_member_code)
            Else
                LVI.SubItems.Add("<Any>")
            End If

            LVI.SubItems.Add(CES.m_name)
            LVI.SubItems.Add(CES.m_email)

            If m_AppData.IsEnabled_SupplementalEmailSendTimes Then

                If CES.m_send_times.Length = 0 Then
                    LVI.SubItems.Add("(any time)")
                Else
                    LVI.SubItems.Add(CES.m_send_times)
                End If

                ' Send days holds one character per weekday, starting with Sunday. Any value not
                ' exactly 7 characters long is replaced by all days on the entry object itself,
                ' not just on screen.
                If CES.m_send_days.Length <> 7 Then
                    CES.m_send_days = "YYYYYYY"
                End If

                ' Builds a compact day list from the Y positions; for example, "NYYYYYN" gives
                ' "MoTuWeThFr" and "YNNNNNY" gives "SuSa". A value with no Y gives an empty cell.
                Dim SB As New Text.StringBuilder

                If CES.m_send_days.Chars(0) = "Y"c Then
                    SB.Append("Su")
                End If
                If CES.m_send_days.Chars(1) = "Y"c Then
                    SB.Append("Mo")
                End If
                If CES.m_send_days.Chars(2) = "Y"c Then
                    SB.Append("Tu")
                End If
                If CES.m_send_days.Chars(3) = "Y"c Then
                    SB.Append("We")
                End If
                If CES.m_send_days.Chars(4) = "Y"c Then
                    SB.Append("Th")
                End If
                If CES.m_send_days.Chars(5) = "Y"c Then
                    SB.Append("Fr")
                End If
                If CES.m_send_days.Chars(6) = "Y"c Then
                    SB.Append("Sa")
                End If

                LVI.SubItems.Add(SB.ToString)

            End If

            LVI.Tag = CES
        End If
    End Sub

    ''' <summary>
    ''' Saving happens only when the dialog closes with DialogResult OK; any other close discards
    ''' the edits.
    ''' </summary>
    Private Sub FormCustomerOptions_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Me.DialogResult <> DialogResult.OK Then Return  ' !!!! RETURN !!!!

        ' Setting e.Cancel keeps the dialog open after a validation or save failure, so the user
        ' can fix the input and press OK again.
        If GET_FORM_DATA() = False Then
            e.Cancel = True
            Return
        End If

        If POST_FORM_DATA() = False Then
            e.Cancel = True
        End If
    End Sub

#Region " Get Form Data "
    ''' <summary>
    ''' Returns False, after showing a message, when a required label or the layer folder is
    ''' invalid. Each option is added only when its new value differs from m_AppData's stored one,
    ''' so an unchanged dialog produces no commands.
    ''' </summary>
    Private Function GET_FORM_DATA() As Boolean

        m_CUSTOMER_OPTIONS.Clear()

        ' Flag options are saved as the strings "1" or "0", matching how InitControlData reads
        ' them.
        Dim b As String
        b = ("0")
        If CheckBox_EOD_REPORT_MAIL.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.EOD_REPORT_MAIL) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.EOD_REPORT_MAIL, b))
        End If

        b = ("0")
        If CheckBox_EOD_AUDIT_MAIL.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.EOD_AUDIT_MAIL) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.EOD_AUDIT_MAIL, b))
        End If

        b = ("0")
        If CheckBox_OP_CAN_EDIT_LOC.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.OP_CAN_EDIT_LOC) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.OP_CAN_EDIT_LOC, b))
        End If

        b = ("0")
        If CheckBox_OP_SEE_DEFAULT_LOCAL_AREA.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.OP_SEE_DEFAULT_LOCAL_AREA) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.OP_SEE_DEFAULT_LOCAL_AREA, b))
        End If

        ' Text options are trimmed before the comparison, so an edit that only adds surrounding
        ' spaces is not saved.
        b = txtDEFAULT_LOCAL_AREA_NAME.Text.Trim
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.DEFAULT_LOCAL_AREA_NAME) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.DEFAULT_LOCAL_AREA_NAME, b))
        End If

        b = ("0")
        If CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.OVERDUE_EMAIL_NOTIFY_ADMIN) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.OVERDUE_EMAIL_NOTIFY_ADMIN, b))
        End If

        b = ("0")
        If CheckBox_OVERDUE_EMAIL_NOTIFY_OPER.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.OVERDUE_EMAIL_NOTIFY_OPER) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.OVERDUE_EMAIL_NOTIFY_OPER, b))
        End If

        b = ("0")
        If CheckBox_OVERDUE_EMAIL_NOTIFY_LOC.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.OVERDUE_EMAIL_NOTIFY_LOC) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.OVERDUE_EMAIL_NOTIFY_LOC, b))
        End If

        b = ("0")
        If CheckBox_LOC_REASSIGN_MAIL.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_REASSIGN_MAIL) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.LOC_REASSIGN_MAIL, b))
        End If
        b = ("0")
        If CheckBox_LOC_CAN_REASSIGN.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_REASSIGN) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.LOC_CAN_REASSIGN, b))
        End If
        b = ("0")
        If CheckBox_LOC_CAN_RESPOND_ANY.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_RESPOND_ANY) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.LOC_CAN_RESPOND_ANY, b))
        End If
        b = ("0")
        If CheckBox_LOC_CAN_VIEW_OTHER.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_VIEW_OTHER) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.LOC_CAN_VIEW_OTHER, b))
        End If
        b = ("0")
        If CheckBox_LOC_SHOW_ALL_RESP.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_SHOW_ALL_RESP) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.LOC_SHOW_ALL_RESP, b))
        End If

        '-----------------------------------------------------------

        b = ("0")
        If CheckBox_EMER_AutoAssign.Checked Then
            b = "1"
        End If

        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.EMER_AUTOASSIGN) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.EMER_AUTOASSIGN, b))
        End If

        ' The locator account is saved only while auto-assign is checked; unchecking it leaves the
        ' stored account untouched. The placeholder at index 0 saves an empty account.
        If CheckBox_EMER_AutoAssign.Checked Then
            b = ("")
            If ComboBox_EMER_AutoAssign.SelectedIndex > 0 Then
                Dim U As CUsers = CType(ComboBox_EMER_AutoAssign.SelectedItem, CUsers)
                b = Trim(U.m_account)
            End If
            If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.EMER_AUTOASSIGN_TO) <> b) Then
                m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.EMER_AUTOASSIGN_TO, b))
            End If
        End If

        '-----------------------------------------------------------
        ' Need to do this before we check for deletions
        HELPER_Build_CES_POST_QUEUE()

        '----------------- RESPONSE DATA COLLECTION ----------------
        b = ("0")
        If CheckBox_WORK_DONE_TYPE.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.WORK_DONE_TYPE, b))
        End If
        ' A label is required, and saved, only while its checkbox is checked; an unchecked option
        ' keeps its old label. The feet and count options below follow the same rule.
        If CheckBox_WORK_DONE_TYPE.Checked Then
            b = txtWORK_DONE_TYPE_LABEL.Text.Trim
            If (b.Length = 0) Then
                MsgBox("Response Data: Label not specified for Site Visit Information", MsgBoxStyle.Exclamation)
                Return False
            End If
            If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE_LABEL) <> b) Then
                m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.WORK_DONE_TYPE_LABEL, b))
            End If
        End If

        b = ("0")
        If CheckBox_WORK_DONE_FEET.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.WORK_DONE_FEET, b))
        End If
        If CheckBox_WORK_DONE_FEET.Checked Then
            b = txtWORK_DONE_FEET_LABEL.Text.Trim
            If (b.Length = 0) Then
                MsgBox("Response Data: Label not specified for Number of Feet Marked", MsgBoxStyle.Exclamation)
                Return False
            End If
            If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET_LABEL) <> b) Then
                m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.WORK_DONE_FEET_LABEL, b))
            End If
        End If

        b = ("0")
        If CheckBox_WORK_DONE_COUNT.Checked Then
            b = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT) <> b) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.WORK_DONE_COUNT, b))
        End If
        If CheckBox_WORK_DONE_COUNT.Checked Then
            b = txtWORK_DONE_COUNT_LABEL.Text.Trim
            If (b.Length = 0) Then
                MsgBox("Response Data: Label not specified for Number of Facilities Marked", MsgBoxStyle.Exclamation)
                Return False
            End If
            If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT_LABEL) <> b) Then
                m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.WORK_DONE_COUNT_LABEL, b))
            End If
        End If

        '----------- USER MAP LAYERS ---------
        Dim szValue_Enable As String = ("0")
        If CheckBox_USER_MAP_LAYERS_ENABLED.Checked Then
            szValue_Enable = "1"
        End If
        If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.USER_MAP_LAYERS_ENABLED) <> szValue_Enable) Then
            m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.USER_MAP_LAYERS_ENABLED, szValue_Enable))
        End If
        ' With map layers disabled, or the feature off for this user, only the flag is saved. The
        ' folder, the count and the layer slots keep their stored values.
        If (szValue_Enable = "1") AndAlso m_AppData.IsEnabled_UserMapLayers Then
            Dim szFolder As String = txtUserMapLayersFolder.Text.Trim
            If Not IO.Directory.Exists(szFolder) Then
                Dim szError As String = "Invalid Folder for User Map Layers specified:" + vbCrLf + vbCrLf + szFolder
                MsgBox(szError, MsgBoxStyle.Exclamation, "Invalid Folder")
                Return False
            End If
            If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.USER_MAP_LAYERS_FOLDER) <> szFolder) Then
                m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.USER_MAP_LAYERS_FOLDER, szFolder))
            End If
            ' The count saved is the number of listed layers, which UpdateUI keeps at 10 or fewer.
            Dim iCount As Integer = ListView_UserMapLayers.Items.Count
            If (m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.USER_MAP_LAYERS_COUNT) <> iCount.ToString) Then
                m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(CustomerOptionEnum.USER_MAP_LAYERS_COUNT, iCount.ToString))
            End If

            ' All ten slots are compared in list order, so removing a layer shifts the later ones
            ' down. For example, with 2 layers listed and 4 stored, slots 01 and 02 get the list
            ' items and slots 03 and 04 are written empty.
            For iIndex As Integer = 1 To 10
                Dim szCOName As String = String.Format("USER_MAP_LAYERS_{0:D2}", iIndex)
                Dim enumCO As CustomerOptionEnum = CUSTOMER_OPTION.GetOptionEnum(szCOName)
                Dim szNewValue As String = String.Empty
                If iIndex <= iCount Then
                    Dim LVI As ListViewItem = ListView_UserMapLayers.Items(iIndex - 1)
                    ' Each layer item's Tag holds its UserMapLayerData, set by
                    ' HELPER_ListView_UserMapLayers_AddItem.
                    Dim UML As UserMapLayerData = CType(LVI.Tag, UserMapLayerData)
                    szNewValue = UML.ToString
                Else
                    szNewValue = String.Empty
                End If
                If (m_AppData.CUSTOMER_OPTION_GET(enumCO) <> szNewValue) Then
                    m_CUSTOMER_OPTIONS.Add(New CUSTOMER_OPTION(enumCO, szNewValue))
                End If
            Next

        End If
        '----------------------------------------------------------------------

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the queue from scratch on each save attempt: deletions first, then listed entries
    ''' with an insert or update flag. Loaded entries that were not changed are left out.
    ''' </summary>
    Private Sub HELPER_Build_CES_POST_QUEUE()
        m_CES_POST_QUEUE.Clear()

        For Each CES As CCustomer_Email_Supplemental In m_CES_DELETE
            m_CES_POST_QUEUE.Add(CES)
        Next

        For Each LVI As ListViewItem In ListView_EMAIL.Items
            Dim CES As CCustomer_Email_Supplemental = CType(LVI.Tag, CCustomer_Email_Supplemental)
            If (CES.m_bInsert = True) Or (CES.m_bUpdate = True) Then
                m_CES_POST_QUEUE.Add(CES)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Turns the collected changes into stored-procedure calls, hands them to FormGetData, and on
    ''' success copies the new option values into m_AppData. Returns True with no server call when
    ''' nothing changed.
    ''' </summary>
    Private Function POST_FORM_DATA() As Boolean

        If m_CUSTOMER_OPTIONS.Count = 0 And m_CES_POST_QUEUE.Count = 0 Then Return True ' !!!! RETURN !!!

        Dim szSQL As String
        Dim SQL As New FormGetDataThreadParam

        SQL.m_AppData = Me.m_AppData
        SQL.m_bAsBulk = False

        For Each CO As CUSTOMER_OPTION In m_CUSTOMER_OPTIONS
            ' Single quotes are doubled in the user name and the value so they stay inside the SQL
            ' string literals; the CID and the option name are inserted as they are.
            szSQL = String.Format("EXEC WTM_SET_CustomerOption {0}, '{1}', '{2}', '{3}'", _
              m_AppData.CID, m_AppData.ServerUsername.Replace("'", "''"), CO.OptionName, CO.Value.Replace("'", "''"))
            SQL.m_SQLDS_COMMANDS.Add(szSQL)
        Next


        ' The insert, update and delete flags are tested independently, so one entry can produce
        ' more than one command. The argument lists come from the entry's own GET_SQL_VALUES_FOR_*
        ' methods.
        For Each CES As CCustomer_Email_Supplemental In m_CES_POST_QUEUE
            If CES.m_bInsert = True Then
                szSQL = String.Format("EXEC WTM_Customer_Email_Supplemental_INSERT {0}, '{1}', {2}", _
                  m_AppData.CID, m_AppData.ServerUsername.Replace("'", "''"), CES.GET_SQL_VALUES_FOR_INSERT)
                SQL.m_SQLDS_COMMANDS.Add(szSQL)
            End If

            If CES.m_bUpdate = True Then
                szSQL = String.Format("EXEC WTM_Customer_Email_Supplemental_UPDATE {0}, '{1}', {2}", _
                  m_AppData.CID, m_AppData.ServerUsername.Replace("'", "''"), CES.GET_SQL_VALUES_FOR_UPDATE)
                SQL.m_SQLDS_COMMANDS.Add(szSQL)
            End If

            If CES.m_bDelete = True Then
                szSQL = String.Format("EXEC WTM_Customer_Email_Supplemental_DELETE {0}, '{1}', {2}", _
                  m_AppData.CID, m_AppData.ServerUsername.Replace("'", "''"), CES.GET_SQL_VALUES_FOR_DELETE)
                SQL.m_SQLDS_COMMANDS.Add(szSQL)
            End If
        Next

        ' The command list is handed to FormGetData, which is shown modally with the operation
        ' text. Its success flag is read before Dispose.
        Dim frmGetData As New FormGetData
        frmGetData.m_PARAM = SQL
        frmGetData.m_szOperationText = "Saving Settings"
        frmGetData.ShowDialog(Me)
        Dim bSuccess As Boolean = frmGetData.m_bSuccess
        frmGetData.Dispose()

        ' On failure the cached options are not updated and the close is cancelled. The message
        ' shown is m_AppData's last error text.
        If (bSuccess = False) Then
            MsgBox(m_AppData.m_szLastError, MsgBoxStyle.Exclamation)
            Return False
        End If

        ' Must do this or else options not in effect until new login
        For Each CO As CUSTOMER_OPTION In m_CUSTOMER_OPTIONS
            m_AppData.CUSTOMER_OPTION_SET(CUSTOMER_OPTION.GetOptionEnum(CO.OptionName), CO.Value)
        Next

        ' Called after the loop, once the cached options hold the saved values.
        m_AppData.UPDATE_LOCAL_AREA_NAME_DEFAULT()

        Return True
    End Function
#End Region

    ''' <summary>
    ''' The locator choice can be edited only while auto-assign is checked.
    ''' </summary>
    Private Sub CheckBox_EMER_AutoAssign_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_EMER_AutoAssign.CheckedChanged
        ComboBox_EMER_AutoAssign.Enabled = CheckBox_EMER_AutoAssign.Checked
    End Sub

    Private Sub ListView_EMAIL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView_EMAIL.SelectedIndexChanged
        UpdateUI()
    End Sub

    ''' <summary>
    ''' A new entry is filled in by FormCustomerEmailSupplemental. On OK it gets the customer id and
    ''' the insert flag, and it is only listed, not saved, until the options dialog closes with OK.
    ''' On cancel nothing is added.
    ''' </summary>
    Private Sub btnEMAIL_Add_Click(sender As Object, e As EventArgs) Handles btnEMAIL_Add.Click
        Dim res As DialogResult
        Dim form As New FormCustomerEmailSupplemental
        Dim CES As New CCustomer_Email_Supplemental
        form.m_AppData = Me.m_AppData
        form.m_CES = CES

        res = form.ShowDialog(Me)
        form.Dispose()

        If (res = DialogResult.OK) Then
            CES.m_cid = m_AppData.CID
            CES.m_bDelete = False
            CES.m_bInsert = True
            HELPER_CustomerSupplementalEmailInsert(CES)
            CMUtility.ResizeListViewColumnsToFit(ListView_EMAIL)
        Else
            CES = Nothing
        End If
        UpdateUI()
    End Sub

    ''' <summary>
    ''' The dialog receives the same entry object held in the row's Tag, and the row is rewritten
    ''' from it rather than a new row being added. An entry not yet saved keeps only its insert
    ''' flag, while a saved one is flagged for update.
    ''' </summary>
    Private Sub btnEMAIL_Edit_Click(sender As Object, e As EventArgs) Handles btnEMAIL_Edit.Click

        If (ListView_EMAIL.SelectedItems.Count <> 1) Then
            MsgBox("No supplemental email entry selected.", MsgBoxStyle.Information)
            Return
        End If

        Dim res As DialogResult
        Dim LVI As ListViewItem = ListView_EMAIL.SelectedItems.Item(0)
        Dim CES As CCustomer_Email_Supplemental = CType(LVI.Tag, CCustomer_Email_Supplemental)

        Dim form As New FormCustomerEmailSupplemental
        form.m_AppData = Me.m_AppData
        form.m_CES = CES
        form.m_bEdit = True
        res = form.ShowDialog(Me)
        form.Dispose()

        If (res = DialogResult.OK) Then
            If (CES.m_bInsert = False) Then
                CES.m_bUpdate = True
            End If
            HELPER_CustomerSupplementalEmailInsert(CES, LVI)
            CMUtility.ResizeListViewColumnsToFit(ListView_EMAIL)
        Else
            CES = Nothing
        End If
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Removes the selected row at once. A saved entry (positive id) is flagged and kept in
    ''' m_CES_DELETE so it is deleted on save, while an unsaved one is simply dropped.
    ''' </summary>
    Private Sub btnEMAIL_Remove_Click(sender As Object, e As EventArgs) Handles btnEMAIL_Remove.Click

        If (MsgBox("Remove Supplemental E-Mail Delivery?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel) Then
            UpdateUI()
            Return
        End If

        ' Relies on UpdateUI enabling this button only when exactly one row is selected.
        Dim LVI As ListViewItem = ListView_EMAIL.SelectedItems.Item(0)
        ListView_EMAIL.Items.Remove(LVI)
        Dim CES As CCustomer_Email_Supplemental = CType(LVI.Tag, CCustomer_Email_Supplemental)
        If (CES.m_id > 0) Then
            CES.m_bDelete = True
            m_CES_DELETE.Add(CES)
        End If
    End Sub

    Private Sub CheckBox_WORK_DONE_TYPE_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_WORK_DONE_TYPE.CheckedChanged
        UpdateUI()
    End Sub

    Private Sub CheckBox_WORK_DONE_FEET_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_WORK_DONE_FEET.CheckedChanged
        UpdateUI()
    End Sub

    Private Sub CheckBox_WORK_DONE_COUNT_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_WORK_DONE_COUNT.CheckedChanged
        UpdateUI()
    End Sub

    Private Sub CheckBox_USER_MAP_LAYERS_ENABLED_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_USER_MAP_LAYERS_ENABLED.CheckedChanged
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Starts the browser at the current folder, or at C:\ when the box is empty. A chosen folder
    ''' is written to the text box, and the user is offered county subfolders in it.
    ''' </summary>
    Private Sub btnBrowseUserMapLayers_Click(sender As Object, e As EventArgs) Handles btnBrowseUserMapLayers.Click
        If txtUserMapLayersFolder.Text.Length > 0 Then
            FolderBrowserDialog1.SelectedPath = txtUserMapLayersFolder.Text.Trim
        Else
            FolderBrowserDialog1.SelectedPath = "C:\"
        End If
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtUserMapLayersFolder.Text = FolderBrowserDialog1.SelectedPath
            HELPER_CreateDefaultUserMapFolders(FolderBrowserDialog1.SelectedPath)
        End If
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Makes one subfolder per county, named state_county; for example, state "OH" and county
    ''' "ADAMS" give "OH_ADAMS". A folder with no subfolders prompts first, while a folder that
    ''' already has subfolders gets the missing county folders without asking. Folders that already
    ''' exist are skipped and not counted.
    ''' </summary>
    Private Sub HELPER_CreateDefaultUserMapFolders(szRootFolder As String)
        If IO.Directory.Exists(szRootFolder) = False Then Return

        Dim szaFolders() As String = IO.Directory.GetDirectories(szRootFolder)
        Dim alFolders As New ArrayList(CType(szaFolders, ICollection))
        Dim bNoSubFolders As Boolean = (alFolders.Count = 0) OrElse ((alFolders.Count = 2) And alFolders.Contains(".") And alFolders.Contains(".."))
        If bNoSubFolders Then
            Dim bCreateFolders As Boolean = (MsgBox("Target folder does not contain any subfolders." + vbCrLf + "Do you wish to create county subfolders now?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Cancel)
            If bCreateFolders = False Then
                Return
            End If
        End If

        Dim iFolderCount As Integer = 0
        For Each CCL As CCounties In m_AppData.m_DATA_COUNTIES
            Dim szFolder As String = IO.Path.Combine(szRootFolder, String.Format("{0}_{1}", CCL.m_state, CCL.m_county))
            Try
                If (IO.Directory.Exists(szFolder) = False) Then
                    IO.Directory.CreateDirectory(szFolder)
                    iFolderCount += 1
                End If
            Catch ex As Exception
                ' A failed create asks whether to go on; Cancel stops without showing the count
                ' message.
                Dim szError As String = "Failed to create folder:" + vbCrLf + vbCrLf + szFolder + vbCrLf + vbCrLf + "Error Message: " + ex.Message
                szError += vbCrLf + vbCrLf + "Press OK to continue, Cancel to abort"
                If MsgBox(szError, MsgBoxStyle.OkCancel Or MsgBoxStyle.Exclamation) = MsgBoxResult.Cancel Then
                    Return
                End If
            End Try
        Next

        MsgBox(iFolderCount.ToString + " county subfolders were created.", MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Scans each county's target folders, as given by HelperFunc.GetMappingTargetFolders under
    ''' szFolder, for .shp files and returns them keyed by file name. A missing folder gives an
    ''' empty table.
    ''' </summary>
    Private Function HELPER_FindUserMapLayers(szFolder As String) As Hashtable
        Dim hash As New Hashtable
        Dim UML As CUserMapLayerInfo = Nothing

        If (IO.Directory.Exists(szFolder) = False) Then
            Return hash ' ************** RETURN ****************
        End If

        For Each COUN As CCounties In m_AppData.m_DATA_COUNTIES
            Dim szaTargetFolders() As String = HelperFunc.GetMappingTargetFolders(szFolder, COUN)
            For Each szTargetFolder As String In szaTargetFolders
                If IO.Directory.Exists(szTargetFolder) Then
                    Dim szaFiles() As String = IO.Directory.GetFiles(szTargetFolder, "*.shp")
                    For Each szFileName As String In szaFiles
                        Dim FI As New FileInfo(szFileName)
                        ' Keys have no path, so a shapefile of the same name in several county
                        ' folders becomes one entry, whose attributes are updated from each
                        ' further copy found.
                        If hash.ContainsKey(FI.Name) Then
                            UML = CType(hash.Item(FI.Name), CUserMapLayerInfo)
                            UML.UpdateUsableAttributes(FI.FullName, COUN)
                        Else
                            UML = New CUserMapLayerInfo(FI.FullName, COUN)
                            hash.Add(FI.Name, UML)
                        End If
                    Next
                End If
            Next
        Next

        Return hash
    End Function

    ''' <summary>
    ''' Compares the file name with each listed layer name, ignoring case.
    ''' </summary>
    Private Function HELPER_HaveUserLayerInstalled(ByRef FI As FileInfo) As Boolean
        For Each LVI As ListViewItem In ListView_UserMapLayers.Items
            Dim UML As UserMapLayerData = CType(LVI.Tag, UserMapLayerData)
            If String.Compare(FI.Name, UML.m_szLayerName, True) = 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Rescans the folder, offers only shapefiles not already listed, and adds the chosen one after
    ''' its attributes are edited. Cancelling either dialog adds nothing.
    ''' </summary>
    Private Sub btnAddUserMapLayer_Click(sender As Object, e As EventArgs) Handles btnAddUserMapLayer.Click

        Cursor = Cursors.WaitCursor
        m_htUserMapLayersFound = HELPER_FindUserMapLayers(txtUserMapLayersFolder.Text)
        Cursor = Cursors.Default

        If m_htUserMapLayersFound.Count = 0 Then
            MsgBox("No user map layers found in specified path.", MsgBoxStyle.Information)
            Return ' ************* RETURN *****************
        End If

        Dim HTsAlreadyInstalled As New Hashtable
        ' Layer names in the list must be unique, because Hashtable.Add throws on a duplicate key.
        For Each LVI As ListViewItem In ListView_UserMapLayers.Items
            Dim UML As UserMapLayerData = CType(LVI.Tag, UserMapLayerData)
            Dim UMLI As New CUserMapLayerInfo(UML.m_szLayerName)
            HTsAlreadyInstalled.Add(UMLI.m_szLayerName, UMLI)
        Next

        Dim alLayersAvail As New ArrayList
        For Each DE As DictionaryEntry In m_htUserMapLayersFound
            Dim UMLI As CUserMapLayerInfo = CType(DE.Value, CUserMapLayerInfo)
            ' This lookup by name is case-sensitive, so a file whose name differs from a listed
            ' layer only in case is offered again.
            If HTsAlreadyInstalled.ContainsKey(UMLI.m_szLayerName) = False Then
                alLayersAvail.Add(UMLI)
            End If
        Next

        If alLayersAvail.Count = 0 Then
            MsgBox("No new layer files found in mapping path.", MsgBoxStyle.Information)
            Return ' ************* RETURN *****************
        End If

        Dim UML_selected As CUserMapLayerInfo = Nothing
        Dim formSelect As New FormCustomerUserMapLayerSelect
        formSelect.m_UserMapLayers = alLayersAvail
        If formSelect.ShowDialog(Me) = DialogResult.OK Then
            UML_selected = formSelect.m_UserMapLayerSelected
        End If

        formSelect.Dispose()
        formSelect = Nothing

        If UML_selected Is Nothing Then
            Return
        End If

        Dim formInfo As New FormCustomerUserMapLayerInfo
        formInfo.m_UserMapLayer = UML_selected
        ' A fresh UserMapLayerData is built from the selected file's info for the info dialog to
        ' fill in.
        formInfo.m_UserMapLayerData = New UserMapLayerData(formInfo.m_UserMapLayer)
        If formInfo.ShowDialog(Me) = DialogResult.OK Then
            HELPER_ListView_UserMapLayers_AddItem(formInfo.m_UserMapLayerData, True)
        End If
        formInfo.Dispose()
        formInfo = Nothing

        ' Icons are recomputed from the new scan, replacing the image index set when the item was
        ' added.
        HELPER_UpdateUserMapLayersListViewIcons()

        For Each CH As ColumnHeader In ListView_UserMapLayers.Columns
            CH.Width = -2
        Next
    End Sub

    ''' <summary>
    ''' Creates the row in column order name, type, colour, label field, and keeps the data object
    ''' in Tag for editing and saving.
    ''' </summary>
    Private Sub HELPER_ListView_UserMapLayers_AddItem(UML As UserMapLayerData, bHaveLayer As Boolean)
        Dim LVI As ListViewItem = ListView_UserMapLayers.Items.Add(UML.m_szLayerName)
        ' Needed so the colour subitem can show its own BackColor; Space(8) gives that subitem
        ' blank text so only the colour shows.
        LVI.UseItemStyleForSubItems = False
        LVI.ImageIndex = CInt(IIf(bHaveLayer, 1, 0))
        LVI.SubItems.Add(UML.m_szLayerType)
        LVI.SubItems.Add(Space(8)).BackColor = UML.m_Color
        LVI.SubItems.Add(UML.m_szLabelAttributeField)
        LVI.Tag = UML
    End Sub

    ''' <summary>
    ''' The layer's file must be found by exact, case-sensitive name in a fresh scan. The info
    ''' dialog receives the same object stored in the row's Tag, so on OK the row is refreshed from
    ''' that Tag.
    ''' </summary>
    Private Sub btnEditUserMapLayer_Click(sender As Object, e As EventArgs) Handles btnEditUserMapLayer.Click
        If ListView_UserMapLayers.SelectedItems.Count <> 1 Then Return

        Dim LVI As ListViewItem = ListView_UserMapLayers.SelectedItems(0)
        Dim UML_data As UserMapLayerData = CType(LVI.Tag, UserMapLayerData)

        Cursor = Cursors.WaitCursor
        m_htUserMapLayersFound = HELPER_FindUserMapLayers(txtUserMapLayersFolder.Text)
        Cursor = Cursors.Default

        If m_htUserMapLayersFound.Count = 0 Then
            MsgBox("No user map layers found in specified path on this computer.", MsgBoxStyle.Information)
            Return ' ************* RETURN *****************
        End If

        Dim UML As CUserMapLayerInfo = Nothing
        Dim UML_target As CUserMapLayerInfo = Nothing
        For Each DE As DictionaryEntry In m_htUserMapLayersFound
            UML = CType(DE.Value, CUserMapLayerInfo)
            If UML.m_szLayerName = UML_data.m_szLayerName Then
                UML_target = UML
                Exit For
            End If
        Next

        If UML_target Is Nothing Then
            MsgBox("Selected map layer not found on this computer.  Unable to edit attributes.", MsgBoxStyle.Information)
            Return
        End If

        Dim formInfo As New FormCustomerUserMapLayerInfo
        formInfo.m_UserMapLayer = UML_target
        formInfo.m_bEditing = True
        formInfo.m_UserMapLayerData = UML_data
        If formInfo.ShowDialog(Me) = DialogResult.OK Then
            HELPER_ListView_UserMapLayers_UpdateItem(LVI)
        End If
        formInfo.Dispose()
        formInfo = Nothing

        HELPER_UpdateUserMapLayersListViewIcons()

        For Each CH As ColumnHeader In ListView_UserMapLayers.Columns
            CH.Width = -2
        Next
    End Sub

    ''' <summary>
    ''' Refreshes only the colour and label-field subitems, at indexes 2 and 3; the name and type
    ''' subitems are left as they are.
    ''' </summary>
    Private Sub HELPER_ListView_UserMapLayers_UpdateItem(LVI As ListViewItem)
        Dim UML As UserMapLayerData = CType(LVI.Tag, UserMapLayerData)
        LVI.UseItemStyleForSubItems = False
        LVI.SubItems(2).BackColor = UML.m_Color
        LVI.SubItems(3).Text = UML.m_szLabelAttributeField
    End Sub

    ''' <summary>
    ''' Found or not found is decided by the item text, which is the layer name, matched
    ''' case-sensitively against the scanned file names.
    ''' </summary>
    Private Sub HELPER_UpdateUserMapLayersListViewIcons()
        For Each LVI As ListViewItem In ListView_UserMapLayers.Items
            If m_htUserMapLayersFound.ContainsKey(LVI.Text) Then
                LVI.ImageIndex = 0 ' Found
            Else
                LVI.ImageIndex = 1 ' Not found
            End If
        Next
    End Sub

    ''' <summary>
    ''' The layer is removed only from the list; the stored slots change when the dialog is saved
    ''' with OK.
    ''' </summary>
    Private Sub btnDeleteUserMapLayer_Click(sender As Object, e As EventArgs) Handles btnDeleteUserMapLayer.Click
        If MsgBox("Remove selected layer?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Ok Then Return

        ListView_UserMapLayers.Items.Remove(ListView_UserMapLayers.SelectedItems(0))
    End Sub

    Private Sub ListView_UserMapLayers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView_UserMapLayers.SelectedIndexChanged
        UpdateUI()
    End Sub

End Class
