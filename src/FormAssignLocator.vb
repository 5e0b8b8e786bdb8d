' A Windows Forms dialog that assigns a set of ticket rows to a locator chosen from a combo box,
' optionally limited by response stage (IR, AL, CT), by member code and by the source locator. On
' load it fills the locator list, presets the stage check boxes from the tickets' RESPONSES child
' rows and the calling context, then builds the member and source-locator check lists from those
' same rows. Each stage toggle or locator pick rebuilds the dependent lists. On closing with OK,
' the form validates its controls into an AssignLocatorParam and passes it to
' FormAssignLocatorProcess, shown modally, which does the posting.
Imports System.ComponentModel

Public Class FormAssignLocator

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Shared application state, read for the user type, the current account, the area filter and
    ''' user lookup; it must be set before the form loads.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Ticket DataRows to assign, each expected to have STATUS and RESPONSES child relations; Load
    ''' reads its Count at once, so it must not be Nothing when the form is shown.
    ''' </summary>
    Public m_TICKETS As ArrayList = Nothing
    ''' <summary>
    ''' Chooses which stage check box INIT_STAGES pre-checks; it defaults to IR.
    ''' </summary>
    Public m_Context As FormAssignLocatorContext = FormAssignLocatorContext.Context_IR

    ''' <summary>
    ''' CONTEXT_UNDEFINED matches no case in INIT_STAGES, so the stage check boxes keep their
    ''' designer state; Search and MAP both leave every stage unchecked.
    ''' </summary>
    Public Enum FormAssignLocatorContext
        CONTEXT_UNDEFINED
        Context_IR
        Context_AL
        Context_Search
        Context_MAP
    End Enum

    Private Sub FormAssignLocator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With one ticket the caption reads "Assign 1 Ticket to Locator"; with three it reads
        ' "Assign 3 Tickets to Locator".
        Text = String.Format("Assign {0} Ticket{1} to Locator", m_TICKETS.Count, IIf(m_TICKETS.Count = 1, "", "s"))
        ' OK stays disabled until a locator is picked in the combo box.
        btnOK.Enabled = False

        ' The explicit refreshes below run even when INIT_STAGES changes no check box and so
        ' raises no CheckedChanged event.
        POPULATE_LOCATORS()
        INIT_STAGES()
        REFRESH_MEMBERS()
        REFRESH_LOCATORS()

        ' A locator can only pass on AL tickets that are assigned to them, so the dialog closes if
        ' none of the selected tickets has such a response.
        If m_AppData.m_UserType = AppData.UserType.Locator Then
            If Not VERIFY_LOCATOR_HAS_AL_DATA() Then
                Dim szText As String
                szText = String.Format("No tickets selected are currently open and assigned to you.", vbCrLf)

                MsgBox(szText, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)

                Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as any ticket has an AL response whose locator equals the current
    ''' account, and False for an empty ticket list. Unlike the other scans, it does not require
    ''' STATUS child rows.
    ''' </summary>
    Private Function VERIFY_LOCATOR_HAS_AL_DATA() As Boolean
        Dim dr_RESPONSE As DataRow = Nothing
        Dim drChildren() As DataRow = Nothing
        Dim dr_TICKET As DataRow = Nothing

        For Each dr_TICKET In m_TICKETS
            drChildren = dr_TICKET.GetChildRows("RESPONSES")
            If drChildren.Length <> 0 Then
                For Each dr_RESPONSE In drChildren
                    If CStr(dr_RESPONSE("stage")) = "AL" Then
                        If CStr(dr_RESPONSE("locator")) = m_AppData.m_USER.m_account Then
                            Return True
                        End If
                    End If
                Next
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Fills the target-locator combo box from the locator users who pass the area filter, leaving
    ''' out the current user when that user is a locator.
    ''' </summary>
    Private Sub POPULATE_LOCATORS()
        Dim bPassFilter As Boolean = False
        For Each theUser As CUsers In m_AppData.m_DATA_USER_LOCATORS
            bPassFilter = True
            If m_AppData.m_UserType = AppData.UserType.Locator Then
                If theUser.m_account = m_AppData.m_USER.m_account Then
                    bPassFilter = False
                End If
            End If

            If Not m_AppData.AREA_ID_FILTER_PASS(theUser.m_area_id) Then
                bPassFilter = False
            End If

            If bPassFilter Then
                ComboBoxLocator.Items.Add(theUser)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Looks for stages only in tickets that have at least one STATUS row, then enables each stage
    ''' check box only if some response is in that stage. Which one starts checked depends on
    ''' m_Context.
    ''' </summary>
    Private Sub INIT_STAGES()
        Dim drChildren_STATUS() As DataRow = Nothing
        Dim drChildren() As DataRow = Nothing
        Dim dr_RESPONSE As DataRow = Nothing
        Dim dr_TICKET As DataRow = Nothing
        Dim bTicketsInStage_IR As Boolean = False
        Dim bTicketsInStage_AL As Boolean = False
        Dim bTicketsInStage_CT As Boolean = False

        For Each dr_TICKET In m_TICKETS
            drChildren_STATUS = dr_TICKET.GetChildRows("STATUS")
            If drChildren_STATUS.Length <> 0 Then
                drChildren = dr_TICKET.GetChildRows("RESPONSES")
                If drChildren.Length <> 0 Then
                    For Each dr_RESPONSE In drChildren
                        Select Case CStr(dr_RESPONSE("stage"))
                            Case "IR"
                                bTicketsInStage_IR = True
                            Case "AL"
                                bTicketsInStage_AL = True
                            Case "CT"
                                bTicketsInStage_CT = True
                        End Select
                    Next
                End If
            End If
        Next

        'FOR NOW ALWAYS RE-ASSIGN FOR LOCATORS
        If m_AppData.m_UserType = AppData.UserType.Locator Then
            CheckBoxReassignLocator.Checked = True
            CheckBoxReassignLocator.Enabled = False
            bTicketsInStage_IR = False
            bTicketsInStage_CT = False
        End If

        Select Case m_Context
            Case FormAssignLocatorContext.Context_IR
                CheckBox_IR.Enabled = bTicketsInStage_IR
                CheckBox_IR.Checked = bTicketsInStage_IR
                CheckBox_AL.Enabled = bTicketsInStage_AL
                CheckBox_AL.Checked = False
                CheckBox_CT.Enabled = bTicketsInStage_CT
                CheckBox_CT.Checked = False
            Case FormAssignLocatorContext.Context_AL
                CheckBox_IR.Enabled = bTicketsInStage_IR
                CheckBox_IR.Checked = False
                CheckBox_AL.Enabled = bTicketsInStage_AL
                CheckBox_AL.Checked = bTicketsInStage_AL
                CheckBox_CT.Enabled = bTicketsInStage_CT
                CheckBox_CT.Checked = False

            Case FormAssignLocatorContext.Context_Search, FormAssignLocatorContext.Context_MAP
                CheckBox_IR.Enabled = bTicketsInStage_IR
                CheckBox_IR.Checked = False
                CheckBox_AL.Enabled = bTicketsInStage_AL
                CheckBox_AL.Checked = False
                CheckBox_CT.Enabled = bTicketsInStage_CT
                CheckBox_CT.Checked = False
        End Select

        ' For other users, checking AL also turns reassignment on by default, though it can still
        ' be cleared. For locators the box is already checked and disabled.
        If CheckBox_AL.Checked And CheckBoxReassignLocator.Enabled Then
            CheckBoxReassignLocator.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the member-code list from the responses in checked stages, keeping a response if
    ''' its area passes the filter or if it belongs to the current user. For example, with responses
    ''' (IR, M1), (AL, M2) and (AL, M1), checking only IR gives M1; checking IR and AL gives M1 and
    ''' M2, with M1 listed once.
    ''' </summary>
    Private Sub REFRESH_MEMBERS()
        Dim dr_RESPONSE As DataRow = Nothing
        Dim drChildren() As DataRow = Nothing
        Dim drChildren_STATUS() As DataRow = Nothing
        Dim dr_TICKET As DataRow = Nothing
        ' Holds the distinct member codes; Contains compares strings exactly, so codes that differ
        ' only in case are listed separately.
        Dim theLocators As New ArrayList(16)

        Dim bProcessStage_IR As Boolean = CheckBox_IR.Checked
        Dim bProcessStage_AL As Boolean = CheckBox_AL.Checked
        Dim bProcessStage_CT As Boolean = CheckBox_CT.Checked

        CheckedListBoxMembers.Items.Clear()

        For Each dr_TICKET In m_TICKETS
            drChildren_STATUS = dr_TICKET.GetChildRows("STATUS")
            If drChildren_STATUS.Length <> 0 Then
                drChildren = dr_TICKET.GetChildRows("RESPONSES")
                If drChildren.Length <> 0 Then
                    For Each dr_RESPONSE In drChildren
                        Dim szStage As String = CStr(dr_RESPONSE("stage"))
                        Dim szMember As String = CStr(dr_RESPONSE("member_code"))
                        Dim szLocator As String = CStr(dr_RESPONSE("locator"))
                        Dim nAreaId As Integer = CInt(dr_RESPONSE("area_id"))

                        If m_AppData.AREA_ID_FILTER_PASS(nAreaId) Or (szLocator = m_AppData.m_USER.m_account) Then
                            Select Case szStage
                                Case "IR"
                                    If bProcessStage_IR Then
                                        If Not theLocators.Contains(szMember) Then
                                            theLocators.Add(szMember)
                                        End If
                                    End If
                                Case "AL"
                                    If bProcessStage_AL Then
                                        Dim bLocOK As Boolean = True
                                        ' For a locator user, AL responses count only when they
                                        ' are assigned to that user, matching the check in
                                        ' VERIFY_LOCATOR_HAS_AL_DATA.
                                        If m_AppData.m_UserType = AppData.UserType.Locator Then
                                            If CStr(dr_RESPONSE("locator")) <> m_AppData.m_USER.m_account Then
                                                bLocOK = False
                                            End If
                                        End If
                                        If bLocOK Then
                                            If Not theLocators.Contains(szMember) Then
                                                theLocators.Add(szMember)
                                            End If
                                        End If
                                    End If
                                Case "CT"
                                    If bProcessStage_CT Then
                                        If Not theLocators.Contains(szMember) Then
                                            theLocators.Add(szMember)
                                        End If
                                    End If
                            End Select
                        End If
                    Next
                End If
            End If
        Next

        'Refil in sorted fashion.
        CheckedListBoxMembers.Items.Clear()
        ' Items are added unsorted and checked, then Sorted is switched on, which sorts the list
        ' once rather than on each insert.
        CheckedListBoxMembers.Sorted = False
        For Each szMember As String In theLocators
            CheckedListBoxMembers.Items.Add(szMember, True)
        Next
        CheckedListBoxMembers.Sorted = True
    End Sub

    ''' <summary>
    ''' Builds the source-locator list, the locators tickets are taken from. It applies only to AL
    ''' and CT, so with neither checked the list is cleared and disabled.
    ''' </summary>
    Private Sub REFRESH_LOCATORS()
        Dim bProcessStage_AL As Boolean = CheckBox_AL.Checked
        Dim bProcessStage_CT As Boolean = CheckBox_CT.Checked

        If Not bProcessStage_AL And Not bProcessStage_CT Then
            Label_LocatorFilter.Enabled = False
            CheckedListBoxLocators.Items.Clear()
            CheckedListBoxLocators.Enabled = False
            Return
        End If

        Dim dr_RESPONSE As DataRow = Nothing
        Dim drChildren() As DataRow = Nothing
        Dim drChildren_STATUS() As DataRow = Nothing
        Dim dr_TICKET As DataRow = Nothing
        Dim theLocators As New ArrayList(16)

        ' The target locator picked so far, if any; it is kept out of the AL source list because
        ' tickets are not reassigned from a locator to itself.
        Dim theNewLocator As CUsers = Nothing
        If ComboBoxLocator.SelectedItem IsNot Nothing Then
            theNewLocator = CType(ComboBoxLocator.SelectedItem, CUsers)
        End If

        CheckedListBoxLocators.Items.Clear()
        CheckedListBoxLocators.Enabled = True
        Label_LocatorFilter.Enabled = True

        For Each dr_TICKET In m_TICKETS
            drChildren_STATUS = dr_TICKET.GetChildRows("STATUS")
            If drChildren_STATUS.Length <> 0 Then
                drChildren = dr_TICKET.GetChildRows("RESPONSES")
                If drChildren.Length <> 0 Then
                    For Each dr_RESPONSE In drChildren
                        Dim szStage As String = CStr(dr_RESPONSE("stage"))
                        Dim szLocator As String = CStr(dr_RESPONSE("locator"))
                        Dim nAreaId As Integer = CInt(dr_RESPONSE("area_id"))
                        Dim bShouldAdd As Boolean = True

                        Select Case szStage
                            Case "IR"
                                bShouldAdd = False
                            Case "AL"
                                If bProcessStage_AL Then
                                    If theNewLocator IsNot Nothing Then
                                        ' The comparison ignores case, while the Contains check
                                        ' below does not.
                                        If String.Compare(theNewLocator.m_account, szLocator, True) = 0 Then
                                            'EXCLUDE LOCATOR ASSIGNED.
                                            bShouldAdd = False
                                        End If
                                    End If
                                Else
                                    bShouldAdd = False
                                End If
                            Case "CT"
                                ' A CT response is listed only when CT is checked; stages other
                                ' than IR, AL and CT keep bShouldAdd True and are listed too.
                                bShouldAdd = bProcessStage_CT
                        End Select

                        If bShouldAdd Then
                            If Not theLocators.Contains(szLocator) Then
                                'potentially add
                                Dim theUser As CUsers = m_AppData.GET_USER(szLocator)
                                If m_AppData.AREA_ID_FILTER_PASS(theUser.m_area_id) Then
                                    theLocators.Add(szLocator)
                                End If
                            End If
                        End If


                    Next
                End If
            End If
        Next

        'Refil in sorted fashion.
        CheckedListBoxLocators.Items.Clear()
        CheckedListBoxLocators.Sorted = False
        For Each szLocator As String In theLocators
            CheckedListBoxLocators.Items.Add(szLocator, True)
        Next
        CheckedListBoxLocators.Sorted = True
    End Sub

    ''' <summary>
    ''' The source list depends on the selected target locator, so it is rebuilt whenever the
    ''' selection changes.
    ''' </summary>
    Private Sub ComboBoxLocator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLocator.SelectedIndexChanged
        REFRESH_LOCATORS()
        btnOK.Enabled = True 'FINALLY WE HAVE A REAL LOCATOR PICKED !
    End Sub

    Private Sub txtNote_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNote.TextChanged
        ' Any text in the note ticks the attach box, and clearing the note unticks it; each
        ' further edit resets it.
        CheckBoxAttachNote.Checked = (txtNote.Text.Length > 0)
    End Sub

    ''' <summary>
    ''' Validation runs only when the dialog is closing with OK. Setting e.Cancel keeps the dialog
    ''' open so the user can correct the input, and Cancel or other results close it without
    ''' posting.
    ''' </summary>
    Private Sub FormAssignLocator_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If DialogResult = Windows.Forms.DialogResult.OK Then
            If ComboBoxLocator.SelectedItem Is Nothing Then
                MsgBox("No Locator selected.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                e.Cancel = True
            Else
                Dim POST_PARAM As New AssignLocatorParam
                If Not GET_FORM_DATA(POST_PARAM) Then
                    POST_PARAM = Nothing
                    e.Cancel = True
                Else
                    ' The processing dialog is shown modally while this form is still in its
                    ' Closing handler, so this form closes only after processing ends.
                    POST_ASSIGNS(POST_PARAM)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the inputs in order and stops at the first failure with a message: target locator, at
    ''' least one member code, source locators when AL is checked, and at least one stage. Only then
    ''' does it return True with theParam filled.
    ''' </summary>
    Private Function GET_FORM_DATA(ByRef theParam As AssignLocatorParam) As Boolean
        If ComboBoxLocator.SelectedItem Is Nothing Then
            MsgBox("No Locator selected.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            Return False
        End If

        If CheckedListBoxMembers.CheckedItems.Count = 0 Then
            MsgBox("No Member Codes selected for processing.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            Return False
        End If

        If CheckBox_AL.Checked Then
            ' True when IR or CT is also checked, so the run still has work to do even if no AL
            ' ticket is touched.
            Dim bALProcessing As Boolean = CheckBox_IR.Checked Or CheckBox_CT.Checked
            If CheckedListBoxLocators.CheckedItems.Count = 0 Then
                Dim szText As String
                If bALProcessing Then
                    ' With other stages selected, the user may go on without source locators and
                    ' AL tickets are skipped. The else branch refuses, since the run would change
                    ' nothing.
                    szText = String.Format("WARNING: AL (Assigned) tickets are selected for processing,{0}but no source locators are selected.{0}{0}No AL tickets will be affected.{0}{0}Continue?", vbCrLf)
                    If MsgBox(szText, MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.No Then
                        Return False
                    End If
                Else
                    szText = String.Format("ERROR: AL (Assigned) tickets are selected for processing,{0}but no source locators are selected.{0}{0}No tickets will be affected.{0}{0}Select the Locator(s) you want to assign ticket(s) away from.", vbCrLf)
                    MsgBox(szText, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                    Return False
                End If
            End If
        End If

        theParam.m_AppData = m_AppData
        theParam.m_LOC = CType(ComboBoxLocator.SelectedItem, CUsers)
        ' The note is trimmed, so a note made only of spaces is passed as empty even though typing
        ' it ticked the attach box.
        theParam.m_szNote = txtNote.Text.Trim

        'assign values from form.
        theParam.m_MEMBERS = New ArrayList(8)
        ' Only checked entries are passed on, and they are copied into new lists so the parameter
        ' does not refer to the list controls.
        For Each szText As String In CheckedListBoxMembers.CheckedItems
            theParam.m_MEMBERS.Add(szText)
        Next
        theParam.m_LOCATORS_FROM = New ArrayList(8)
        For Each szText As String In CheckedListBoxLocators.CheckedItems
            theParam.m_LOCATORS_FROM.Add(szText)
        Next
        theParam.m_bProcessStage_IR = CheckBox_IR.Checked
        theParam.m_bProcessStage_AL = CheckBox_AL.Checked
        theParam.m_bProcessStage_CT = CheckBox_CT.Checked

        ' This check runs after theParam has been partly filled, but returning False makes the
        ' Closing handler discard it.
        If Not theParam.m_bProcessStage_IR And Not theParam.m_bProcessStage_AL And Not theParam.m_bProcessStage_CT Then
            MsgBox("No ticket stages selected for processing.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            Return False
        End If

        ' m_TICKETS is an ArrayList, so the parameter holds a reference to the same list this form
        ' uses rather than a copy.
        theParam.m_bReassignOtherLocators = CheckBoxReassignLocator.Checked
        theParam.m_bIgnoreLocatorRules = CheckBoxIgnoreRules.Checked
        theParam.m_TICKETS = m_TICKETS

        Return True
    End Function

    ''' <summary>
    ''' Hands the collected parameters to the processing form and blocks until that form closes.
    ''' </summary>
    Private Sub POST_ASSIGNS(ByRef theParam As AssignLocatorParam)
        Dim F As New FormAssignLocatorProcess
        F.m_PARAM = theParam
        F.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' IR does not affect the source-locator list, so only the member codes are rebuilt.
    ''' </summary>
    Private Sub CheckBox_IR_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_IR.CheckedChanged
        REFRESH_MEMBERS()
    End Sub

    ''' <summary>
    ''' AL affects both the member codes and the source locators, including whether the source list
    ''' is enabled.
    ''' </summary>
    Private Sub CheckBox_AL_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_AL.CheckedChanged
        REFRESH_MEMBERS()
        REFRESH_LOCATORS()
    End Sub

    ''' <summary>
    ''' CT also lists source locators, so both lists are rebuilt, as for AL.
    ''' </summary>
    Private Sub CheckBox_CT_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_CT.CheckedChanged
        REFRESH_MEMBERS()
        REFRESH_LOCATORS()
    End Sub
End Class
