''' <summary>
''' A dialog that adds a POS response account for one member code, or edits an existing one. The
''' caller sets m_AppData, m_MEMBER_CODE and m_MODE, plus m_POS_RESP_ACCOUNT when editing, before
''' the form loads. Load fills the controls from those fields. Closing with DialogResult 1 validates
''' the input, builds a working copy and posts it through a stored procedure. Only after a
''' successful post is the result written back into m_POS_RESP_ACCOUNT for the caller to read; any
''' failure cancels the close so the user can correct the entry.
''' </summary>
Public Class FormAdmin_PosRespAccountEdit

    Public m_AppData As AppData = Nothing
    Public m_MEMBER_CODE As CCustomer_MemberCodes = Nothing
    Public m_MODE As DialogMode = DialogMode.ModeAddNew
    ''' <summary>
    ''' Must be set in edit mode, because InitFormControls reads it. In add mode it stays Nothing
    ''' until a successful insert creates it.
    ''' </summary>
    Public m_POS_RESP_ACCOUNT As CCustomer_PosRespAccounts = Nothing

    Private Sub FormAdmin_PosRespAccountEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitFormControls()
    End Sub

    Private Sub InitFormControls()
        ' If the member code's center cannot be found, the dialog closes before any field is
        ' shown.
        Dim reqCenter As CTM_Centers = m_AppData.GET_TM_CENTER(m_MEMBER_CODE.m_center_id)
        If (reqCenter Is Nothing) Then
            MsgBox("Internal Error: Center Not Found!", MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly)
            Me.Close()
            Exit Sub
        End If
        Label_Center.Text = reqCenter.ToString()
        Label_MemberCode.Text = m_MEMBER_CODE.m_member_code

        Select Case m_MODE
            Case DialogMode.ModeAddNew
                ' New accounts default both the account and the respond-as code to the member
                ' code. The password is left blank, so the user has to type one.
                txtAccount.Text = m_MEMBER_CODE.m_member_code
                txtRespondAs.Text = m_MEMBER_CODE.m_member_code
            Case DialogMode.ModeEditExisting
                txtAccount.Text = m_POS_RESP_ACCOUNT.m_account
                txtPassword.Text = m_POS_RESP_ACCOUNT.m_password
                txtRespondAs.Text = m_POS_RESP_ACCOUNT.m_resp_member_code
        End Select
    End Sub

    Private Sub FormAdmin_PosRespAccountEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Any result other than 1 closes without validation or saving.
        If (DialogResult <> 1) Then Exit Sub

        Dim strAccount As String = txtAccount.Text.Trim()
        Dim strPassword As String = txtPassword.Text.Trim()
        Dim strRespAs As String = txtRespondAs.Text.Trim()

        If (strAccount.Length = 0) Then
            MsgBox("Account not specified.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information)
            e.Cancel = True
            Exit Sub
        End If
        If (strPassword.Length = 0) Then
            MsgBox("Password not specified.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information)
            e.Cancel = True
            Exit Sub
        End If
        ' A blank respond-as falls back to the member code, so that case never raises the warning
        ' below.
        If (strRespAs.Length = 0) Then
            strRespAs = m_MEMBER_CODE.m_member_code
        End If
        ' String.Compare here is case-sensitive, so "abc" against "ABC" counts as different and
        ' prompts the user.
        If (String.Compare(strRespAs, m_MEMBER_CODE.m_member_code) <> 0) Then
            Dim statement As String = String.Format("WARNING:{0}{0}You have entered a different member code to respond as.{0}{0}Are you sure this is correct?", ControlChars.CrLf)
            If (MsgBox(statement, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) <> MsgBoxResult.Yes) Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Edits go into a separate object, so a failed post leaves m_POS_RESP_ACCOUNT unchanged.
        Dim objPosRespAccount As CCustomer_PosRespAccounts = Nothing
        If (m_MODE = DialogMode.ModeAddNew) Then
            objPosRespAccount = New CCustomer_PosRespAccounts()
            objPosRespAccount.m_center_id = m_MEMBER_CODE.m_center_id
            objPosRespAccount.m_cid = m_AppData.CID
            objPosRespAccount.m_member_code = m_MEMBER_CODE.m_member_code
        Else
            ' Starts from a copy of the existing record, so fields not edited here carry into the
            ' update.
            objPosRespAccount = New CCustomer_PosRespAccounts(m_POS_RESP_ACCOUNT)
        End If
        objPosRespAccount.m_account = strAccount
        objPosRespAccount.m_password = strPassword
        objPosRespAccount.m_resp_member_code = strRespAs

        If (POST_DATA(objPosRespAccount) = False) Then
            e.Cancel = True
            Exit Sub
        End If
        ' After an insert this holds the new id. After an edit the caller's existing object is
        ' updated in place.
        If (m_POS_RESP_ACCOUNT Is Nothing) Then
            m_POS_RESP_ACCOUNT = New CCustomer_PosRespAccounts(objPosRespAccount)
        Else
            m_POS_RESP_ACCOUNT.CopyFrom(objPosRespAccount)
        End If
    End Sub

    ''' <summary>
    ''' On insert the new id is written into the passed object. On failure the server message is
    ''' shown and False is returned.
    ''' </summary>
    Private Function POST_DATA(ByRef objPosRespAccount As CCustomer_PosRespAccounts) As Boolean
        Dim bSuccess As Boolean
        Dim ActionTitle As String
        Dim statement As String
        Dim insert_id As Integer
        Dim message As String
        If (m_MODE = DialogMode.ModeAddNew) Then
            ActionTitle = "Adding +Response Translation"
            ' Single quotes in the server username are doubled so it fits inside the quoted
            ' literal.
            statement = String.Format("EXEC WTM_CustomerPosRespAccounts_INSERT {0}, '{1}', {2}", m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), objPosRespAccount.GET_SQL_VALUES_FOR_INSERT())
            bSuccess = m_AppData.WTM_EXEC_RET_ID(statement, False, ActionTitle, Me, insert_id, message)
            If (bSuccess = True) Then
                objPosRespAccount.m_id = insert_id
            End If
        Else
            ActionTitle = "Updating +Response Translation"
            statement = String.Format("EXEC WTM_CustomerPosRespAccounts_UPDATE {0}, '{1}', {2}", m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), objPosRespAccount.GET_SQL_VALUES_FOR_UPDATE())
            bSuccess = m_AppData.WTM_EXEC(statement, False, ActionTitle, Me, message)
        End If

        If (bSuccess = False) Then
            MsgBox(message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly)
            Return False
        End If
        Return True
    End Function
End Class
