Imports WebTMS.CMUtility

''' <summary>
''' Edits one auto-complete rule held in m_CAC. The caller must set m_AppData and m_Mode, and in
''' edit mode also m_CAC, before showing the form. Load fills the lists and copies the rule into
''' them. Closing with OK writes the controls back into m_CAC and saves the rule to the server.
''' </summary>
Public Class FormAdmin_AutoComplete_Edit
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Must be set before Load, because Load, every list refresh and the save path all read it
    ''' without a null check.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Chooses between loading the controls from m_CAC or from defaults, and between running the
    ''' insert or the update procedure when saving.
    ''' </summary>
    Public m_Mode As WebTMS.DialogMode = DialogMode.ModeAddNew
    ''' <summary>
    ''' In edit mode the caller must supply this, since InitControlData reads its fields directly.
    ''' On an OK close, GET_FORM_DATA overwrites its fields in place, and in add mode POST_FORM_DATA
    ''' also sets its id and audit fields.
    ''' </summary>
    Public m_CAC As CAutoComplete = Nothing

    ''' <summary>
    ''' In add mode a rule is created only if the caller gave none, and is stamped with the current
    ''' customer id. The order of the three calls matters: InitControls must fill the lists before
    ''' InitControlData can select items in them.
    ''' </summary>
    Private Sub FormAdmin_AutoComplete_Edit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If m_Mode = DialogMode.ModeAddNew Then
            If m_CAC Is Nothing Then
                m_CAC = New CAutoComplete()
                m_CAC.m_cid = m_AppData.CID
            End If
        End If

        InitControls()
        InitControlData()
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Fills the lists that do not depend on any other selection. The call center and local area
    ''' lists start with a placeholder string at index 0. Later code treats SelectedIndex &gt; 0 as
    ''' a real item and casts only those, so the placeholder must stay first. The response code list
    ''' has no placeholder, so its index 0 is a real code.
    ''' </summary>
    Private Sub InitControls()

        ' Response Codes
        Dim o As CCustomer_ResponseCodes
        For Each o In m_AppData.m_DATA_CUSTOMER_RESPONSE_CODES
            ComboBoxResponseCode.Items.Add(o)
        Next

        ' Call Centers
        Dim cc As CCustomer_Centers
        ComboBoxCallCenter.Items.Add("<Any Center>")
        For Each cc In m_AppData.m_DATA_CUSTOMER_CENTERS
            ' Each entry is the center object that GET_TM_CENTER returns for the customer's center
            ' id, so the list follows the order of the customer's centers.
            ComboBoxCallCenter.Items.Add(m_AppData.GET_TM_CENTER(cc.m_center_id))
        Next

        ' Local Areas
        Dim sDefaultArea As String = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.DEFAULT_LOCAL_AREA_NAME)
        Dim cla As CCustomer_LocalAreas
        ' GET_FORM_DATA stores this placeholder as area id -1, and InitControlData maps -1 back to
        ' index 0.
        ComboBoxLocalArea.Items.Add("<Any Local Area>")
        For Each cla In m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS
            ComboBoxLocalArea.Items.Add(cla)
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the county list for the state in focus, then restores the previous county if an
    ''' Identical one is still listed. Otherwise it falls back to "&lt;Any&gt;".
    ''' </summary>
    Private Sub REFRESH_COUNTIES()

        Dim idx As Integer
        Dim o As CCounties
        Dim objPrevCounty As CCounties = Nothing

        ' Read Previously Selected from Control
        If ComboBoxCounty.SelectedIndex > 0 Then
            objPrevCounty = CType(ComboBoxCounty.SelectedItem, CCounties)
        End If

        '' Determine State
        Dim sFocusState As String = ""

        ' Text of exactly two characters counts as a state code. The five-character "<Any>"
        ' placeholder falls through, so the selected call center's state is used. For example,
        ' "<Any>" with a center in some state lists that state's counties. If neither gives a
        ' state, the counties of all customer states are listed.
        If ComboBoxState.Text.Length = 2 Then
            sFocusState = ComboBoxState.Text
        Else
            If ComboBoxCallCenter.SelectedIndex > 0 Then
                Dim c As CTM_Centers = CType(ComboBoxCallCenter.SelectedItem, CTM_Centers)
                sFocusState = c.m_state
            End If
        End If

        '' Rebuild Control
        ComboBoxCounty.Items.Clear()
        ComboBoxCounty.Items.Add("<Any>")
        If sFocusState.Length = 2 Then
            Dim co As CCounties
            For Each co In m_AppData.m_DATA_COUNTIES
                If co.m_state = sFocusState Then
                    ComboBoxCounty.Items.Add(co)
                End If
            Next
        Else
            Dim aStates As ArrayList = m_AppData.GET_CUSTOMER_STATES(AppData.GetStatesFormat.FormatCStates)
            ' The hashtable makes each county's state check a key lookup instead of a scan of
            ' aStates. Hashtable.Add throws on a repeated key, so each state code must appear only
            ' once in aStates.
            Dim sh As New Hashtable(aStates.Count + 1)
            For Each s As CStates In aStates
                sh.Add(s.m_state, s)
            Next
            Dim co As CCounties
            For Each co In m_AppData.m_DATA_COUNTIES
                If sh.ContainsKey(co.m_state) Then
                    ComboBoxCounty.Items.Add(co)
                End If
            Next
        End If

        Dim bFoundMatch As Boolean = False

        ' Reselect From Remembered
        If Not objPrevCounty Is Nothing Then
            For idx = 1 To ComboBoxCounty.Items.Count - 1
                o = CType(ComboBoxCounty.Items(idx), CCounties)
                If o.Identical(objPrevCounty) Then
                    bFoundMatch = True
                    ComboBoxCounty.SelectedIndex = idx
                    Exit For
                End If
            Next
        End If

        ' Select First As Default
        If Not bFoundMatch Then ComboBoxCounty.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Rebuilds the ticket type and priority lists for the selected center. With no center, id
    ''' stays 0 and entries from every center are offered. The previous selection is not restored,
    ''' so InitControlData sets the type and priority text only after choosing the center.
    ''' </summary>
    Private Sub RefreshControlsForCenter()

        ' Object Variables
        Dim oCenter As CTM_Centers
        Dim oType As CTM_Center_Ticket_Types
        Dim oPriority As CTM_Center_Ticket_Priorities

        ' Primitives
        Dim id As Integer = 0
        Dim strState As String = ""

        ' Assignments
        oCenter = Nothing
        If ComboBoxCallCenter.SelectedIndex > 0 Then
            oCenter = CType(ComboBoxCallCenter.SelectedItem, CTM_Centers)
            id = oCenter.m_center_id
            strState = oCenter.m_state
        End If

        ' Types
        ComboBoxType.Items.Clear()
        Dim sh As New ArrayList(32)
        For Each oType In m_AppData.m_DATA_TICKET_TYPES
            ' The test keeps an entry whose center matches, or every entry when id is 0, and drops
            ' repeated strings. For example, with id 0 a type "X" defined for two centers is
            ' listed once; with id 5 only center 5's types are listed.
            If ((id = 0) Or (oType.m_center_id = id)) AndAlso (Not IsStringInArrayList(oType.m_type, sh)) Then
                sh.Add(oType.m_type)
                ComboBoxType.Items.Add(oType.m_type)
            End If
        Next

        ' Priorities
        ComboBoxPriority.Items.Clear()
        ' The same ArrayList is reused as the set of already-seen strings, so it must be cleared
        ' before priorities are collected.
        sh.Clear()
        For Each oPriority In m_AppData.m_DATA_TICKET_PRIORITIES
            If ((id = 0) Or (oPriority.m_center_id = id)) AndAlso (Not IsStringInArrayList(oPriority.m_priority, sh)) Then
                sh.Add(oPriority.m_priority)
                ComboBoxPriority.Items.Add(oPriority.m_priority)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the member code list, limited to the selected center's codes when a real center is
    ''' chosen and otherwise showing all of them. It then restores the previous code if an Identical
    ''' one is still present, or else selects "&lt;Any&gt;".
    ''' </summary>
    Private Sub REFRESH_MEMBER_CODES()

        Dim idx As Integer

        ' Read Previously Selected from Control
        Dim objPrevMemberCode As CCustomer_MemberCodes = Nothing
        If ComboBoxMemberCode.SelectedIndex > 0 Then
            objPrevMemberCode = CType(ComboBoxMemberCode.SelectedItem, CCustomer_MemberCodes)
        End If

        '' Determine Call Center
        Dim c As CTM_Centers = Nothing
        If ComboBoxCallCenter.SelectedIndex > 0 Then
            c = CType(ComboBoxCallCenter.SelectedItem, CTM_Centers)
        End If

        '' Rebuild Control
        ComboBoxMemberCode.Items.Clear()
        ComboBoxMemberCode.Items.Add("<Any>")
        If c Is Nothing Then
            Dim cmc As CCustomer_MemberCodes
            For Each cmc In m_AppData.m_DATA_CUSTOMER_MEMBER_CODES
                ComboBoxMemberCode.Items.Add(cmc)
            Next
        Else
            Dim cmc As CCustomer_MemberCodes
            For Each cmc In m_AppData.m_DATA_CUSTOMER_MEMBER_CODES
                If cmc.m_center_id = c.m_center_id Then
                    ComboBoxMemberCode.Items.Add(cmc)
                End If
            Next
        End If

        ' Scan After Changed
        Dim bFoundMatch As Boolean = False


        If Not objPrevMemberCode Is Nothing Then
            For idx = 1 To ComboBoxMemberCode.Items.Count - 1
                Dim objCursor As CCustomer_MemberCodes = CType(ComboBoxMemberCode.Items(idx), CCustomer_MemberCodes)
                If objCursor.Identical(objPrevMemberCode) Then
                    bFoundMatch = True
                    ComboBoxMemberCode.SelectedIndex = idx
                    Exit For
                End If
            Next
        End If

        If Not bFoundMatch Then
            ComboBoxMemberCode.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the state list. With a real center, the only choices are "&lt;Any&gt;" and that
    ''' center's state from GET_STATE; if GET_STATE returns Nothing, only "&lt;Any&gt;" remains.
    ''' Without a center, all customer states are listed.
    ''' </summary>
    Private Sub REFRESH_STATES()

        Dim idx As Integer

        ' Read Previously Selected from Control
        Dim objPrevState As CStates = Nothing
        If ComboBoxState.SelectedIndex > 0 Then
            objPrevState = CType(ComboBoxState.SelectedItem, CStates)
        End If

        ' Rebuild Control
        ComboBoxState.Items.Clear()
        ComboBoxState.Items.Add("<Any>")

        '' Determine Call Center
        Dim c As CTM_Centers = Nothing
        If ComboBoxCallCenter.SelectedIndex > 0 Then
            c = CType(ComboBoxCallCenter.SelectedItem, CTM_Centers)
        End If

        ' Rebuild Control
        If c Is Nothing Then
            Dim aStates As ArrayList = m_AppData.GET_CUSTOMER_STATES(AppData.GetStatesFormat.FormatCStates)
            For Each u As CStates In aStates
                ComboBoxState.Items.Add(u)
            Next
        Else
            Dim u As CStates = m_AppData.GET_STATE(c.m_state)
            If Not u Is Nothing Then
                ComboBoxState.Items.Add(u)
            End If
        End If

        ' Scan After Changed
        Dim bFoundMatch As Boolean = False


        If Not objPrevState Is Nothing Then
            For idx = 1 To ComboBoxState.Items.Count - 1
                Dim objCursor As CStates = CType(ComboBoxState.Items(idx), CStates)
                If objCursor.Identical(objPrevState) Then
                    bFoundMatch = True
                    ComboBoxState.SelectedIndex = idx
                    Exit For
                End If
            Next
        End If

        ' Setting the index here raises ComboBoxState_SelectedIndexChanged. The county list is
        ' therefore rebuilt during this call, before the center handler calls REFRESH_COUNTIES
        ' itself.
        If Not bFoundMatch Then
            ComboBoxState.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' In edit mode the order of steps matters. Selecting the center first fires its change
    ''' handler, which rebuilds the member code, state, county, type and priority lists. The member
    ''' code, state and county are then looked up in those rebuilt lists. The state is set before
    ''' the county because a state change rebuilds the county list, and the county is set before the
    ''' place because a county change rebuilds the place list. Any value not found is reported with
    ''' a warning and left at its current selection.
    ''' </summary>
    Private Sub InitControlData()

        If m_Mode = DialogMode.ModeEditExisting Then
            CheckBoxEnabled.Checked = m_CAC.m_enabled

            ' RESPONSE CODE
            Dim bResponseCodeSelected As Boolean = False
            For Each rc As CCustomer_ResponseCodes In ComboBoxResponseCode.Items
                If String.Compare(Me.m_CAC.m_response_code, rc.m_response_code, True) = 0 Then
                    ComboBoxResponseCode.SelectedItem = rc
                    bResponseCodeSelected = True
                    Exit For
                End If
            Next
            If bResponseCodeSelected = False Then
                MsgBox(String.Format("WARNING: Unknown Response Code: {0}", m_CAC.m_response_code), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
            End If

            ' WEIGHT
            If m_CAC.m_weight < 1 Then m_CAC.m_weight = 1
            If m_CAC.m_weight > 10000 Then m_CAC.m_weight = 10000
            NumericUpDownWeight.Value = m_CAC.m_weight

            ' CALL CENTER
            Dim iCallCenter As Integer
            Dim bCallCenterSelected As Boolean = False
            Dim tmc As CTM_Centers
            ' Center id 0 means any center. It is the same value GET_FORM_DATA stores for the
            ' placeholder.
            If m_CAC.m_center_id = 0 Then
                ComboBoxCallCenter.SelectedIndex = 0
            Else
                bCallCenterSelected = False
                For iCallCenter = 1 To ComboBoxCallCenter.Items.Count - 1
                    tmc = CType(ComboBoxCallCenter.Items(iCallCenter), CTM_Centers)
                    If tmc.m_center_id = m_CAC.m_center_id Then
                        ComboBoxCallCenter.SelectedIndex = iCallCenter
                        bCallCenterSelected = True
                        Exit For
                    End If
                Next
                If bCallCenterSelected = False Then
                    MsgBox(String.Format("WARNING: Unknown Call Center (ID={0})", m_CAC.m_center_id), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                End If
            End If

            ' MEMBER CODE
            If m_CAC.m_member_code.Length > 0 Then
                Dim bMemberCodeFound As Boolean = False
                Dim mbr As CCustomer_MemberCodes
                For iCallCenter = 1 To ComboBoxMemberCode.Items.Count - 1
                    mbr = CType(ComboBoxMemberCode.Items(iCallCenter), CCustomer_MemberCodes)
                    If String.Compare(mbr.m_member_code, m_CAC.m_member_code, True) = 0 Then
                        ComboBoxMemberCode.SelectedIndex = iCallCenter
                        bMemberCodeFound = True
                        Exit For
                    End If
                Next
                If bMemberCodeFound = False Then
                    MsgBox(String.Format("WARNING: Member Code '{0}' not found in member list", m_CAC.m_member_code), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                End If
            End If

            ' PRIORITY/TYPE
            ComboBoxPriority.Text = m_CAC.m_ticket_priority
            ComboBoxType.Text = m_CAC.m_ticket_type

            ' LOCAL AREA
            If m_CAC.m_area_id = -1 Then
                ComboBoxLocalArea.SelectedIndex = 0
            Else
                Dim currentLocalArea As CCustomer_LocalAreas = m_AppData.GET_CUSTOMER_LOCAL_AREA(m_CAC.m_area_id)
                If ComboBoxLocalArea.Items.Contains(currentLocalArea) = False Then
                    MsgBox("WARNING: Local Area Setting Not Found; Resetting to Default!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    ComboBoxLocalArea.SelectedIndex = 0
                Else
                    ComboBoxLocalArea.SelectedItem = currentLocalArea
                End If
            End If

            ' STATE
            If m_CAC.m_state.Length > 0 Then
                Dim bStateFound As Boolean = False
                Dim st As CStates
                For iCallCenter = 1 To ComboBoxState.Items.Count - 1
                    st = CType(ComboBoxState.Items(iCallCenter), CStates)
                    If String.Compare(st.m_state, m_CAC.m_state, True) = 0 Then
                        ComboBoxState.SelectedIndex = iCallCenter
                        bStateFound = True
                        Exit For
                    End If
                Next
                If bStateFound = False Then
                    MsgBox(String.Format("WARNING: State '{0}' not found", m_CAC.m_state), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                End If
            End If

            ' COUNTY
            If m_CAC.m_county.Length > 0 Then
                Dim bCountyFound As Boolean = False
                Dim cty As CCounties
                For iCallCenter = 1 To ComboBoxCounty.Items.Count - 1
                    cty = CType(ComboBoxCounty.Items(iCallCenter), CCounties)
                    If String.Compare(cty.m_county, m_CAC.m_county, True) = 0 Then
                        ComboBoxCounty.SelectedIndex = iCallCenter
                        bCountyFound = True
                        Exit For
                    End If
                Next
                If bCountyFound = False Then
                    MsgBox(String.Format("WARNING: County '{0}' not found", m_CAC.m_county), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                End If
            End If

            ' Set after the county is selected, since that selection rebuilds the place list.
            ComboBoxPlace.Text = m_CAC.m_place

            ' OTHER TEXT
            txtSubdivision.Text = m_CAC.m_subdivision
            txtAddress.Text = m_CAC.m_address
            txtStreet.Text = m_CAC.m_street
            txtCompany.Text = m_CAC.m_company
            txtCaller.Text = m_CAC.m_caller
            ' The phone is shown formatted, and GET_FORM_DATA reverses this with UnformatPhone.
            txtCallerPhone.Text = FormatPhone(m_CAC.m_caller_phone)
            txtDoneFor.Text = m_CAC.m_done_for
            txtWorkType.Text = m_CAC.m_work_type
            txtKeyword.Text = m_CAC.m_keyword


        Else
            ' Add-mode defaults. A response code is preselected only when exactly one exists. A
            ' call center count of 2 means the placeholder plus one real center, so that center is
            ' selected and its change handler narrows the dependent lists. Otherwise "<Any
            ' Center>" is used.
            CheckBoxEnabled.Checked = True
            If ComboBoxResponseCode.Items.Count = 1 Then
                ComboBoxResponseCode.SelectedIndex = 0
            End If
            If ComboBoxCallCenter.Items.Count = 2 Then
                ComboBoxCallCenter.SelectedIndex = 1
            Else
                ComboBoxCallCenter.SelectedIndex = 0
            End If
            ' Each remaining list is reset to its placeholder at index 0. The Count guards avoid
            ' setting an index on an empty list.
            If ComboBoxMemberCode.Items.Count > 0 Then ComboBoxMemberCode.SelectedIndex = 0
            If ComboBoxLocalArea.Items.Count > 0 Then ComboBoxLocalArea.SelectedIndex = 0
            If ComboBoxState.Items.Count > 0 Then ComboBoxState.SelectedIndex = 0
            If ComboBoxCounty.Items.Count > 0 Then ComboBoxCounty.SelectedIndex = 0
        End If

    End Sub

    Private Sub UpdateUI()
    End Sub

    Private Sub ComboBoxState_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxState.SelectedIndexChanged

        ' Only the county list depends on the state.
        REFRESH_COUNTIES()

    End Sub

    ''' <summary>
    ''' Member codes and states are refreshed first. REFRESH_STATES's own selection change already
    ''' rebuilds the counties, and the explicit REFRESH_COUNTIES repeats this using the final state
    ''' and center. Types and priorities come last and depend only on the center.
    ''' </summary>
    Private Sub ComboBoxCallCenter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxCallCenter.SelectedIndexChanged


        REFRESH_MEMBER_CODES()
        REFRESH_STATES()
        REFRESH_COUNTIES()
        RefreshControlsForCenter()

    End Sub

    ''' <summary>
    ''' Only an OK result saves. If reading the controls or posting to the server fails, Cancel
    ''' keeps the dialog open with the user's entries intact so they can be corrected. Any other
    ''' result closes without touching m_CAC.
    ''' </summary>
    Private Sub FormAdmin_AutoComplete_Edit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.DialogResult = System.Windows.Forms.DialogResult.OK Then
            If Not GET_FORM_DATA() Then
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
    ''' Copies the controls into m_CAC and returns False only when no response code is selected. The
    ''' customer id and enabled flag are written even on that failure.
    ''' </summary>
    Private Function GET_FORM_DATA() As Boolean
        m_CAC.m_cid = m_AppData.CID

        m_CAC.m_enabled = CheckBoxEnabled.Checked

        If ComboBoxResponseCode.SelectedItem Is Nothing Then
            MsgBox("Response Code has not been selected.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            Return False
        End If
        Dim rc As CCustomer_ResponseCodes = CType(ComboBoxResponseCode.SelectedItem, CCustomer_ResponseCodes)
        m_CAC.m_response_code = rc.m_response_code

        ' NumericUpDown holds a Decimal, and Decimal.ToInt32 drops any fraction.
        m_CAC.m_weight = Decimal.ToInt32(NumericUpDownWeight.Value)

        ' Placeholder selections are stored as sentinels that InitControlData reads back: center
        ' 0, empty member code, area -1, empty state and empty county.
        If ComboBoxCallCenter.SelectedIndex > 0 Then
            Dim tmc As CTM_Centers = CType(ComboBoxCallCenter.SelectedItem, CTM_Centers)
            m_CAC.m_center_id = tmc.m_center_id
        Else
            m_CAC.m_center_id = 0
        End If

        If ComboBoxMemberCode.SelectedIndex > 0 Then
            Dim mbr As CCustomer_MemberCodes = CType(ComboBoxMemberCode.SelectedItem, CCustomer_MemberCodes)
            m_CAC.m_member_code = mbr.m_member_code
        Else
            m_CAC.m_member_code = ""
        End If

        ' Free text is trimmed and upper-cased, so " main st " is stored as "MAIN ST".
        m_CAC.m_ticket_priority = ComboBoxPriority.Text.Trim.ToUpper
        m_CAC.m_ticket_type = ComboBoxType.Text.Trim.ToUpper

        If ComboBoxLocalArea.SelectedIndex > 0 Then
            Dim cla As CCustomer_LocalAreas = CType(ComboBoxLocalArea.SelectedItem, CCustomer_LocalAreas)
            m_CAC.m_area_id = cla.m_area_id
        Else
            m_CAC.m_area_id = -1
        End If

        If ComboBoxState.SelectedIndex > 0 Then
            Dim st As CStates = CType(ComboBoxState.SelectedItem, CStates)
            m_CAC.m_state = st.m_state
        Else
            m_CAC.m_state = ""
        End If

        If ComboBoxCounty.SelectedIndex > 0 Then
            Dim cty As CCounties = CType(ComboBoxCounty.SelectedItem, CCounties)
            ' The county name is upper-cased, while the state code is stored as listed.
            m_CAC.m_county = cty.m_county.ToUpper
        Else
            m_CAC.m_county = ""
        End If

        m_CAC.m_place = ComboBoxPlace.Text.Trim.ToUpper

        m_CAC.m_subdivision = txtSubdivision.Text.Trim.ToUpper
        m_CAC.m_address = txtAddress.Text.Trim.ToUpper
        m_CAC.m_street = txtStreet.Text.Trim.ToUpper
        m_CAC.m_company = txtCompany.Text.Trim.ToUpper
        m_CAC.m_caller = txtCaller.Text.Trim.ToUpper
        ' The phone is trimmed and upper-cased before UnformatPhone undoes the display formatting
        ' added on load.
        m_CAC.m_caller_phone = UnformatPhone(txtCallerPhone.Text.Trim.ToUpper)
        m_CAC.m_done_for = txtDoneFor.Text.Trim.ToUpper
        m_CAC.m_work_type = txtWorkType.Text.Trim.ToUpper
        m_CAC.m_keyword = txtKeyword.Text.Trim.ToUpper

        Return True
    End Function

    ''' <summary>
    ''' Saves m_CAC with a stored procedure: insert in add mode, update in edit mode. Both pass the
    ''' customer id, the quoted username and the rule's own SQL value text. On failure it shows the
    ''' error text and returns False, so the closing handler keeps the dialog open.
    ''' </summary>
    Private Function POST_FORM_DATA() As Boolean
        Dim bRet As Boolean
        Dim sErrMsg As String
        If m_Mode = DialogMode.ModeAddNew Then
            ' Single quotes in the username are doubled so the quoted literal stays intact; a name
            ' containing ' is sent with ''.
            Dim sSQL As String = String.Format("EXEC WTM_AutoComplete_INSERT {0}, '{1}', {2}", m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), m_CAC.GET_SQL_VALUES_FOR_INSERT)
            Dim strACTION As String = "Adding Rule"
            Dim newID As Integer
            bRet = m_AppData.WTM_EXEC_RET_ID(sSQL, False, strACTION, Me, newID, sErrMsg)
            If bRet = True Then
                ' After a successful insert the new id comes back through newID. The audit fields
                ' are filled locally from Now and the username, so the caller's copy is complete
                ' without reloading.
                m_CAC.m_id = newID
                m_CAC.m_created = Now
                m_CAC.m_created_by = m_AppData.ServerUsername
                m_CAC.m_updated = Now
                m_CAC.m_updated_by = m_AppData.ServerUsername
            End If
        Else
            Dim strACTION As String = "Updating Rule"
            Dim sSQL As String = String.Format("EXEC WTM_AutoComplete_UPDATE {0}, '{1}', {2}", m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), m_CAC.GET_SQL_VALUES_FOR_UPDATE)
            bRet = m_AppData.WTM_EXEC(sSQL, False, strACTION, Me, sErrMsg)
        End If

        ' Shows whatever message the exec call left in sErrMsg.
        If bRet = False Then
            MsgBox(sErrMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Each county change rebuilds the place list for that county.
    ''' </summary>
    Private Sub ComboBoxCounty_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxCounty.SelectedIndexChanged
        RefreshControlsForCounty()
    End Sub

    ''' <summary>
    ''' The list is cleared first so places from a previous county never remain. With no selection
    ''' or "&lt;Any&gt;" chosen, the list stays empty.
    ''' </summary>
    Private Sub RefreshControlsForCounty()
        ComboBoxPlace.Items.Clear()
        If ComboBoxCounty.SelectedItem Is Nothing Then Exit Sub
        If ComboBoxCounty.SelectedIndex = 0 Then Exit Sub

        ' Get selected county.
        Dim co As CCounties = CType(ComboBoxCounty.SelectedItem, CCounties)

        ' Search for places in this county
        Dim p2 As CPlaces
        For Each p2 In m_AppData.m_DATA_PLACES
            ' A place is listed only when both its m_st and m_co equal those of the selected
            ' county.
            If (p2.m_st = co.m_st) And (p2.m_co = co.m_co) Then
                ComboBoxPlace.Items.Add(p2)
            End If
        Next
    End Sub
End Class
