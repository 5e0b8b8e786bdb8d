' Collects one response (code, date located, work-done details, contacted and remarks) and posts
' it to the responses of a group of ticket rows. The caller must fill m_AppData and m_TICKETS, and
' may set m_szRespCodeDefault and m_Context, before showing the form, because Load reads them at
' once. Stage checkboxes filter which member codes and locators are listed, and those lists filter
' which responses ComputeQueue places in the posting queue. UpdateUI reruns GET_FORM_DATA after
' each change, so btnOK and the summary label always reflect the current inputs. Closing with OK
' validates once more, then posts online through a progress dialog or appends to the offline
' response queue.
Partial Public Class FormPostResponse
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses which stage checkbox INIT_STAGES pre-checks: IR in Context_IR, AL otherwise.
    ''' </summary>
    Public Enum FormPostResponseContext
        Context_IR = 1
        Context_AL = 2
    End Enum

#Region "LOAD AND INITIALIZE"

    ''' <summary>
    ''' Shared application state, used for customer options, user type, area filtering, the user
    ''' lookup and the offline queue; it must not be Nothing when Load runs.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Ticket DataRows to respond to; each is expected to have "STATUS" and "RESPONSES" child
    ''' relations. Its Count appears in the title and the same list is handed to the posting
    ''' parameter.
    ''' </summary>
    Public m_TICKETS As ArrayList = Nothing
    ''' <summary>
    ''' Response code to preselect; an empty string leaves the response combo with no selection.
    ''' </summary>
    Public m_szRespCodeDefault As String = ""
    Public m_Context As FormPostResponseContext = FormPostResponseContext.Context_IR
    ''' <summary>
    ''' Lets the Activated handler set focus only on the first activation, not every time the form
    ''' regains focus.
    ''' </summary>
    Private m_bInitialActivation As Boolean = True

    Private Sub FormPostResponse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Builds the title with a plural suffix, e.g. 1 ticket gives "Post Response: 1 Ticket" and
        ' 3 give "Post Response: 3 Tickets".
        Me.Text = String.Format("Post Response: {0} Ticket{1}", m_TICKETS.Count, IIf(m_TICKETS.Count = 1, "", "s"))
        InitControls()
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Builds the controls in a fixed order: layout, combo contents, stage checkboxes, locator
    ''' limits, then the member and locator lists, which read the checkbox states set just before.
    ''' </summary>
    Private Sub InitControls()
        If Not m_AppData.ONLINE Then
            ' Offline, OK only queues responses locally, so the button reads SAVE instead.
            btnOK.Text = "&SAVE"
        End If
        INIT_WORK_DONE_CONTROLS()
        POPULATE_RESPONSES()
        POPULATE_LOCATORS_IRAL_ASSIGNS()
        INIT_STAGES()
        ' --------------------------------------------------------------------------------------
        ' Conditionally disable posting of tickets not assigned to me for Locators
        ' --------------------------------------------------------------------------------------
        If m_AppData.m_UserType = AppData.UserType.Locator Then
            CheckBoxLocatorOnlyMyTickets.Visible = True
            CheckBoxLocatorOnlyMyTickets.Checked = True
            ' Unless the customer option lets locators respond to any ticket, a locator is held to
            ' AL responses assigned to them: IR and CT are unchecked and locked, and "only my
            ' tickets" stays checked and cannot be cleared.
            If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_RESPOND_ANY) <> "1" Then
                CheckBox_IR.Checked = False
                CheckBox_IR.Enabled = False
                CheckBox_CT.Checked = False
                CheckBox_CT.Enabled = False
                CheckBoxLocatorOnlyMyTickets.Enabled = False
            Else
                CheckBoxLocatorOnlyMyTickets.Enabled = True
            End If
        Else
            CheckBoxLocatorOnlyMyTickets.Checked = False
        End If
        ' Changing Checked above can already trigger the CheckedChanged handlers, but these calls
        ' make sure both lists are built even when no checkbox value changed.
        REFRESH_MEMBERS()
        REFRESH_LOCATORS()
        ' Must run after INIT_STAGES, which sets both combos' Enabled from the checkboxes; this
        ' overrides that for locators, who never pick an IR assignee and pick an AL one only with
        ' the reassign option.
        If m_AppData.m_UserType = AppData.UserType.Locator Then
            ComboBoxLocatorIR.Enabled = False
            If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_REASSIGN) <> "1" Then
                ComboBoxLocatorAL.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reusable parameter rebuilt on each UpdateUI; the queue preview opens this same object, so it
    ''' shows what the last validation computed.
    ''' </summary>
    Private m_TEMP_PostingParam As New PostResponseParam

    ''' <summary>
    ''' Clears the scratch parameter and reruns the full validation. Success enables OK and the
    ''' queue preview; failure shows the first unmet requirement in red, e.g. "Select Response Code"
    ''' while no response is chosen.
    ''' </summary>
    Private Sub UpdateUI()
        m_TEMP_PostingParam.ResetData()
        btnOK.Enabled = GET_FORM_DATA(m_TEMP_PostingParam)
        btnShowQueue.Enabled = btnOK.Enabled
        ' The trailing spaces keep a small gap after the summary text.
        Label_Summary.Text = String.Format("{0}   ", m_TEMP_PostingParam.m_szSummary)
        If btnOK.Enabled Then
            Label_Summary.ForeColor = Color.Black
        Else
            Label_Summary.ForeColor = Color.Red
        End If
    End Sub

    Private Sub FormPostResponse_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Only on the first activation: if a default response code was preselected, the cursor
        ' starts in the work-done text, since the response is already chosen.
        If m_bInitialActivation Then
            m_bInitialActivation = False
            If ComboBoxResponse.SelectedItem IsNot Nothing Then
                txtWorkDone.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shifts a control up by nPixels while keeping its X position; a negative value would move it
    ''' down.
    ''' </summary>
    Private Sub MOVE_CONTROL_UP(ByRef C As Control, ByVal nPixels As Integer)
        C.Location = New Point(C.Location.X, (C.Location.Y - nPixels))
    End Sub

    ''' <summary>
    ''' Hides the work-done type, feet and count rows that customer options turn off, then closes
    ''' the gap each one leaves. Every control below the hidden row moves up, and the group box, tab
    ''' control and form shrink by the same amount.
    ''' </summary>
    Private Sub INIT_WORK_DONE_CONTROLS()

        Dim bDSP_TYPE As Boolean
        Dim bDSP_FEET As Boolean
        Dim bDSP_COUNT As Boolean

        bDSP_TYPE = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE) = "1"
        bDSP_FEET = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET) = "1"
        bDSP_COUNT = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT) = "1"

        ' Row heights come from the designer's vertical spacing between consecutive labels. E.g.
        ' type label at Y=20 and feet label at Y=46 give ITEM_TYPE_HEIGHT = 26, so hiding the type
        ' row lifts the controls below it, and shortens the form, by 26 pixels.
        Dim ITEM_TYPE_HEIGHT As Integer = Label_WORK_FEET.Location.Y - Label_WORK_TYPE.Location.Y
        Dim ITEM_FEET_HEIGHT As Integer = Label_WORK_COUNT.Location.Y - Label_WORK_FEET.Location.Y
        Dim ITEM_COUNT_HEIGHT As Integer = Label_Work_Done.Location.Y - Label_WORK_COUNT.Location.Y

        Dim BEGIN_SCOOT_PIXELS As Integer

        ' The three blocks run in turn and each applies its own shift, so hiding all three rows
        ' lifts the controls below by the sum of the three heights.
        If Not bDSP_TYPE Then
            BEGIN_SCOOT_PIXELS = ITEM_TYPE_HEIGHT
            Label_WORK_TYPE.Enabled = False
            Label_WORK_TYPE.Visible = False
            ComboBox_WORK_TYPE.Enabled = False
            ComboBox_WORK_TYPE.Visible = False
            MOVE_CONTROL_UP(CType(Label_WORK_FEET, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(TextBox_WORK_FEET, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(Label_WORK_COUNT, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(TextBox_WORK_COUNT, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(Label_Work_Done, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(txtWorkDone, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(Label_Contacted, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(txtContacted, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(Label_Remarks, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(txtRemarks, Control), BEGIN_SCOOT_PIXELS)
            With GroupBox_Response
                .Height = .Height - BEGIN_SCOOT_PIXELS
            End With
            MOVE_CONTROL_UP(CType(TabControl1, Control), BEGIN_SCOOT_PIXELS)
            Me.Height = Me.Height - BEGIN_SCOOT_PIXELS
        Else
            ' When shown, the row caption comes from a customer option, and the combo gets three
            ' fixed choices. GET_FORM_DATA only checks that its text is not blank.
            Label_WORK_TYPE.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE_LABEL)
            ComboBox_WORK_TYPE.Items.Add("Site Visit")
            ComboBox_WORK_TYPE.Items.Add("Located Property")
            ComboBox_WORK_TYPE.Items.Add("None")
        End If

        ' Same collapse for the feet row; controls from the count row down move by the feet row's
        ' height.
        If Not bDSP_FEET Then
            BEGIN_SCOOT_PIXELS = ITEM_FEET_HEIGHT
            Label_WORK_FEET.Visible = False
            Label_WORK_FEET.Enabled = False
            TextBox_WORK_FEET.Visible = False
            TextBox_WORK_FEET.Enabled = False
            MOVE_CONTROL_UP(CType(Label_WORK_COUNT, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(TextBox_WORK_COUNT, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(Label_Work_Done, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(txtWorkDone, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(Label_Contacted, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(txtContacted, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(Label_Remarks, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(txtRemarks, Control), BEGIN_SCOOT_PIXELS)
            With GroupBox_Response
                .Height = .Height - BEGIN_SCOOT_PIXELS
            End With
            MOVE_CONTROL_UP(CType(TabControl1, Control), BEGIN_SCOOT_PIXELS)
            Me.Height = Me.Height - BEGIN_SCOOT_PIXELS
        Else
            Label_WORK_FEET.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET_LABEL)
        End If

        ' Collapse for the count row, by the distance from the count label down to the work-done
        ' label.
        If Not bDSP_COUNT Then
            BEGIN_SCOOT_PIXELS = ITEM_COUNT_HEIGHT
            Label_WORK_COUNT.Visible = False
            Label_WORK_COUNT.Enabled = False
            TextBox_WORK_COUNT.Visible = False
            TextBox_WORK_COUNT.Enabled = False
            MOVE_CONTROL_UP(CType(Label_WORK_COUNT, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(TextBox_WORK_COUNT, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(Label_Work_Done, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(txtWorkDone, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(Label_Contacted, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(txtContacted, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(Label_Remarks, Control), BEGIN_SCOOT_PIXELS)
            MOVE_CONTROL_UP(CType(txtRemarks, Control), BEGIN_SCOOT_PIXELS)
            With GroupBox_Response
                .Height = .Height - BEGIN_SCOOT_PIXELS
            End With
            MOVE_CONTROL_UP(CType(TabControl1, Control), BEGIN_SCOOT_PIXELS)
            Me.Height = Me.Height - BEGIN_SCOOT_PIXELS
        Else
            Label_WORK_COUNT.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT_LABEL)
        End If


    End Sub

    ''' <summary>
    ''' Loads every customer response code into the combo and selects the one whose m_response_code
    ''' equals m_szRespCodeDefault; if more than one matches, the last one in the list is selected.
    ''' </summary>
    Private Sub POPULATE_RESPONSES()
        Dim RC As CCustomer_ResponseCodes
        Dim SELECTED_RC As CCustomer_ResponseCodes = Nothing
        For Each RC In m_AppData.m_DATA_CUSTOMER_RESPONSE_CODES
            ComboBoxResponse.Items.Add(RC)
            ' With no default code the loop only fills the combo, and nothing is selected.
            If m_szRespCodeDefault.Length > 0 Then
                If RC.m_response_code = m_szRespCodeDefault Then
                    SELECTED_RC = RC
                End If
            End If
        Next
        ' Selecting an item raises SelectedIndexChanged, which calls UpdateUI.
        If SELECTED_RC IsNot Nothing Then
            ComboBoxResponse.SelectedItem = SELECTED_RC
        End If
    End Sub

    ''' <summary>
    ''' Fills both assignment combos with a placeholder at index 0 followed by the locators that
    ''' pass the area filter. GET_FORM_DATA maps index 0 to Nothing, meaning no assignment or no
    ''' change.
    ''' </summary>
    Private Sub POPULATE_LOCATORS_IRAL_ASSIGNS()
        ComboBoxLocatorIR.Items.Add(" < Do not assign a locator >")
        ComboBoxLocatorAL.Items.Add(" < Do not change assigned locator >")
        For Each U As CUsers In m_AppData.m_DATA_USER_LOCATORS
            If m_AppData.AREA_ID_FILTER_PASS(U.m_area_id) Then
                ComboBoxLocatorIR.Items.Add(U)
                ComboBoxLocatorAL.Items.Add(U)
            End If
        Next
        ' Starting both combos at the placeholder means no locator is assigned or changed unless
        ' the user picks one.
        ComboBoxLocatorIR.SelectedIndex = 0
        ComboBoxLocatorAL.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Finds which stages (IR, AL, CT) occur among the responses of tickets that have STATUS child
    ''' rows. Only those stage checkboxes are enabled, and m_Context decides which of them starts
    ''' checked.
    ''' </summary>
    Private Sub INIT_STAGES()
        Dim T As DataRow
        Dim STATUS_CHILDREN() As DataRow = Nothing
        Dim RESPONSE_CHILDREN() As DataRow = Nothing
        Dim RESP As DataRow = Nothing
        Dim CHILD_STAGE As String
        Dim bStageIR As Boolean = False
        Dim bStageAL As Boolean = False
        Dim bStageCT As Boolean = False
        For Each T In m_TICKETS
            STATUS_CHILDREN = T.GetChildRows("STATUS")
            ' Tickets without a STATUS child row add no stages.
            If STATUS_CHILDREN.Length <> 0 Then
                RESPONSE_CHILDREN = T.GetChildRows("RESPONSES")
                If RESPONSE_CHILDREN.Length <> 0 Then
                    For Each RESP In RESPONSE_CHILDREN
                        CHILD_STAGE = CStr(RESP("stage"))
                        Select Case CHILD_STAGE
                            Case "IR" : bStageIR = True
                            Case "AL" : bStageAL = True
                            ' Any other stage value is ignored and enables no checkbox.
                            Case "CT" : bStageCT = True
                        End Select
                    Next
                End If
            End If
        Next
        ' Example: in Context_AL with tickets that carry only IR responses, AL ends up disabled
        ' and unchecked while IR is enabled but unchecked. Validation then reports that a stage
        ' must be selected.
        If m_Context = FormPostResponseContext.Context_IR Then
            CheckBox_IR.Enabled = bStageIR
            CheckBox_IR.Checked = bStageIR
            CheckBox_AL.Enabled = bStageAL
            CheckBox_AL.Checked = False
            CheckBox_CT.Enabled = bStageCT
            CheckBox_CT.Checked = False
        Else
            CheckBox_IR.Enabled = bStageIR
            CheckBox_IR.Checked = False
            CheckBox_AL.Enabled = bStageAL
            CheckBox_AL.Checked = bStageAL
            CheckBox_CT.Enabled = bStageCT
            CheckBox_CT.Checked = False
        End If
        ' An assignment combo is usable only when its stage exists among the tickets. InitControls
        ' narrows this further for locators after this call.
        ComboBoxLocatorIR.Enabled = CheckBox_IR.Enabled
        ComboBoxLocatorAL.Enabled = CheckBox_AL.Enabled
    End Sub

#End Region

#Region "REFRESH MEMBER AND LOCATOR LISTS"

    ''' <summary>
    ''' Rebuilds the member-code list from the responses that pass the area filter (or belong to the
    ''' current user) and match a checked stage. Each code appears once, and the list ends up
    ''' sorted.
    ''' </summary>
    Private Sub REFRESH_MEMBERS()
        Dim A As ArrayList
        Dim bProcessThisTicket As Boolean
        Dim T As DataRow
        Dim STATUS_CHILDREN() As DataRow = Nothing
        Dim RESPONSE_CHILDREN() As DataRow = Nothing
        Dim RESP As DataRow = Nothing
        Dim CHILD_STAGE As String
        Dim MEMBER_CODE As String
        Dim CHILD_AREA_ID As Integer
        Dim CHILD_LOCATOR As String
        Dim bProcessStageIR As Boolean
        Dim bProcessStageAL As Boolean
        Dim bProcessStageCT As Boolean
        Dim bProcessLocatorOnlyMyTickets As Boolean
        bProcessStageIR = CheckBox_IR.Checked
        bProcessStageAL = CheckBox_AL.Checked
        bProcessStageCT = CheckBox_CT.Checked
        A = New ArrayList(16)
        ' A locator is limited to their own tickets when the respond-any option is off or when
        ' "only my tickets" is checked; other user types are never limited.
        bProcessLocatorOnlyMyTickets = False
        If m_AppData.m_UserType = AppData.UserType.Locator Then
            If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_RESPOND_ANY) <> "1" Then
                bProcessLocatorOnlyMyTickets = True
            End If
            If CheckBoxLocatorOnlyMyTickets.Checked Then
                bProcessLocatorOnlyMyTickets = True
            End If
        End If
        ' Clears the list before the scan as well as after it, so the list is empty while the scan
        ' runs.
        CheckedListBoxMembers.Items.Clear()

        For Each T In m_TICKETS
            STATUS_CHILDREN = T.GetChildRows("STATUS")
            If STATUS_CHILDREN.Length <> 0 Then
                RESPONSE_CHILDREN = T.GetChildRows("RESPONSES")
                If RESPONSE_CHILDREN.Length <> 0 Then
                    For Each RESP In RESPONSE_CHILDREN
                        CHILD_STAGE = CStr(RESP("stage"))
                        MEMBER_CODE = CStr(RESP("member_code"))
                        CHILD_AREA_ID = CInt(RESP("area_id"))
                        CHILD_LOCATOR = CStr(RESP("locator"))
                        ' A response counts if its area passes the user's area filter or if it is
                        ' assigned to the current user, even outside the filter.
                        If m_AppData.AREA_ID_FILTER_PASS(CHILD_AREA_ID) Or CHILD_LOCATOR = m_AppData.m_USER.m_account Then
                            Select Case CHILD_STAGE
                                Case "IR" :
                                    If bProcessStageIR Then
                                        ' In "only my tickets" mode, IR and CT responses add no
                                        ' members at all; only AL responses can qualify.
                                        If Not (bProcessLocatorOnlyMyTickets) Then
                                            ' Contains keeps each member code once, e.g. three
                                            ' tickets for the same member add one entry.
                                            If Not A.Contains(MEMBER_CODE) Then
                                                A.Add(MEMBER_CODE)
                                            End If
                                        End If
                                    End If
                                Case "AL" :
                                    If bProcessStageAL Then
                                        bProcessThisTicket = True
                                        ' With the limit on, an AL response counts only when its
                                        ' locator equals the current user's account.
                                        If bProcessLocatorOnlyMyTickets Then
                                            If CStr(RESP("locator")) <> m_AppData.m_USER.m_account Then
                                                bProcessThisTicket = False
                                            End If
                                        End If
                                        If bProcessThisTicket Then
                                            If Not A.Contains(MEMBER_CODE) Then
                                                A.Add(MEMBER_CODE)
                                            End If
                                        End If
                                    End If
                                Case "CT" :
                                    If bProcessStageCT Then
                                        If Not (bProcessLocatorOnlyMyTickets) Then
                                            If Not A.Contains(MEMBER_CODE) Then
                                                A.Add(MEMBER_CODE)
                                            End If
                                        End If
                                    End If
                            End Select
                        End If
                    Next
                End If
            End If
        Next
        CheckedListBoxMembers.Items.Clear()
        ' Sorting is switched off while adding and then on again, which sorts the finished list
        ' once.
        CheckedListBoxMembers.Sorted = False

        REM Auto-Check Members if only one member displayed
        Dim bIsMemberListOfOne As Boolean
        ' With exactly one member the entry is pre-checked, so a single-member batch passes
        ' validation without an extra click; with two or more, none are checked.
        bIsMemberListOfOne = A.Count = 1
        For Each MEMBER_CODE In A
            CheckedListBoxMembers.Items.Add(MEMBER_CODE, bIsMemberListOfOne)
        Next

        CheckedListBoxMembers.Sorted = True

    End Sub

    ''' <summary>
    ''' Rebuilds the locator list using the same stage, area and ownership rules as REFRESH_MEMBERS,
    ''' but it collects locator account names and turns them into user objects for display.
    ''' </summary>
    Private Sub REFRESH_LOCATORS()
        Dim A As ArrayList
        Dim bProcessThisTicket As Boolean
        Dim T As DataRow
        Dim STATUS_CHILDREN() As DataRow = Nothing
        Dim RESPONSE_CHILDREN() As DataRow = Nothing
        Dim RESP As DataRow = Nothing
        Dim CHILD_STAGE As String
        Dim CHILD_LOCATOR As String
        Dim LOCATOR As CUsers
        Dim CHILD_AREA_ID As Integer
        Dim bProcessStageIR As Boolean
        Dim bProcessStageAL As Boolean
        Dim bProcessStageCT As Boolean
        Dim bProcessLocatorOnlyMyTickets As Boolean
        bProcessStageIR = CheckBox_IR.Checked
        bProcessStageAL = CheckBox_AL.Checked
        bProcessStageCT = CheckBox_CT.Checked
        A = New ArrayList(16)
        bProcessLocatorOnlyMyTickets = False
        If m_AppData.m_UserType = AppData.UserType.Locator Then
            If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_RESPOND_ANY) <> "1" Then
                bProcessLocatorOnlyMyTickets = True
            End If
            If CheckBoxLocatorOnlyMyTickets.Checked Then
                bProcessLocatorOnlyMyTickets = True
            End If
        End If
        CheckedListBoxLocators.Items.Clear()

        ' Unlike REFRESH_MEMBERS, this loop reads the responses of every ticket, whether or not it
        ' has STATUS child rows.
        For Each T In m_TICKETS
            RESPONSE_CHILDREN = T.GetChildRows("RESPONSES")
            If RESPONSE_CHILDREN.Length <> 0 Then
                For Each RESP In RESPONSE_CHILDREN
                    CHILD_STAGE = CStr(RESP("stage"))
                    CHILD_LOCATOR = CStr(RESP("locator"))
                    CHILD_AREA_ID = CInt(RESP("area_id"))
                    If m_AppData.AREA_ID_FILTER_PASS(CHILD_AREA_ID) Or CHILD_LOCATOR = m_AppData.m_USER.m_account Then
                        Select Case CHILD_STAGE
                            Case "IR" :
                                If bProcessStageIR Then
                                    If Not (bProcessLocatorOnlyMyTickets) Then
                                        If Not A.Contains(CHILD_LOCATOR) Then
                                            A.Add(CHILD_LOCATOR)
                                        End If
                                    End If
                                End If
                            Case "AL" :
                                If bProcessStageAL Then
                                    bProcessThisTicket = True
                                    If bProcessLocatorOnlyMyTickets Then
                                        ' The AL ownership test here ignores letter case when
                                        ' comparing accounts.
                                        If String.Compare(CHILD_LOCATOR, m_AppData.m_USER.m_account, True) <> 0 Then
                                            bProcessThisTicket = False
                                        End If
                                    End If
                                    If bProcessThisTicket Then
                                        If Not A.Contains(CHILD_LOCATOR) Then
                                            A.Add(CHILD_LOCATOR)
                                        End If
                                    End If
                                End If
                            Case "CT" :
                                If bProcessStageCT Then
                                    If Not (bProcessLocatorOnlyMyTickets) Then
                                        If Not A.Contains(CHILD_LOCATOR) Then
                                            A.Add(CHILD_LOCATOR)
                                        End If
                                    End If
                                End If
                        End Select
                    End If
                Next
            End If
        Next
        CheckedListBoxLocators.Items.Clear()
        ' Account names are sorted as strings before the users are looked up, so the list keeps
        ' that order.
        If A.Count > 1 Then
            A.Sort()
        End If
        For Each CHILD_LOCATOR In A
            ' Accounts that GET_USER cannot resolve are dropped from the list. All the others
            ' start checked, so by default responses of every listed locator are included.
            LOCATOR = m_AppData.GET_USER(CHILD_LOCATOR)
            If LOCATOR IsNot Nothing Then
                CheckedListBoxLocators.Items.Add(LOCATOR, True)
            End If
        Next

        ' For a locator without the respond-any option, only their own entry stays checked and the
        ' list is locked, so the queue can hold only their responses.
        If m_AppData.m_UserType = AppData.UserType.Locator Then
            If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_RESPOND_ANY) <> "1" Then
                Dim nItem As Integer
                For nItem = 0 To (CheckedListBoxLocators.Items.Count - 1)
                    LOCATOR = CType(CheckedListBoxLocators.Items.Item(nItem), CUsers)
                    If String.Compare(LOCATOR.m_account, m_AppData.m_USER.m_account, True) = 0 Then
                        CheckedListBoxLocators.SetItemChecked(nItem, True)
                    Else
                        CheckedListBoxLocators.SetItemChecked(nItem, False)
                    End If
                Next
                CheckedListBoxLocators.Enabled = False
            End If
        End If


    End Sub

#End Region

#Region "UI EVENT HANDLERS"

    ''' <summary>
    ''' Any change in the response code revalidates, because the contacted-field rule depends on the
    ''' code.
    ''' </summary>
    Private Sub ComboBoxResponse_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxResponse.SelectedIndexChanged
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Rebuilds both lists, since the stage selection changes which members and locators qualify.
    ''' Locators never get the IR assignment combo; other users get it whenever IR is checked.
    ''' </summary>
    Private Sub CheckBox_IR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_IR.CheckedChanged
        If m_AppData.m_UserType = AppData.UserType.Locator Then
            ComboBoxLocatorIR.Enabled = False
        Else
            ComboBoxLocatorIR.Enabled = CheckBox_IR.Checked
        End If
        REFRESH_MEMBERS()
        REFRESH_LOCATORS()
        UpdateUI()
    End Sub

    ''' <summary>
    ''' The AL assignment combo follows the AL checkbox for non-locators, and for locators only when
    ''' the reassign option is "1".
    ''' </summary>
    Private Sub CheckBox_AL_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_AL.CheckedChanged
        If m_AppData.m_UserType = AppData.UserType.Locator Then
            If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_REASSIGN) = "1" Then
                ComboBoxLocatorAL.Enabled = CheckBox_AL.Checked
            Else
                ComboBoxLocatorAL.Enabled = False
            End If
        Else
            ComboBoxLocatorAL.Enabled = CheckBox_AL.Checked
        End If
        REFRESH_MEMBERS()
        REFRESH_LOCATORS()
        UpdateUI()
    End Sub

    ''' <summary>
    ''' CT has no assignment combo, so only the lists and the validation are refreshed.
    ''' </summary>
    Private Sub CheckBox_CT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_CT.CheckedChanged
        REFRESH_MEMBERS()
        REFRESH_LOCATORS()
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Toggling the ownership limit changes which AL responses qualify, so both lists are rebuilt.
    ''' </summary>
    Private Sub CheckBoxLocatorOnlyMyTickets_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxLocatorOnlyMyTickets.CheckedChanged
        REFRESH_MEMBERS()
        REFRESH_LOCATORS()
        UpdateUI()
    End Sub

#End Region

#Region "PERFORM POSTING ON FORM CLOSE"

    ''' <summary>
    ''' Posting happens only when the dialog closes with OK. A failed validation shows the summary
    ''' as a message and cancels the close, so the user can finish the form without losing their
    ''' input.
    ''' </summary>
    Private Sub FormPostResponse_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim theParam As New PostResponseParam
            ' A fresh parameter is used here rather than m_TEMP_PostingParam, so the posted data
            ' is built from the inputs as they are at the moment of closing.
            If Not GET_FORM_DATA(theParam) Then
                MsgBox(theParam.m_szSummary, MsgBoxStyle.Information, "Response Incomplete")
                theParam = Nothing
                e.Cancel = True
                Exit Sub
            End If
            If m_AppData.ONLINE Then
                POST_RESPONSES_ONLINE(theParam)
            Else
                POST_RESPONSES_OFFLINE(theParam)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the inputs in a fixed order and, on success, fills theParam and computes its
    ''' queue. On failure it returns False with m_szSummary holding the first unmet requirement,
    ''' which UpdateUI shows in red and Closing shows in a message box.
    ''' </summary>
    Private Function GET_FORM_DATA(ByRef theParam As PostResponseParam) As Boolean

        Dim LIST_MEMBERS As ArrayList
        Dim LIST_LOCATORS As ArrayList
        Dim MEMBER_CODE As String
        Dim CHILD_LOCATOR As CUsers

        ' ------------------------------------------------------------------------
        ' ADD DATA TO RESPONSE RECORD
        ' ------------------------------------------------------------------------
        If ComboBoxResponse.SelectedItem Is Nothing Then
            theParam.m_szSummary = "Select Response Code"
            Return False
        End If

        ' ------------------------------------------------------------------------
        ' DETERMINE ITEMS FOR PROCESSING (STAGES)
        ' ------------------------------------------------------------------------
        If Not (CheckBox_IR.Checked Or CheckBox_AL.Checked Or CheckBox_CT.Checked) Then
            theParam.m_szSummary = "Select Ticket Stage(s) To Process"
            Return False
        End If

        ' ------------------------------------------------------------------------
        ' DETERMINE ITEMS FOR PROCESSING (MEMBERS)
        ' ------------------------------------------------------------------------
        If CheckedListBoxMembers.CheckedItems.Count = 0 Then
            theParam.m_szSummary = "Select Member Code(s) to Process"
            Return False
        End If

        ' ------------------------------------------------------------------------
        ' DETERMINE ITEMS FOR PROCESSING (WORK TYPE)
        ' ------------------------------------------------------------------------
        If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE) = "1" Then
            If ComboBox_WORK_TYPE.Text.Trim.Length = 0 Then
                theParam.m_szSummary = String.Format("Specify {0}", m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE_LABEL))
                Return False
            End If
        End If

        ' ------------------------------------------------------------------------
        ' DETERMINE ITEMS FOR PROCESSING (FEET)
        ' ------------------------------------------------------------------------
        If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET) = "1" Then
            ' Feet and count must pass VerifyFieldNumeric; the message asks for zero when there is
            ' nothing to record.
            If Not CMUtility.VerifyFieldNumeric(TextBox_WORK_FEET.Text.Trim) Then
                theParam.m_szSummary = String.Format("Specify {0}, or enter Zero (0).", m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET_LABEL))
                Return False
            End If
        End If

        ' ------------------------------------------------------------------------
        ' DETERMINE ITEMS FOR PROCESSING (COUNT)
        ' ------------------------------------------------------------------------
        If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT) = "1" Then
            If Not CMUtility.VerifyFieldNumeric(TextBox_WORK_COUNT.Text.Trim) Then
                theParam.m_szSummary = String.Format("Specify {0}, or enter Zero (0).", m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT_LABEL))
                Return False
            End If
        End If

        ' ------------------------------------------------------------------------
        ' POPULATE DATA
        ' ------------------------------------------------------------------------
        theParam.m_AppData = m_AppData
        theParam.m_ResponseCode = CType(ComboBoxResponse.SelectedItem, CCustomer_ResponseCodes)
        theParam.m_Located_Date = DateTimePickerLocateDate.Value
        theParam.m_szWorkDone = txtWorkDone.Text.Trim
        theParam.m_szRemarks = txtRemarks.Text.Trim
        ' The note is always empty from this form, but it is still copied into every offline
        ' response.
        theParam.m_szNote = ""
        theParam.m_szWorkDoneType = ComboBox_WORK_TYPE.Text.Trim
        ' Hidden feet and count fields are sent as -1, which keeps them apart from an entered
        ' zero.
        If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET) = "1" Then
            theParam.m_nWorkDoneFeet = Integer.Parse(TextBox_WORK_FEET.Text.Trim)
        Else
            theParam.m_nWorkDoneFeet = -1
        End If
        If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT) = "1" Then
            theParam.m_nWorkDoneCount = Integer.Parse(TextBox_WORK_COUNT.Text.Trim)
        Else
            theParam.m_nWorkDoneCount = -1
        End If

        ' Index 0 is the placeholder row, so only a real locator selection becomes an assignment.
        If ComboBoxLocatorIR.SelectedIndex > 0 Then
            theParam.m_Locator_IR = CType(ComboBoxLocatorIR.SelectedItem, CUsers)
        Else
            theParam.m_Locator_IR = Nothing
        End If
        If ComboBoxLocatorAL.SelectedIndex > 0 Then
            theParam.m_Locator_AL = CType(ComboBoxLocatorAL.SelectedItem, CUsers)
        Else
            theParam.m_Locator_AL = Nothing
        End If

        theParam.m_bProcessStage_IR = CheckBox_IR.Checked
        theParam.m_bProcessStage_AL = CheckBox_AL.Checked
        theParam.m_bProcessStage_CT = CheckBox_CT.Checked
        ' Stage flags and the ownership flag are copied into the parameter for ComputeQueue to
        ' use.
        theParam.m_bProcessLocatorsTicketsOnly = CheckBoxLocatorOnlyMyTickets.Checked

        LIST_MEMBERS = New ArrayList(8)
        theParam.m_MEMBERS = LIST_MEMBERS
        ' Only checked member codes go into the parameter's member list.
        For Each MEMBER_CODE In CheckedListBoxMembers.CheckedItems
            LIST_MEMBERS.Add(MEMBER_CODE)
        Next

        If Not (theParam.m_bProcessStage_IR Or theParam.m_bProcessStage_AL Or theParam.m_bProcessStage_CT) Then
            theParam.m_szSummary = "Select Ticket Stages to Process"
            Return False
        End If

        ' All tickets are handed over; ComputeQueue narrows them using the stage, member and
        ' locator lists.
        theParam.m_TICKETS = m_TICKETS

        LIST_LOCATORS = New ArrayList(8)
        theParam.m_LOCATORS = LIST_LOCATORS
        ' Only checked locators are kept, stored by account name rather than as user objects.
        For Each CHILD_LOCATOR In CheckedListBoxLocators.CheckedItems
            LIST_LOCATORS.Add(CHILD_LOCATOR.m_account)
        Next

        ' ------------------------------------------------------------------------
        ' DETERMINE QUEUE AND IF MEETS CRITERIA
        ' ------------------------------------------------------------------------
        theParam.ComputeQueue()
        ' Even when every input is valid, posting is refused if ComputeQueue queued no responses,
        ' e.g. when the checked members and locators share no response.
        If theParam.m_nSummaryResponsesToPost = 0 Then
            theParam.m_szSummary = "No tickets match selected filter criteria."
            Return False
        End If

        ' ------------------------------------------------------------------------
        ' CONTACTED
        ' ------------------------------------------------------------------------
        theParam.m_szContacted = txtContacted.Text.Trim
        ' A blank contacted field fails if any queued ticket's center requires it for the chosen
        ' response code, checked one entry at a time; a non-blank value skips the check.
        If theParam.m_szContacted.Length = 0 Then
            Dim PRQE As PostResponseQueueEntry
            For Each PRQE In theParam.m_QUEUE
                If m_AppData.GET_Contacted_Field_Required(CInt(PRQE.m_DR_TKT.Item("center_id")), theParam.m_ResponseCode.m_response_code) Then
                    theParam.m_szSummary = "Contacted field required for selected response code."
                    Return False
                End If
            Next
        End If

        ' Reaching here leaves theParam complete, with its queue computed and ready to post.
        Return True

    End Function

    ''' <summary>
    ''' Online posting runs in a modal progress form that receives the whole parameter, so this form
    ''' stays open until that dialog returns.
    ''' </summary>
    Private Sub POST_RESPONSES_ONLINE(ByRef theParam As PostResponseParam)
        Dim theForm As New FormPostResponseProcess
        theForm.m_PARAM = theParam
        theForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Offline, turns each queued response into a COfflineResponse that carries the shared response
    ''' data, adds it to the offline queue, and saves the queue once after the loop.
    ''' </summary>
    Private Sub POST_RESPONSES_OFFLINE(ByRef theParam As PostResponseParam)
        Dim DR_TKT As DataRow
        Dim DR_RESP As DataRow
        Dim LOCATOR As String
        Dim CHILD_STAGE As String
        Dim R As COfflineResponse
        Dim PRQE As PostResponseQueueEntry
        For Each PRQE In theParam.m_QUEUE
            DR_TKT = PRQE.m_DR_TKT
            DR_RESP = PRQE.m_DR_RESP
            ' IR responses take the IR assignee and AL responses the AL assignee. CT responses, or
            ' an unchanged assignment, leave the locator empty.
            LOCATOR = ""
            CHILD_STAGE = CStr(DR_RESP("stage"))
            If CHILD_STAGE = "IR" Then
                If theParam.m_Locator_IR IsNot Nothing Then
                    LOCATOR = theParam.m_Locator_IR.m_account
                End If
            ElseIf CHILD_STAGE = "AL" Then
                If theParam.m_Locator_AL IsNot Nothing Then
                    LOCATOR = theParam.m_Locator_AL.m_account
                End If
            End If
            R = New COfflineResponse(DR_TKT, DR_RESP)
            R.m_szResponseCode = theParam.m_ResponseCode.m_response_code
            R.m_dtDateLocated = theParam.m_Located_Date
            R.m_szLocator = LOCATOR
            R.m_szWorkDone = theParam.m_szWorkDone
            R.m_szContacted = theParam.m_szContacted
            R.m_szRemarks = theParam.m_szRemarks
            R.m_szNote = theParam.m_szNote
            R.m_szWorkDoneType = theParam.m_szWorkDoneType
            R.m_nWorkDoneFeet = theParam.m_nWorkDoneFeet
            R.m_nWorkDoneCount = theParam.m_nWorkDoneCount
            m_AppData.m_OFFLINE_RESPONSE_QUEUE.ADD_RESPONSE(R)
        Next
        ' A single save after the loop writes all added responses together.
        m_AppData.OFFLINE_QUEUE_SAVE_MDB()
    End Sub

#End Region

#Region "UPDATE SUPPORT"

    ''' <summary>
    ''' Set by the ItemCheck handlers and cleared on the next Timer1 tick, so UpdateUI runs once the
    ''' check change has taken effect.
    ''' </summary>
    Private m_bUpdateUI As Boolean = False
    ''' <summary>
    ''' ItemCheck fires before CheckedItems reflects the new state, so validating inside it would
    ''' read the old selection; the timer defers it to a later tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If m_bUpdateUI Then
            m_bUpdateUI = False
            UpdateUI()
        End If
    End Sub

    Private Sub CheckedListBoxMembers_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBoxMembers.ItemCheck
        ' OK stays disabled until the deferred validation has run, so the user cannot post using
        ' an outdated summary.
        btnOK.Enabled = False
        m_bUpdateUI = True
    End Sub

    Private Sub CheckedListBoxLocators_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBoxLocators.ItemCheck
        btnOK.Enabled = False
        m_bUpdateUI = True
    End Sub

    ''' <summary>
    ''' Shows the queue computed by the last UpdateUI. The button is enabled only while that
    ''' validation succeeded.
    ''' </summary>
    Private Sub btnShowQueue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowQueue.Click
        Dim theForm As New FormPostResponseQueue
        theForm.m_PARAM = m_TEMP_PostingParam
        theForm.ShowDialog(Me)
    End Sub


    ''' <summary>
    ''' Changing the IR or AL assignee revalidates so the scratch parameter holds the current
    ''' selection.
    ''' </summary>
    Private Sub ComboBoxLocatorIR_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLocatorIR.SelectedIndexChanged
        UpdateUI()
    End Sub

    Private Sub ComboBoxLocatorAL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLocatorAL.SelectedIndexChanged
        UpdateUI()
    End Sub

    Private Sub ComboBox_WORK_TYPE_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_WORK_TYPE.SelectedIndexChanged
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Validation runs on every keystroke, so the summary tells the user right away when feet or
    ''' count is not numeric.
    ''' </summary>
    Private Sub TextBox_WORK_FEET_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_WORK_FEET.TextChanged
        UpdateUI()
    End Sub

    Private Sub TextBox_WORK_COUNT_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_WORK_COUNT.TextChanged
        UpdateUI()
    End Sub

    ''' <summary>
    ''' Typing into contacted can satisfy, or for a center that requires it, break the contacted
    ''' rule, so each change revalidates.
    ''' </summary>
    Private Sub txtContacted_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtContacted.TextChanged
        UpdateUI()
    End Sub

#End Region


End Class
