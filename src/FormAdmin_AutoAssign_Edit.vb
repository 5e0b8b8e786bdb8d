Option Strict On
Option Explicit On 

''' <summary>
''' Edits one auto-assign rule held in m_AA, either a new one or one supplied by the caller. On load
''' the form fills its lists from m_AppData, then selects values from the rule in edit mode or sets
''' defaults in add mode. Selection changes cascade: a call center choice rebuilds member codes,
''' states, counties, ticket types and priorities; a state choice rebuilds counties; a county choice
''' rebuilds places. Most filter combos keep a "&lt;Any&gt;" placeholder at index 0, which maps to
''' 0, -1 or an empty string in the rule. Closing with OK copies the controls into m_AA and runs an
''' insert or update procedure, and either step failing keeps the form open.
''' </summary>
Public Class FormAdmin_AutoAssign_Edit

    ''' <summary>
    ''' Must be set by the caller before the form loads, because every list and both database calls
    ''' read from it.
    ''' </summary>
    Public m_AppData As AppData
    Public m_Mode As DialogMode = DialogMode.ModeAddNew
    ''' <summary>
    ''' In edit mode the caller must supply this, since InitControlData reads its fields; in add
    ''' mode it is created on load if still Nothing.
    ''' </summary>
    Public m_AA As CAutoAssign

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub FormAdmin_AutoAssign_Edit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A rule passed in for add mode is kept, so a caller can pre-fill fields; only a missing
        ' one is replaced by a blank rule for the current CID.
        If m_Mode = DialogMode.ModeAddNew AndAlso m_AA Is Nothing Then
            m_AA = New CAutoAssign
            m_AA.m_cid = m_AppData.CID
        End If
        ' Order matters: the selections made in InitControlData search lists that InitControls
        ' must already have filled.
        InitControls()
        InitControlData()
        UpdateUI()
    End Sub

    Private Sub InitControls()

        Dim locator As CUsers
        For Each locator In m_AppData.m_DATA_USER_LOCATORS
            ComboBoxLocator.Items.Add(locator)
        Next

        Dim TMCenter As CCustomer_Centers
        ' Index 0 is a placeholder string, so later code treats only SelectedIndex > 0 as a real
        ' center and casts that item to CTM_Centers, which is what GET_TM_CENTER must return for
        ' the cast to hold.
        ComboBoxCallCenter.Items.Add("<Any Center>")
        For Each TMCenter In m_AppData.m_DATA_CUSTOMER_CENTERS
            ComboBoxCallCenter.Items.Add(m_AppData.GET_TM_CENTER(TMCenter.m_center_id))
        Next

        Dim AreaGroup As CCustomer_LocalAreas
        ComboBoxLocalArea.Items.Add("<Any Local Area>")
        For Each AreaGroup In m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS
            ComboBoxLocalArea.Items.Add(AreaGroup)
        Next

        ' The index order (0 any, 1 Y, 2 N) is relied on by both InitControlData and
        ' GET_FORM_DATA.
        ComboBoxMeet.Items.Add("<Any>")
        ComboBoxMeet.Items.Add("Y")
        ComboBoxMeet.Items.Add("N")
        ComboBoxMeet.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the county list for the chosen state, or for the chosen center's state, or for all
    ''' customer states, and then tries to keep the county that was selected before the rebuild.
    ''' </summary>
    Private Sub REFRESH_COUNTIES()
        Dim county As CCounties
        Dim selected_county As CCounties = Nothing
        If ComboBoxCounty.SelectedIndex > 0 Then
            selected_county = CType(ComboBoxCounty.SelectedItem, CCounties)
        End If

        Dim state_name As String = ""
        ' A two-character text means a real state code; the "<Any>" placeholder is five
        ' characters, so it falls through to the center's state. For example, state "<Any>" with a
        ' center whose m_state is "TX" lists only TX counties.
        If ComboBoxState.Text.Length = 2 Then
            state_name = ComboBoxState.Text
        Else
            If ComboBoxCallCenter.SelectedIndex > 0 Then
                Dim center As CTM_Centers = CType(ComboBoxCallCenter.SelectedItem, CTM_Centers)
                state_name = center.m_state
            End If
        End If

        ComboBoxCounty.Items.Clear()
        ComboBoxCounty.Items.Add("<Any>")

        If state_name.Length = 2 Then
            For Each county In m_AppData.m_DATA_COUNTIES
                If county.m_state = state_name Then
                    ComboBoxCounty.Items.Add(county)
                End If
            Next
        Else
            ' If no state selected then just show the counties for the valid states
            Dim states As ArrayList = m_AppData.GET_CUSTOMER_STATES(AppData.GetStatesFormat.FormatCStates)
            ' Built as a lookup set of state codes; Hashtable.Add throws on a repeated key, so the
            ' state list must not hold two entries with the same code.
            Dim htStates As Hashtable = New Hashtable(states.Count + 1)
            Dim state As CStates
            For Each state In states
                htStates.Add(state.m_state, state)
            Next
            For Each county In m_AppData.m_DATA_COUNTIES
                If htStates.ContainsKey(county.m_state) Then
                    ComboBoxCounty.Items.Add(county)
                End If
            Next
        End If

        Dim i As Integer
        Dim bFound As Boolean = False
        If Not selected_county Is Nothing Then
            ' The loop starts at 1 to skip the placeholder string, which would fail the cast to
            ' CCounties.
            For i = 1 To ComboBoxCounty.Items.Count - 1
                county = CType(ComboBoxCounty.Items(i), CCounties)
                If county.Identical(selected_county) Then
                    bFound = True
                    ComboBoxCounty.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
        ' Falling back to "<Any>" also raises the county change event, so the place list is
        ' cleared to match.
        If Not bFound Then
            ComboBoxCounty.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Refills the ticket type and priority lists with the distinct values for the selected center,
    ''' or for every center when none is selected (nCenterID stays 0).
    ''' </summary>
    Private Sub RefreshControlsForCenter()
        Dim nCenterID As Integer = 0
        Dim strState As String = ""
        Dim center As CTM_Centers = Nothing
        If ComboBoxCallCenter.SelectedIndex > 0 Then
            center = CType(ComboBoxCallCenter.SelectedItem, CTM_Centers)
            nCenterID = center.m_center_id
            strState = center.m_state
        End If

        ' Populate TYPE combo
        ComboBoxType.Items.Clear()
        Dim List As New ArrayList(32)
        Dim TicketType As CTM_Center_Ticket_Types
        For Each TicketType In m_AppData.m_DATA_TICKET_TYPES
            ' The List copy removes duplicates, so a type defined by several centers appears once;
            ' for example, two centers each defining "NORMAL" with center 0 give one "NORMAL"
            ' item.
            If (nCenterID = 0 Or TicketType.m_center_id = nCenterID) AndAlso (Not CMUtility.IsStringInArrayList(TicketType.m_type, List)) Then
                List.Add(TicketType.m_type)
                ComboBoxType.Items.Add(TicketType.m_type)
            End If
        Next

        ' Populate PRIORITY combo
        ComboBoxPriority.Items.Clear()
        ' Reused for priorities after clearing, so duplicates are judged separately from types.
        List.Clear()
        Dim TicketPriority As CTM_Center_Ticket_Priorities
        For Each TicketPriority In m_AppData.m_DATA_TICKET_PRIORITIES
            If (nCenterID = 0 Or TicketPriority.m_center_id = nCenterID) AndAlso (Not CMUtility.IsStringInArrayList(TicketPriority.m_priority, List)) Then
                List.Add(TicketPriority.m_priority)
                ComboBoxPriority.Items.Add(TicketPriority.m_priority)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds member codes for the selected center, or for all centers with "&lt;Any&gt;"
    ''' selected, and then reselects the previous code if it is still present.
    ''' </summary>
    Private Sub REFRESH_MEMBER_CODES()
        Dim member_code As CCustomer_MemberCodes
        Dim selected_member As CCustomer_MemberCodes = Nothing
        If ComboBoxMemberCode.SelectedIndex > 0 Then
            selected_member = CType(ComboBoxMemberCode.SelectedItem, CCustomer_MemberCodes)
        End If

        Dim center As CTM_Centers = Nothing
        If ComboBoxCallCenter.SelectedIndex > 0 Then
            center = CType(ComboBoxCallCenter.SelectedItem, CTM_Centers)
        End If

        ComboBoxMemberCode.Items.Clear()
        ComboBoxMemberCode.Items.Add("<Any>")
        If center Is Nothing Then
            ' No call center selected, populate all member codes for all call centers
            For Each member_code In m_AppData.m_DATA_CUSTOMER_MEMBER_CODES
                ComboBoxMemberCode.Items.Add(member_code)
            Next
        Else
            ' Populate only with member codes for this call center
            For Each member_code In m_AppData.m_DATA_CUSTOMER_MEMBER_CODES
                If member_code.m_center_id = center.m_center_id Then
                    ComboBoxMemberCode.Items.Add(member_code)
                End If
            Next
        End If

        Dim i As Integer
        Dim bFound As Boolean = False
        If Not selected_member Is Nothing Then
            ' Starts at 1 to skip the "<Any>" placeholder before casting.
            For i = 1 To ComboBoxMemberCode.Items.Count - 1
                member_code = CType(ComboBoxMemberCode.Items(i), CCustomer_MemberCodes)
                If member_code.Identical(selected_member) Then
                    bFound = True
                    ComboBoxMemberCode.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
        ' A code that belongs to another center is dropped here, so the selection returns to
        ' "<Any>".
        If Not bFound Then
            ComboBoxMemberCode.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' With a center selected, only that center's state is offered; with none, every customer state
    ''' is offered.
    ''' </summary>
    Private Sub REFRESH_STATES()
        Dim i As Integer
        Dim state As CStates
        Dim selected_state As CStates = Nothing
        If ComboBoxState.SelectedIndex > 0 Then
            selected_state = CType(ComboBoxState.SelectedItem, CStates)
        End If

        ComboBoxState.Items.Clear()
        ComboBoxState.Items.Add("<Any>")

        Dim center As CTM_Centers = Nothing
        If ComboBoxCallCenter.SelectedIndex > 0 Then
            center = CType(ComboBoxCallCenter.SelectedItem, CTM_Centers)
        End If

        If center Is Nothing Then
            'No call center selected.  Populate ALL allowed states
            Dim states As ArrayList = m_AppData.GET_CUSTOMER_STATES(AppData.GetStatesFormat.FormatCStates)
            For Each state In states
                ComboBoxState.Items.Add(state)
            Next
        Else
            ' Only add the states for the call center selected
            state = m_AppData.GET_STATE(center.m_state)
            ' If the center's state is unknown to GET_STATE, the list holds only "<Any>".
            If Not state Is Nothing Then
                ComboBoxState.Items.Add(state)
            End If
        End If

        Dim bFound As Boolean = False
        If Not selected_state Is Nothing Then
            ' Identical decides whether the earlier state survives the rebuild; otherwise index 0
            ' is chosen.
            For i = 1 To ComboBoxState.Items.Count - 1
                state = CType(ComboBoxState.Items(i), CStates)
                If state.Identical(selected_state) Then
                    bFound = True
                    ComboBoxState.SelectedIndex = i
                    Exit For
                End If
            Next
        End If
        ' Setting the index raises the state change event, which rebuilds the counties.
        If Not bFound Then
            ComboBoxState.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' In edit mode, copies the rule into the controls; the center is selected first because its
    ''' change event repopulates member codes, states and counties before those lists are searched.
    ''' </summary>
    Private Sub InitControlData()
        Dim center As CTM_Centers
        Dim state As CStates
        Dim county As CCounties

        If m_Mode = DialogMode.ModeEditExisting Then
            ' Select the locator
            Dim bFound As Boolean = False
            Dim locator As CUsers
            For Each locator In ComboBoxLocator.Items
                ' Accounts are matched without regard to case; an unknown account only warns and
                ' leaves no locator selected, which GET_FORM_DATA will later reject.
                If String.Compare(m_AA.m_account, locator.m_account, True) = 0 Then
                    ComboBoxLocator.SelectedItem = locator
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then
                MsgBox(String.Format("WARNING: Unknown Locator account: {0}", m_AA.m_account), MsgBoxStyle.Exclamation)
            End If

            ' Weight
            If m_AA.m_weight < 1 Then m_AA.m_weight = 1
            If m_AA.m_weight > 10000 Then m_AA.m_weight = 10000
            NumericUpDownWeight.Value = CType(m_AA.m_weight, Decimal)

            ' Determine Call Center to select (we may need this before we select the Local Area)
            bFound = False
            Dim i As Integer
            ' A center id of 0 is the rule's encoding for any center, matching what GET_FORM_DATA
            ' writes back.
            If m_AA.m_center_id = 0 Then
                ' Setting the index raises the center change event, which refreshes the dependent
                ' lists used below.
                ComboBoxCallCenter.SelectedIndex = 0
            Else
                For i = 1 To ComboBoxCallCenter.Items.Count - 1
                    center = CType(ComboBoxCallCenter.Items(i), CTM_Centers)
                    If center.m_center_id = m_AA.m_center_id Then
                        ComboBoxCallCenter.SelectedIndex = i
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    MsgBox(String.Format("WARNING: Unknown Call Center (ID={0})", m_AA.m_center_id), MsgBoxStyle.Exclamation)
                End If
            End If

            ' Determine Local Area to select
            bFound = False
            Dim localarea As CCustomer_LocalAreas
            Select Case m_AA.m_area_id
                ' An area id of -1 is the encoding for any local area, matching GET_FORM_DATA.
                Case -1 ' <ANY>
                    ComboBoxLocalArea.SelectedIndex = 0
                Case Else
                    For i = 1 To ComboBoxLocalArea.Items.Count - 1
                        localarea = CType(ComboBoxLocalArea.Items(i), CCustomer_LocalAreas)
                        If localarea.m_area_id = m_AA.m_area_id Then
                            ComboBoxLocalArea.SelectedIndex = i
                            bFound = True
                            Exit For
                        End If
                    Next
                    If Not bFound Then
                        MsgBox(String.Format("WARNING: Unknown Local Area (ID={0})", m_AA.m_area_id), MsgBoxStyle.Exclamation)
                    End If
            End Select

            ' Determine Member Code to select
            If m_AA.m_member_code.Length > 0 Then
                bFound = False
                Dim member As CCustomer_MemberCodes
                For i = 1 To ComboBoxMemberCode.Items.Count - 1
                    member = CType(ComboBoxMemberCode.Items(i), CCustomer_MemberCodes)
                    If String.Compare(member.m_member_code, m_AA.m_member_code, True) = 0 Then
                        ComboBoxMemberCode.SelectedIndex = i
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    MsgBox(String.Format("WARNING: Member Code '{0}' not found in member list", m_AA.m_member_code), MsgBoxStyle.Exclamation)
                End If
            End If

            ' Determine State to select
            If m_AA.m_state.Length > 0 Then
                bFound = False
                For i = 1 To ComboBoxState.Items.Count - 1
                    state = CType(ComboBoxState.Items(i), CStates)
                    If String.Compare(state.m_state, m_AA.m_state, True) = 0 Then
                        ' Selecting the state raises its change event, so the county list is
                        ' rebuilt for this state before the county search below.
                        ComboBoxState.SelectedIndex = i
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    MsgBox(String.Format("WARNING: State '{0}' not found", m_AA.m_state), MsgBoxStyle.Exclamation)
                End If
            End If

            ' Determine County to select
            If m_AA.m_county.Length > 0 Then
                bFound = False
                For i = 1 To ComboBoxCounty.Items.Count - 1
                    county = CType(ComboBoxCounty.Items(i), CCounties)
                    If String.Compare(county.m_county, m_AA.m_county, True) = 0 Then
                        ' Selecting the county raises its change event, which fills the place list
                        ' before the place text is set.
                        ComboBoxCounty.SelectedIndex = i
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    MsgBox(String.Format("WARNING: County '{0}' not found", m_AA.m_county), MsgBoxStyle.Exclamation)
                End If
            End If

            ' Place, type and priority are set through Text, so a stored value not present in the
            ' list is still shown and saved back unchanged.
            ComboBoxPlace.Text = m_AA.m_place
            txtSubdivision.Text = m_AA.m_subdivision
            txtStreet.Text = m_AA.m_street
            txtKeyword.Text = m_AA.m_keyword
            ComboBoxType.Text = m_AA.m_ticket_type
            ComboBoxPriority.Text = m_AA.m_ticket_priority

            Dim meet As String = m_AA.m_meet
            ' Lower-case values are accepted here, though GET_FORM_DATA always writes upper case.
            If meet = "N" OrElse meet = "n" Then
                ComboBoxMeet.SelectedIndex = 2
            ElseIf meet = "Y" OrElse meet = "y" Then
                ComboBoxMeet.SelectedIndex = 1
            Else
                ComboBoxMeet.SelectedIndex = 0
            End If
        Else
            ' The following settings will be defaults for a New rule, but can be changed by the user.

            ' If there is only 1 locator then select it automatically for them
            If ComboBoxLocator.Items.Count = 1 Then
                ComboBoxLocator.SelectedIndex = 0
            End If

            ' NOTE: These indices direclty related to population code in InitControls function
            ' Default to first Call Center item which will always be the <Any Center> item
            If ComboBoxCallCenter.Items.Count = 2 Then
                ComboBoxCallCenter.SelectedIndex = 1 'Select the only call center for them
            Else
                ComboBoxCallCenter.SelectedIndex = 0
            End If
            ComboBoxLocalArea.SelectedIndex = 0 ' Default to first LA item which will always be the <ANY> item. This control may be disabled.
            ComboBoxMemberCode.SelectedIndex = 0 ' Default to first MC item which will always be the <ANY> item
            ComboBoxState.SelectedIndex = 0 ' Default to first State item which will always be the <ANY> item
            ' Guarded because the county list may be empty if no refresh has filled it yet.
            If ComboBoxCounty.Items.Count > 0 Then ComboBoxCounty.SelectedIndex = 0 ' Let them select the County instead
        End If
    End Sub

    Private Sub UpdateUI()
    End Sub

    Private Sub ComboBoxState_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxState.SelectedIndexChanged
        REFRESH_COUNTIES()
    End Sub

    ''' <summary>
    ''' States are refreshed before counties because REFRESH_COUNTIES reads ComboBoxState.Text; the
    ''' state refresh may also raise its own change event, so counties can be rebuilt twice.
    ''' </summary>
    Private Sub ComboBoxCallCenter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCallCenter.SelectedIndexChanged
        REFRESH_MEMBER_CODES()
        REFRESH_STATES()
        REFRESH_COUNTIES()
        ' Called last so the type and priority lists reflect the new center.
        RefreshControlsForCenter()
    End Sub

    Private Sub FormAdmin_AutoAssign_Edit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Only an OK result saves; cancelling closes without touching the database.
        If Me.DialogResult = DialogResult.OK Then
            If Not GET_FORM_DATA() Then
                ' Cancelling the close keeps the dialog open with the user's input so they can
                ' correct it.
                e.Cancel = True
                Exit Sub
            End If
            If Not POST_FORM_DATA() Then
                e.Cancel = True
                Exit Sub
            End If

        End If
    End Sub

    ''' <summary>
    ''' Copies the controls into m_AA and returns False only when no locator is selected;
    ''' placeholder choices become center 0, area -1 or empty strings.
    ''' </summary>
    Private Function GET_FORM_DATA() As Boolean
        m_AA.m_cid = m_AppData.CID
        If ComboBoxLocator.SelectedItem Is Nothing Then
            MsgBox("Locator has not been selected.", MsgBoxStyle.Information)
            Return False
        Else
            Dim locator As CUsers = CType(ComboBoxLocator.SelectedItem, CUsers)
            m_AA.m_account = locator.m_account
        End If

        ' The spinner value is converted to a whole number for the rule's integer weight.
        m_AA.m_weight = Decimal.ToInt32(NumericUpDownWeight.Value)

        If ComboBoxCallCenter.SelectedIndex > 0 Then
            Dim center As CTM_Centers = CType(ComboBoxCallCenter.SelectedItem, CTM_Centers)
            m_AA.m_center_id = center.m_center_id
        Else
            m_AA.m_center_id = 0
        End If

        If ComboBoxLocalArea.SelectedIndex > 0 Then
            Dim locarea As CCustomer_LocalAreas = CType(ComboBoxLocalArea.SelectedItem, CCustomer_LocalAreas)
            m_AA.m_area_id = locarea.m_area_id
        Else
            m_AA.m_area_id = -1
        End If

        If ComboBoxMemberCode.SelectedIndex > 0 Then
            Dim mcode As CCustomer_MemberCodes = CType(ComboBoxMemberCode.SelectedItem, CCustomer_MemberCodes)
            m_AA.m_member_code = mcode.m_member_code
        Else
            m_AA.m_member_code = ""
        End If

        If ComboBoxState.SelectedIndex > 0 Then
            Dim cstate As CStates = CType(ComboBoxState.SelectedItem, CStates)
            m_AA.m_state = cstate.m_state
        Else
            m_AA.m_state = ""
        End If

        If ComboBoxCounty.SelectedIndex > 0 Then
            Dim cc As CCounties = CType(ComboBoxCounty.SelectedItem, CCounties)
            ' County, priority and type are stored trimmed and upper-cased; for example, a
            ' priority typed as " high " is stored as "HIGH".
            m_AA.m_county = cc.m_county.ToUpper
        Else
            m_AA.m_county = ""
        End If

        m_AA.m_place = ComboBoxPlace.Text.Trim
        m_AA.m_subdivision = txtSubdivision.Text.Trim
        m_AA.m_street = txtStreet.Text.Trim
        m_AA.m_keyword = txtKeyword.Text.Trim
        m_AA.m_ticket_priority = ComboBoxPriority.Text.Trim.ToUpper
        m_AA.m_ticket_type = ComboBoxType.Text.Trim.ToUpper

        If ComboBoxMeet.SelectedIndex = 1 Then
            m_AA.m_meet = "Y"
        ElseIf ComboBoxMeet.SelectedIndex = 2 Then
            m_AA.m_meet = "N"
        Else
            m_AA.m_meet = ""
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs the insert or update procedure for m_AA depending on m_Mode, and shows the returned
    ''' error and returns False on failure.
    ''' </summary>
    Private Function POST_FORM_DATA() As Boolean
        Dim bSuccess As Boolean
        Dim strError As String = Nothing
        Dim strUser As String = m_AppData.ServerUsername
        ' The user name is placed inside single quotes in the SQL text, so each quote is doubled;
        ' for example, a'b becomes a''b.
        If Not strUser Is Nothing Then strUser = strUser.Replace("'", "''")
        If m_Mode = DialogMode.ModeAddNew Then
            Dim NEW_ID As Integer
            ' The rule's own values are formatted by CAutoAssign and appended after the CID and
            ' user name.
            Dim SQL As String = String.Format("EXEC WTM_AutoAssign_INSERT {0}, '{1}', {2}", m_AppData.CID, strUser, m_AA.GET_SQL_VALUES_FOR_INSERT)
            ' NEW_ID receives the id of the inserted row, which is stored on the rule only when
            ' the call succeeds.
            bSuccess = m_AppData.WTM_EXEC_RET_ID(SQL, False, "Adding Rule", Me, NEW_ID, strError)
            If bSuccess Then
                m_AA.m_id = NEW_ID
                ' The audit fields are filled locally with the client clock and server user name,
                ' so the caller can show the new rule without reloading it.
                m_AA.m_created = Now()
                m_AA.m_created_by = m_AppData.ServerUsername
                m_AA.m_updated = Now()
                m_AA.m_updated_by = m_AppData.ServerUsername
            End If
        Else
            Dim SQL As String = String.Format("EXEC WTM_AutoAssign_UPDATE {0}, '{1}', {2}", m_AppData.CID, strUser, m_AA.GET_SQL_VALUES_FOR_UPDATE)
            bSuccess = m_AppData.WTM_EXEC(SQL, False, "Updating Rule", Me, strError)
        End If

        If Not bSuccess Then
            ' strError is filled by the exec helper when the call fails.
            MsgBox(strError, MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

    Private Sub ComboBoxCounty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCounty.SelectedIndexChanged
        RefreshControlsForCounty()
    End Sub

    ''' <summary>
    ''' Clears the place list first, so with no county or the "&lt;Any&gt;" county the list stays
    ''' empty.
    ''' </summary>
    Private Sub RefreshControlsForCounty()

        ComboBoxPlace.Items.Clear()

        If ComboBoxCounty.SelectedItem Is Nothing Then
            Exit Sub
        End If

        If ComboBoxCounty.SelectedIndex = 0 Then Exit Sub

        Dim CountySelected As CCounties = CType(ComboBoxCounty.SelectedItem, CCounties)

        Dim place As CPlaces
        For Each place In m_AppData.m_DATA_PLACES
            ' Places are matched to the county by both their m_st and m_co codes.
            If place.m_st = CountySelected.m_st And place.m_co = CountySelected.m_co Then
                ComboBoxPlace.Items.Add(place)
            End If
        Next

    End Sub

End Class
