' A modal picker for one member code, or none. The caller sets m_MemberCodes, and optionally
' m_SelectedMemberCode, before showing the form. The caller reads m_SelectedMemberCode back after
' an OK close. Entry 0 of the combo box stands for "any member code", so every real code sits one
' index above its place in m_MemberCodes.
Imports System.Windows.Forms

Public Class FormAssignmentGridPolyEditorMemberSelect

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public m_MemberCodes As ArrayList = Nothing
    Public m_SelectedMemberCode As CCustomer_MemberCodes = Nothing


    Private Sub FormAssignmentGridPolyEditorMemberSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ComboBoxMemberCode.Items.Add("< Any Member Code >")

        ' m_MemberCodes must be assigned before Load runs, because For Each over Nothing throws.
        For Each member_code As CCustomer_MemberCodes In m_MemberCodes
            ComboBoxMemberCode.Items.Add(member_code)
        Next

        ' If the preset code is not among the listed items, nothing is selected and SelectedIndex
        ' stays at -1, so an OK close will prompt the user instead of returning.
        If (Not m_SelectedMemberCode Is Nothing) Then
            If (ComboBoxMemberCode.Items.Contains(m_SelectedMemberCode)) Then
                ComboBoxMemberCode.SelectedItem = m_SelectedMemberCode
            End If
        Else
            ComboBoxMemberCode.SelectedIndex = 0
        End If

    End Sub

    Private Sub FormAssignmentGridPolyEditorMemberSelect_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If (Me.DialogResult = Windows.Forms.DialogResult.OK) Then
            ' Index 0 maps back to Nothing ("any"), a positive index returns the chosen object,
            ' and -1 (no selection) keeps the dialog open with a prompt.
            If (ComboBoxMemberCode.SelectedIndex = 0) Then
                m_SelectedMemberCode = Nothing
            ElseIf (ComboBoxMemberCode.SelectedIndex > 0) Then
                m_SelectedMemberCode = CType(ComboBoxMemberCode.SelectedItem, CCustomer_MemberCodes)
            Else
                MsgBox("Please select a member code for editing.", MsgBoxStyle.Information Or MsgBoxStyle.OKOnly)
                e.Cancel = True
                Exit Sub
            End If
        End If

    End Sub

End Class
