Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient

Public Class FormAdmin_MemberEdit
    Inherits System.Windows.Forms.Form

    Public m_AppData As AppData = Nothing
    Public m_MEMBER As CCustomer_MemberCodes = Nothing
    Public m_MODE As DialogMode = DialogMode.ModeAddNew

    Private Sub FormAdmin_MemberEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call INIT_FORM_DATA()
    End Sub

    Private Sub INIT_FORM_DATA()

        Dim center As CTM_Centers
        Dim customer_center As CCustomer_Centers
        Dim center_select As CTM_Centers = Nothing
        For Each customer_center In m_AppData.m_DATA_CUSTOMER_CENTERS
            ' find out which center's product this is
            center = m_AppData.GET_TM_CENTER(customer_center.m_center_id)
            ' add center name to combobox
            ComboBoxCenter.Items.Add(center)
            If center.m_center_id = m_MEMBER.m_center_id Then
                center_select = center
            End If
        Next
        If Not center_select Is Nothing Then
            ComboBoxCenter.SelectedItem = center_select
            If m_MODE = DialogMode.ModeAddNew Then
                txtCode.Focus()
            End If
        End If

        txtCode.Text = m_MEMBER.m_member_code
        txtDescription.Text = m_MEMBER.m_description

        If m_MODE = DialogMode.ModeEditExisting Then
            'Updating existing, so let's set focus to the description and disable
            'others since those are part of the primary key and can't be updated..
            ComboBoxCenter.Enabled = False
            txtCode.Enabled = False
            txtDescription.Focus()
            Me.Text = String.Format("Edit Member Code: {0}", m_MEMBER.m_member_code)
        Else
            Me.Text = "Add New Member Code"
        End If
    End Sub

    Private Sub FormAdmin_MemberEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'If cancelled or Xed out
        If Not (Me.DialogResult = System.Windows.Forms.DialogResult.OK) Then
            Return
        End If

        'cancel close operation if data isn't valid
        If Not GET_FORM_DATA() Then
            e.Cancel = True
            Return
        End If

        'cancel close operation if update not successful
        If Not POST_FORM_DATA() Then
            e.Cancel = True
            Return
        End If

        '' if we get here, everything is updated. whew.
    End Sub

    Private Function GET_FORM_DATA() As Boolean

        ' FORM -> OBJECT
        If m_MODE = DialogMode.ModeAddNew Then
            'Only fill in the PK fields if inserting - otherwise, they're disabled.
            m_MEMBER.m_cid = m_AppData.CID
            'Load CenterID from ComboBoxCenter
            If ComboBoxCenter.SelectedItem Is Nothing Then
                MsgBox("Please specify the originating Call Center.", MsgBoxStyle.Information)
                Return False
            Else
                Dim cur_center As CTM_Centers = ComboBoxCenter.SelectedItem
                m_MEMBER.m_center_id = cur_center.m_center_id
            End If
            m_MEMBER.m_member_code = txtCode.Text.ToUpper.Trim
            If m_MEMBER.m_member_code.Length = 0 Then
                MsgBox("Please specify the member code.", MsgBoxStyle.Information)
                Return False
            End If
        End If
        m_MEMBER.m_description = txtDescription.Text.Trim
        If m_MEMBER.m_description.Length = 0 Then
            MsgBox("Please enter a description.", MsgBoxStyle.Information)
            Return False
        End If
        Return True
    End Function

    Private Function POST_FORM_DATA() As Boolean
        Dim sStoredProcedure As String
        Dim rowCount As Integer
        Dim sError As String
        Dim sAction As String
        Dim bSuccess As Boolean

        If m_MODE = DialogMode.ModeAddNew Then
            sAction = "Adding Member Code"

            'INSERT
            sStoredProcedure = String.Format("EXEC WTM_CustomerMemberCodes_INSERT {0}, '{1}', {2}", m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), m_MEMBER.GET_SQL_VALUES_FOR_INSERT)
            ' execute stored procedure; see if it succeeded
            bSuccess = m_AppData.WTM_EXEC_RET_ID(sStoredProcedure, False, sAction, Me, rowCount, sError)

            If bSuccess Then
                'Set remaining form data that is absent from business object.
                m_MEMBER.m_id = rowCount
                m_MEMBER.m_created = Now
                m_MEMBER.m_created_by = m_AppData.ServerUsername
                m_MEMBER.m_updated = Now
                m_MEMBER.m_updated_by = m_AppData.ServerUsername
                'Update Dataset
                m_AppData.m_DATA_CUSTOMER_MEMBER_CODES.Add(m_MEMBER)
            End If
        Else
            sAction = "Updating Member Code"

            'UPDATE
            sStoredProcedure = String.Format("EXEC WTM_CustomerMemberCodes_UPDATE {0}, '{1}', {2}", m_AppData.CID, Replace(m_AppData.ServerUsername, "'", "''"), m_MEMBER.GET_SQL_VALUES_FOR_UPDATE)
            ' execute stored procedure; see if it succeeded
            bSuccess = m_AppData.WTM_EXEC(sStoredProcedure, False, sAction, Me, sError)

            If bSuccess Then
                'Set remaining form data that is absent from business object.
                m_MEMBER.m_updated = Now
                m_MEMBER.m_updated_by = m_AppData.ServerUsername
                'No need to update dataset (has pointer).
            End If
        End If

        If Not bSuccess Then
            ' report error
            MsgBox(sError, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
            Return False
        End If

        Return True
    End Function

End Class
