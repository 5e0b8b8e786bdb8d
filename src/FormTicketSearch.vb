' A modal ticket-search dialog that edits a TicketSearchCriteria object. On load it fills its
' lists from m_AppData and copies the criteria into the controls. When it closes with OK, it
' copies the controls back into the criteria and validates them, and it cancels the close if
' validation fails. The selected center narrows the type, priority, member and county lists, and
' the selected county narrows the place list. Both m_AppData and m_TicketSearchCriteria must be
' set before the form loads, because Load reads both of them without a null check.
Partial Public Class FormTicketSearch
    ''' <summary>
    ''' InitControls and RefreshControlsForCenter enumerate its collections, so it must be assigned
    ''' before the form is shown.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Load and Reset copy this object into the controls, and an OK close overwrites its fields
    ''' with the control values.
    ''' </summary>
    Public m_TicketSearchCriteria As TicketSearchCriteria = Nothing
    Private m_UserSearchColumnsLastUsed As New ArrayList

    ''' <summary>
    ''' Activated fires every time the form regains focus, so this flag limits the initial focus
    ''' move to the first activation.
    ''' </summary>
    Public m_bActivated As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub FormTicketSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' InitControls must run first, because InitControlData selects a center and checks
        ' ListViewColumns items that only exist after the lists are filled.
        InitControls()
        InitControlData()
    End Sub

    Private Sub FormTicketSearch_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If (m_bActivated = False) Then
            m_bActivated = True
            If (Not txtTicket Is Nothing) Then
                txtTicket.Focus()
            End If
        End If
    End Sub

    Private Sub FormTicketSearch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Only an OK close reads and checks the form. The criteria are overwritten before
        ' validation, so a rejected close still leaves the edited values in the object.
        ' GET_FORM_DATA always returns True, which means only VALIDATE_SEARCH can keep the dialog
        ' open.
        If (Me.DialogResult = DialogResult.OK) Then
            If (Not GET_FORM_DATA()) Then
                e.Cancel = True
                Return
            End If
            If (Not VALIDATE_SEARCH()) Then
                e.Cancel = True
                Return
            End If
        End If
    End Sub

    Private Sub ComboBox_Center_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_Center.SelectedIndexChanged
        ' This also fires when SelectedIndex is set in code, for example from InitControls and
        ' InitControlData, so the dependent lists get filled during load as well.
        RefreshControlsForCenter()
    End Sub

    Private Sub InitControls()
        Panel_GRIDS.BackColor = System.Drawing.SystemColors.Control

        ' Index 0 is LIVE and index 1 is ARCHIVE, and both InitControlData and GET_FORM_DATA
        ' depend on this order.
        ComboBoxDB.Items.Clear()
        ComboBoxDB.Items.Add("LIVE")
        ComboBoxDB.Items.Add("ARCHIVE")

        ' The "<Any>" string sits at index 0, so code that casts items to CTM_Centers must start
        ' at index 1 or check SelectedIndex > 0. A center ID of 0 stands for this entry.
        ComboBox_Center.Items.Add("<Any>")
        Dim customer_center As CCustomer_Centers
        For Each customer_center In m_AppData.m_DATA_CUSTOMER_CENTERS
            Dim center As CTM_Centers = m_AppData.GET_TM_CENTER(customer_center.m_center_id)
            ' Customer centers that GET_TM_CENTER cannot resolve are left out of the list.
            If (Not center Is Nothing) Then
                ComboBox_Center.Items.Add(center)
            End If
        Next
        ' A count of 2 means exactly one real center. It gets preselected and locked, and
        ' InitControlData then skips center selection, so a stored m_nCenterID is ignored.
        If (ComboBox_Center.Items.Count = 2) Then
            ComboBox_Center.SelectedIndex = 1
            ComboBox_Center.Enabled = False
        End If

        Dim ur As CUsers
        For Each ur In m_AppData.m_DATA_USERS
            ComboBox_UpdatedBy.Items.Add(ur.m_account)
        Next
        Dim szFullname As String
        ' Locator and response entries are shown as "code: text". GET_FORM_DATA stores the whole
        ' combined text, not only the code.
        For Each ur In m_AppData.m_DATA_USER_LOCATORS
            szFullname = String.Format("{0}: {1}", ur.m_account, ur.m_name)
            ComboBox_Locator.Items.Add(szFullname)
        Next
        Dim crCode As CCustomer_ResponseCodes
        For Each crCode In m_AppData.m_DATA_CUSTOMER_RESPONSE_CODES
            ComboBox_Response.Items.Add(String.Format("{0}: {1}", crCode.m_response_code, crCode.m_description))
        Next

        Dim lvi As ListViewItem
        Dim col As CTM_Ticket_Columns
        For Each col In m_AppData.m_DATA_TICKET_SEARCH_COLUMNS
            ' These columns never appear as checkable items. The "ticket" and "revision" columns
            ' are still added to the output by GET_FORM_DATA straight from the source list.
            If (col.ColumnName = "loc_address" Or col.ColumnName.Length = 0) Then Continue For
            lvi = ListViewColumns.Items.Add(col.ToString)
            ' InitControlData, which Load calls next, replaces this default with the criteria's
            ' columns.
            lvi.Checked = col.IsDefault
            ' The column object kept in Tag is cast back in InitControlData and GET_FORM_DATA.
            lvi.Tag = col
        Next

    End Sub


    ''' <summary>
    ''' Called on Load and after Reset to copy every criteria field into its control.
    ''' </summary>
    Public Sub InitControlData()
        With (m_TicketSearchCriteria)
            'Live or Archive database
            If (.m_bArchiveSearch = False) Then
                ComboBoxDB.SelectedIndex = 0 'LIVE index
            Else
                ComboBoxDB.SelectedIndex = 1 'ARCHIVE index
            End If
            ' The archive choice is locked when no archive database name is set or when archive
            ' search is turned off.
            If (m_AppData.ArchiveDBNAME.Length = 0) Then
                ComboBoxDB.Enabled = False
            End If
            If (m_AppData.IsEnabled_ArchiveTicketSearch = False) Then
                ComboBoxDB.Enabled = False
            End If

            'Received Date
            CheckBox_Received.Checked = .m_bReceivedDate
            ' DateTimePicker.Value throws if a date falls outside the picker's MinDate..MaxDate
            ' range, so the stored dates must lie within it.
            DateTimePicker_Received_FROM.Value = .m_dtReceivedDate_From
            DateTimePicker_Received_TO.Value = .m_dtReceivedDate_To
            'Work Date
            CheckBox_WorkDate.Checked = .m_bWorkDate
            DateTimePicker_WorkDate_FROM.Value = .m_dtWorkDate_From
            DateTimePicker_WorkDate_TO.Value = .m_dtWorkDate_To
            'Updated
            CheckBox_Updated.Checked = .m_bUpdated
            DateTimePicker_Updated_FROM.Value = .m_dtUpdated_From
            DateTimePicker_Updated_TO.Value = .m_dtUpdated_To
            ComboBox_UpdatedBy.Text = .m_szUpdated_By
            'Center
            If (ComboBox_Center.Enabled) Then
                ' A center ID of 0 means no center filter and selects "<Any>".
                If (.m_nCenterID = 0) Then
                    ComboBox_Center.SelectedIndex = 0 'Any
                Else
                    Dim center As CTM_Centers = Nothing
                    ' The loop starts at 1, because casting the "<Any>" string at index 0 to
                    ' CTM_Centers would throw.
                    For idx As Integer = 1 To ComboBox_Center.Items.Count - 1
                        center = CType(ComboBox_Center.Items(idx), CTM_Centers)
                        If (center.m_center_id = .m_nCenterID) Then
                            ComboBox_Center.SelectedItem = center
                            Exit For
                        End If
                    Next
                End If
            End If
            ' The combos are given text directly, so a value that is not among the list items is
            ' still shown and searched.
            txtTicket.Text = .m_szTicket
            ComboBox_TicketType.Text = .m_szTicketType
            ComboBox_TicketPriority.Text = .m_szTicketPriority
            ComboBox_Member.Text = .m_szMember
            txtGrids1.Text = .m_szGrids1
            txtGrids2.Text = .m_szGrids2
            txtGrids3.Text = .m_szGrids3
            txtGrids4.Text = .m_szGrids4
            ComboBox_Locator.Text = .m_szLocator
            ComboBox_Response.Text = .m_szResponseCode
            ComboBox_County.Text = .m_szCounty
            ComboBox_Place.Text = .m_szPlace
            txtSubdivision.Text = .m_szSubdivision
            txtStreet.Text = .m_szStreet
            txtCompany.Text = .m_szCompany
            txtCaller.Text = .m_szCaller
            txtCallerPhone.Text = .m_szCallerPhone
            txtDoneFor.Text = .m_szDoneFor
            txtLocation.Text = .m_szLocation
            txtWorkType.Text = .m_szWorkType
            Dim col As CTM_Ticket_Columns
            Dim lvi As ListViewItem
            ' Each column item is checked only if the criteria already contains that column.
            For Each lvi In ListViewColumns.Items
                col = CType(lvi.Tag, CTM_Ticket_Columns)
                lvi.Checked = (.ContainsColumn(col))
            Next
        End With
    End Sub

    Private Sub RefreshControlsForCounty()
        ' The place list is cleared first, so clearing the county leaves the place list empty.
        ComboBox_Place.Items.Clear()
        If (ComboBox_County.SelectedItem Is Nothing) Then Return
        Dim county As CCounties = CType(ComboBox_County.SelectedItem, CCounties)
        Dim place As CPlaces
        For Each place In m_AppData.m_DATA_PLACES
            ' Places are matched on both state and county code, because the county code alone may
            ' repeat across states.
            If (place.m_st = county.m_st And place.m_co = county.m_co) Then
                ComboBox_Place.Items.Add(place)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the type, priority, member and county lists for the selected center. With
    ''' "&lt;Any&gt;" or no selection, nCenterID stays 0 and szState stays "", so every entry passes
    ''' the filters.
    ''' </summary>
    Private Sub RefreshControlsForCenter()
        Dim szState As String = ""
        Dim nCenterID As Integer = 0
        Dim arrTypes As ArrayList
        Dim center As CTM_Centers = Nothing

        If (ComboBox_Center.SelectedIndex > 0) Then
            center = CType(ComboBox_Center.SelectedItem, CTM_Centers)
            nCenterID = center.m_center_id
            szState = center.m_state
        End If

        'Types
        ComboBox_TicketType.Items.Clear()
        ' arrTypes records the strings already added, so a type defined by several centers appears
        ' only once when "<Any>" is selected. It is cleared and reused for priorities.
        arrTypes = New ArrayList(32)
        Dim ttype As CTM_Center_Ticket_Types
        For Each ttype In m_AppData.m_DATA_TICKET_TYPES
            If (nCenterID = 0 Or ttype.m_center_id = nCenterID) Then
                If (CMUtility.IsStringInArrayList(ttype.m_type, arrTypes) = False) Then
                    arrTypes.Add(ttype.m_type)
                    ComboBox_TicketType.Items.Add(ttype.m_type)
                End If
            End If
        Next
        'Priorities
        ComboBox_TicketPriority.Items.Clear()
        arrTypes.Clear()
        Dim tpriority As CTM_Center_Ticket_Priorities
        For Each tpriority In m_AppData.m_DATA_TICKET_PRIORITIES
            If (nCenterID = 0 Or tpriority.m_center_id = nCenterID) Then
                If (CMUtility.IsStringInArrayList(tpriority.m_priority, arrTypes) = False) Then
                    arrTypes.Add(tpriority.m_priority)
                    ComboBox_TicketPriority.Items.Add(tpriority.m_priority)
                End If
            End If
        Next

        'Members
        ComboBox_Member.Items.Clear()
        ' Member codes are not deduplicated, so with "<Any>" the same code can appear once per
        ' center.
        Dim mc As CCustomer_MemberCodes
        For Each mc In m_AppData.m_DATA_CUSTOMER_MEMBER_CODES
            If (nCenterID = 0 Or mc.m_center_id = nCenterID) Then
                ComboBox_Member.Items.Add(mc)
            End If
        Next

        'Counties
        ComboBox_County.Items.Clear()
        Dim county As CCounties
        For Each county In m_AppData.m_DATA_COUNTIES
            ' Counties are filtered by the center's state, not by its ID.
            If (szState = "" Or szState = county.m_state) Then
                ComboBox_County.Items.Add(county)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Checks the criteria rather than the controls, so it must run after GET_FORM_DATA. It shows a
    ''' message and returns False at the first failed rule.
    ''' </summary>
    Private Function VALIDATE_SEARCH() As Boolean

        With (m_TicketSearchCriteria)
            'Received
            Dim nMaxDateRange As Integer = 93 'days
            If (.m_bReceivedDate) Then
                If (.m_dtReceivedDate_From > .m_dtReceivedDate_To) Then
                    MsgBox("Invalid Received Date Range: From Date is later than the To Date.", MsgBoxStyle.Exclamation, Nothing)
                    Return False
                End If
                If (.m_dtReceivedDate_To.Subtract(.m_dtReceivedDate_From).TotalDays > nMaxDateRange) Then
                    MsgBox(String.Format("Invalid Received Date Range: Maxmimum range of {0} days exceeded.", nMaxDateRange), MsgBoxStyle.Exclamation, Nothing)
                    Return False
                End If
            End If
            'Work.
            If (.m_bWorkDate) Then
                If (.m_dtWorkDate_From > .m_dtWorkDate_To) Then
                    MsgBox("Invalid Work Date Range: From Date is later than the To Date.", MsgBoxStyle.Exclamation, Nothing)
                    Return False
                End If
                If (.m_dtWorkDate_To.Subtract(.m_dtWorkDate_From).TotalDays > nMaxDateRange) Then
                    MsgBox(String.Format("Invalid Work Date Range: Maxmimum range of {0} days exceeded.", nMaxDateRange), MsgBoxStyle.Exclamation, Nothing)
                    Return False
                End If
            End If
            'Updated
            If (.m_bUpdated) Then
                If (.m_dtUpdated_From > .m_dtUpdated_To) Then
                    MsgBox("Invalid Updated Date Range: From Date is later than the To Date.", MsgBoxStyle.Exclamation, Nothing)
                    Return False
                End If
                If (.m_dtUpdated_To.Subtract(.m_dtUpdated_From).TotalDays > nMaxDateRange) Then
                    MsgBox(String.Format("Invalid Updated Range: Maxmimum range of {0} days exceeded.", nMaxDateRange), MsgBoxStyle.Exclamation, Nothing)
                    Return False
                End If
            End If
            ' A ticket number on its own is enough. Without one, at least one date range must be
            ' enabled.
            If (.m_bReceivedDate = False And .m_bWorkDate = False And .m_bUpdated = False) Then
                If (.m_szTicket.Length = 0) Then
                    MsgBox("You must specify a Ticket Number or use a date range (Received, Work Date, or Updated).", MsgBoxStyle.Information, Nothing)
                    Return False
                End If
            End If
            ' GET_FORM_DATA always adds any "ticket" and "revision" columns from the source list,
            ' so this check fails only when the source has neither of them and no item is checked.
            If (.m_COLUMNS.Count = 0) Then
                MsgBox("No Output Columns specified for search.  Specify one or more output columns.", MsgBoxStyle.Exclamation, Nothing)
                Return False
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Copies every control into the criteria and trims the text values. The dates are stored even
    ''' when their checkbox is unchecked.
    ''' </summary>
    Private Function GET_FORM_DATA() As Boolean
        With (m_TicketSearchCriteria)
            'Live or Archive database
            If (ComboBoxDB.SelectedIndex = 1) Then '0=Live, 1=Archive
                .m_bArchiveSearch = True
            Else
                .m_bArchiveSearch = False
            End If

            ' "<Any>" at index 0 and no selection at -1 both store 0.
            If (ComboBox_Center.SelectedIndex > 0) Then
                Dim center As CTM_Centers = CType(ComboBox_Center.SelectedItem, CTM_Centers)
                .m_nCenterID = center.m_center_id
            Else
                .m_nCenterID = 0
            End If

            'Received
            .m_bReceivedDate = CheckBox_Received.Checked
            Dim dt As Date = DateTimePicker_Received_FROM.Value
            ' The From time is truncated to midnight and the To time is set to 23:59:59, so both
            ' end days are included in full. For example, picking 14:30 on both pickers gives a
            ' range of nearly one whole day, not zero.
            .m_dtReceivedDate_From = New Date(dt.Year, dt.Month, dt.Day, 0, 0, 0)
            dt = DateTimePicker_Received_TO.Value
            .m_dtReceivedDate_To = New Date(dt.Year, dt.Month, dt.Day, 23, 59, 59)
            'Work Date
            .m_bWorkDate = CheckBox_WorkDate.Checked
            dt = DateTimePicker_WorkDate_FROM.Value
            .m_dtWorkDate_From = New Date(dt.Year, dt.Month, dt.Day, 0, 0, 0)
            dt = DateTimePicker_WorkDate_TO.Value
            .m_dtWorkDate_To = New Date(dt.Year, dt.Month, dt.Day, 23, 59, 59)
            'Updated
            .m_bUpdated = CheckBox_Updated.Checked
            dt = DateTimePicker_Updated_FROM.Value
            .m_dtUpdated_From = New Date(dt.Year, dt.Month, dt.Day, 0, 0, 0)
            dt = DateTimePicker_Updated_TO.Value
            .m_dtUpdated_To = New Date(dt.Year, dt.Month, dt.Day, 23, 59, 59)
            .m_szUpdated_By = ComboBox_UpdatedBy.Text.Trim

            .m_szTicket = txtTicket.Text.Trim
            .m_szTicketType = ComboBox_TicketType.Text.Trim
            .m_szTicketPriority = ComboBox_TicketPriority.Text.Trim
            .m_szMember = ComboBox_Member.Text.Trim
            .m_szGrids1 = txtGrids1.Text.Trim
            .m_szGrids2 = txtGrids2.Text.Trim
            .m_szGrids3 = txtGrids3.Text.Trim
            .m_szGrids4 = txtGrids4.Text.Trim
            .m_szLocator = ComboBox_Locator.Text.Trim
            .m_szResponseCode = ComboBox_Response.Text.Trim
            'Locations
            .m_szCounty = ComboBox_County.Text.Trim
            .m_szPlace = ComboBox_Place.Text.Trim
            .m_szSubdivision = txtSubdivision.Text.Trim
            .m_szStreet = txtStreet.Text.Trim
            .m_szCompany = txtCompany.Text.Trim
            .m_szCaller = txtCaller.Text.Trim
            .m_szCallerPhone = txtCallerPhone.Text.Trim
            .m_szDoneFor = txtDoneFor.Text.Trim
            .m_szWorkType = txtWorkType.Text.Trim
            .m_szLocation = txtLocation.Text.Trim

            'Col output columns
            Dim col As CTM_Ticket_Columns
            ' The list is rebuilt on every OK. "ticket" and "revision" come first in source order
            ' whether or not they are checked, followed by the other checked columns in list
            ' order.
            .m_COLUMNS.Clear()
            'Add "ticket" and "revision" first
            For Each col In m_AppData.m_DATA_TICKET_SEARCH_COLUMNS
                If (col.ColumnName = "ticket" Or col.ColumnName = "revision") Then
                    .m_COLUMNS.Add(col)
                End If
            Next

            For Each lvi As ListViewItem In ListViewColumns.Items
                col = CType(lvi.Tag, CTM_Ticket_Columns)
                ' Skipping these two names keeps them from being added twice when they are also
                ' checked in the list.
                If (lvi.Checked AndAlso col.ColumnName <> "ticket" AndAlso col.ColumnName <> "revision") Then
                    .m_COLUMNS.Add(lvi.Tag)
                End If
            Next
        End With
        Return True
    End Function

    ''' <summary>
    ''' Checks every output column.
    ''' </summary>
    Private Sub btnCheckAllColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckAllColumns.Click
        Dim lvi As ListViewItem
        For Each lvi In ListViewColumns.Items
            lvi.Checked = True
        Next
    End Sub
    ''' <summary>
    ''' Unchecks every output column. Closing with OK then leaves only "ticket" and "revision" in
    ''' the output.
    ''' </summary>
    Private Sub btnUnCheckAllColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnCheckAllColumns.Click
        Dim lvi As ListViewItem
        For Each lvi In ListViewColumns.Items
            lvi.Checked = False
        Next
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' A Cancel answer leaves the criteria and the controls unchanged.
        If (MsgBox("Reset Search Form?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Cancel) Then
            Return
        End If
        ' InitControlData then redraws the controls from the cleared criteria, so its dates must
        ' still fit the pickers' ranges.
        m_TicketSearchCriteria.Clear(Nothing, Nothing)
        InitControlData()
        txtTicket.Focus()
    End Sub


    Private Sub CheckBox_Received_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_Received.CheckedChanged
        ' The pickers follow the checkbox. Setting Checked in InitControlData raises this event
        ' only when the value actually changes.
        DateTimePicker_Received_FROM.Enabled = CheckBox_Received.Checked
        DateTimePicker_Received_TO.Enabled = CheckBox_Received.Checked
    End Sub

    Private Sub CheckBox_WorkDate_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_WorkDate.CheckedChanged
        DateTimePicker_WorkDate_FROM.Enabled = CheckBox_WorkDate.Checked
        DateTimePicker_WorkDate_TO.Enabled = CheckBox_WorkDate.Checked
    End Sub

    Private Sub CheckBox_Updated_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_Updated.CheckedChanged
        DateTimePicker_Updated_FROM.Enabled = CheckBox_Updated.Checked
        DateTimePicker_Updated_TO.Enabled = CheckBox_Updated.Checked
    End Sub

    Private Sub ComboBox_County_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_County.SelectedIndexChanged
        ' Selecting a county rebuilds the place list to show only that county's places.
        RefreshControlsForCounty()
    End Sub
End Class
