''' <summary>
''' Edits one member response of the open ticket (m_DR_Response) and posts it through the same
''' procedure as FormPostResponseProcess. On OK the row holds the posted values and
''' m_szTicketStatus_stage the ticket's new stage.
''' </summary>
Public Class FormViewTicket_EditResponse

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public m_AppData As AppData = Nothing
    Public m_DR_Response As DataRow = Nothing
    Public m_nTicketCenterID As Integer
    Public m_szTicketStatus_stage As String = ""
    Private m_bType As Boolean
    Private m_bFeet As Boolean
    Private m_bCount As Boolean

    Private Sub FormViewTicket_EditResponse_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = String.Format("Edit Response: {0}", m_DR_Response("member_code"))
        Label_Member.Text = String.Format("{0}   Stage {1}   Locator {2}", m_DR_Response("member_code"), m_DR_Response("stage"), m_DR_Response("locator"))

        For Each RC As CCustomer_ResponseCodes In m_AppData.m_DATA_CUSTOMER_RESPONSE_CODES
            ComboBoxResponse.Items.Add(RC)
            If RC.m_response_code = CStr(m_DR_Response("response_code")) Then ComboBoxResponse.SelectedItem = RC
        Next
        If Not IsDBNull(m_DR_Response("date_located")) Then DateTimePickerLocateDate.Value = CDate(m_DR_Response("date_located"))

        ' Index 0 keeps the current locator. A locator user may pick one only with LOC_CAN_REASSIGN.
        ComboBoxLocator.Items.Add(" < Do not change assigned locator >")
        For Each U As CUsers In m_AppData.m_DATA_USER_LOCATORS
            If m_AppData.AREA_ID_FILTER_PASS(U.m_area_id) Then ComboBoxLocator.Items.Add(U)
        Next
        ComboBoxLocator.SelectedIndex = 0
        If m_AppData.m_UserType = AppData.UserType.Locator AndAlso m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_REASSIGN) <> "1" Then
            ComboBoxLocator.Enabled = False
        End If

        ' The optional work-done rows show only where the customer turned them on.
        m_bType = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE) = "1"
        m_bFeet = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET) = "1"
        m_bCount = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT) = "1"
        Label_WORK_TYPE.Visible = m_bType : ComboBox_WORK_TYPE.Visible = m_bType
        Label_WORK_FEET.Visible = m_bFeet : TextBox_WORK_FEET.Visible = m_bFeet
        Label_WORK_COUNT.Visible = m_bCount : TextBox_WORK_COUNT.Visible = m_bCount
        Label_WORK_TYPE.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_TYPE_LABEL)
        Label_WORK_FEET.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_FEET_LABEL)
        Label_WORK_COUNT.Text = m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.WORK_DONE_COUNT_LABEL)
        ComboBox_WORK_TYPE.Items.AddRange(New Object() {"Site Visit", "Located Property", "None"})
        ComboBox_WORK_TYPE.SelectedItem = CStr(m_DR_Response("work_done_type"))
        TextBox_WORK_FEET.Text = CStr(m_DR_Response("work_done_feet"))
        TextBox_WORK_COUNT.Text = CStr(m_DR_Response("work_done_count"))

        txtWorkDone.Text = CStr(m_DR_Response("work_done"))
        txtContacted.Text = CStr(m_DR_Response("contacted"))
        txtRemarks.Text = CStr(m_DR_Response("remarks"))
    End Sub

    ''' <summary>
    ''' The same checks as FormPostResponse, then one post. A refusal is shown and the dialog stays
    ''' open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim RC As CCustomer_ResponseCodes = CType(ComboBoxResponse.SelectedItem, CCustomer_ResponseCodes)
        Dim szProblem As String = ""
        If RC Is Nothing Then
            szProblem = "Select Response Code"
        ElseIf m_bType AndAlso ComboBox_WORK_TYPE.Text.Trim.Length = 0 Then
            szProblem = String.Format("Specify {0}", Label_WORK_TYPE.Text)
        ElseIf m_bFeet AndAlso Not CMUtility.VerifyFieldNumeric(TextBox_WORK_FEET.Text.Trim) Then
            szProblem = String.Format("Specify {0}, or enter Zero (0).", Label_WORK_FEET.Text)
        ElseIf m_bCount AndAlso Not CMUtility.VerifyFieldNumeric(TextBox_WORK_COUNT.Text.Trim) Then
            szProblem = String.Format("Specify {0}, or enter Zero (0).", Label_WORK_COUNT.Text)
        ElseIf txtContacted.Text.Trim.Length = 0 AndAlso m_AppData.GET_Contacted_Field_Required(m_nTicketCenterID, RC.m_response_code) Then
            szProblem = "Contacted field required for selected response code."
        End If
        If szProblem.Length > 0 Then
            MsgBox(szProblem, MsgBoxStyle.Information, "Response Incomplete")
            Exit Sub
        End If

        Dim szLocator As String = ""
        If ComboBoxLocator.SelectedIndex > 0 Then szLocator = CType(ComboBoxLocator.SelectedItem, CUsers).m_account
        Dim szType As String = ComboBox_WORK_TYPE.Text.Trim
        Dim nFeet As Integer = IIf(m_bFeet, Val(TextBox_WORK_FEET.Text), -1)
        Dim nCount As Integer = IIf(m_bCount, Val(TextBox_WORK_COUNT.Text), -1)
        Dim szTS_Stage As String = "", szTR_Stage As String = "", szResult As String = ""

        Me.Cursor = Cursors.WaitCursor
        Dim bPosted As Boolean = FormPostResponseProcessThread.POST_RESPONSE(m_AppData, CInt(m_DR_Response("tid")), CInt(m_DR_Response("id")), CStr(m_DR_Response("member_code")), _
            RC.m_response_code, DateTimePickerLocateDate.Value, szLocator, txtWorkDone.Text.Trim, txtContacted.Text.Trim, txtRemarks.Text.Trim, "", szType, nFeet, nCount, _
            szTS_Stage, szTR_Stage, szResult)
        Me.Cursor = Cursors.Default
        If Not bPosted Then
            MsgBox(szResult, MsgBoxStyle.Exclamation, "Response Not Posted")
            Exit Sub
        End If

        m_szTicketStatus_stage = szTS_Stage
        m_DR_Response("stage") = szTR_Stage
        If szLocator.Length > 0 Then m_DR_Response("locator") = szLocator
        m_DR_Response("response_code") = RC.m_response_code
        m_DR_Response("date_located") = DateTimePickerLocateDate.Value
        m_DR_Response("response_date") = Now
        m_DR_Response("work_done") = txtWorkDone.Text.Trim
        m_DR_Response("contacted") = txtContacted.Text.Trim
        m_DR_Response("remarks") = txtRemarks.Text.Trim
        m_DR_Response("work_done_type") = szType
        If nFeet >= 0 Then m_DR_Response("work_done_feet") = nFeet
        If nCount >= 0 Then m_DR_Response("work_done_count") = nCount
        m_DR_Response("updated") = Now
        m_DR_Response("updated_by") = m_AppData.ServerUsername
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
