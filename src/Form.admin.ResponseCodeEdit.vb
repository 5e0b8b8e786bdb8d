Option Strict Off
Option Explicit On
Public Class FormAdmin_ResponseCodeEdit

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    Public m_AppData As AppData = Nothing
    Public m_RESPONSE_CODE As CCustomer_ResponseCodes = Nothing
    Public m_MODE As DialogMode = DialogMode.ModeAddNew


    Private Sub FormAdmin_ResponseCodeEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitControls()
    End Sub

    Private Sub InitControls()
        Select Case (m_MODE)
            Case DialogMode.ModeAddNew
                Me.Text = "New Response Code"

                CheckBoxCompletes.Checked = True
            Case DialogMode.ModeEditExisting
                Me.Text = String.Format("Edit Response Code {0}", m_RESPONSE_CODE.m_response_code)

                Me.txtCode.Text = m_RESPONSE_CODE.m_response_code
                Me.txtCode.Enabled = False

                Me.txtDescription.Text = m_RESPONSE_CODE.m_description
                CheckBoxCompletes.Checked = m_RESPONSE_CODE.m_completes
        End Select

    End Sub

    Private Sub FormAdmin_ResponseCodeEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If (Me.DialogResult <> Windows.Forms.DialogResult.OK) Then Exit Sub
        If (Not GET_FORM_DATA()) Then
            e.Cancel = True
            Exit Sub
        End If
        If (Not POST_FORM_DATA()) Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Function GET_FORM_DATA() As Boolean
        If (m_MODE = DialogMode.ModeAddNew) Then
            m_RESPONSE_CODE.m_cid = m_AppData.CID

            m_RESPONSE_CODE.m_response_code = txtCode.Text.Trim
            If (m_RESPONSE_CODE.m_response_code.Length = 0) Then
                MsgBox("Please specify the Response Code.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly)
                Return False
            End If
        End If

        m_RESPONSE_CODE.m_description = txtDescription.Text.Trim
        If (m_RESPONSE_CODE.m_description.Length = 0) Then
            MsgBox("Please enter a Description.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly)
            Return False
        End If

        m_RESPONSE_CODE.m_completes = CheckBoxCompletes.Checked

        Return True
    End Function

    Private Function POST_FORM_DATA() As Boolean
        Dim SQL As String
        Dim bSuccess As Boolean
        Dim NEW_ID As Integer
        Dim sError As String
        Dim sProcess As String


        If (m_MODE = DialogMode.ModeAddNew) Then
            sProcess = "Adding Response Code"

            SQL = String.Format("EXEC WTM_CustomerResponseCodes_INSERT {0}, '{1}', {2}", _
                    m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), _
                    m_RESPONSE_CODE.GET_SQL_VALUES_FOR_INSERT)

            bSuccess = m_AppData.WTM_EXEC_RET_ID(SQL, False, sProcess, Me, NEW_ID, sError)

            If (bSuccess) Then
                m_RESPONSE_CODE.m_id = NEW_ID
                m_RESPONSE_CODE.m_created = Now()
                m_RESPONSE_CODE.m_created_by = m_AppData.ServerUsername

                Call m_AppData.m_DATA_CUSTOMER_RESPONSE_CODES.Add(m_RESPONSE_CODE)
            End If
        Else
            sProcess = "Updating Response Code"

            SQL = String.Format("EXEC WTM_CustomerResponseCodes_UPDATE {0}, '{1}', {2}", _
                    m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), _
                    m_RESPONSE_CODE.GET_SQL_VALUES_FOR_UPDATE)

            bSuccess = m_AppData.WTM_EXEC(SQL, False, sProcess, Me, sError)
        End If

        If (Not bSuccess) Then
            MsgBox(sError, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
            Return False
        End If

        Return True
    End Function

End Class
