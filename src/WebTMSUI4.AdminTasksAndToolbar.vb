Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

#Region " Emergency "


#End Region

#Region "Menu Task - Admin"
    Private Sub Task_ADMIN_AutoComplete_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_ADMIN_AutoComplete.LinkClicked
        ' The rule list comes from the server, so this editor is refused while offline.
        If m_AppData.ONLINE = False Then
            m_AppData.WarnOffline()
            Return
        End If
        Dim szSQL As String
        Dim bRet As Boolean
        Dim DS As DataSet = Nothing

        szSQL = String.Format("EXEC WTM_GET_AutoComplete {0}", m_AppData.CID)

        Dim frmdata As FormGetData
        Dim paramdata As New FormGetDataThreadParam
        paramdata.m_AppData = m_AppData
        ' One command is queued, so its DataSet is at index 0 of the results read below.
        paramdata.m_SQLDS_COMMANDS.Add(szSQL)
        paramdata.m_bAsBulk = False
        frmdata = New FormGetData
        frmdata.m_PARAM = paramdata
        frmdata.m_szOperationText = "Loading Auto-Complete Rules"

        'NOTE!!!
        ' don't update the underlying data while the form is open! can lead to huge problems!
        ' we don't allow changes to data while child-forms like this are open, so...
        ' don't update underlying data, lest the change will not be accounted for!
        ' IDEALLY, WHEN CHILD FORM IS OPEN, BLOCK use of the parent!
        Me.m_bHoldAutoRefresh = True
        frmdata.ShowDialog(Me)
        Me.m_bHoldAutoRefresh = False

        ' The success flag is read before the loader form is disposed.
        bRet = frmdata.m_bSuccess
        frmdata.Dispose()

        If bRet = False Then
            ' The message shows m_szLastError as it stands after the load.
            MsgBox(String.Format("Error Getting Auto-Complete Rules:{0}{0}{1}", vbCrLf, m_AppData.m_szLastError), MsgBoxStyle.Exclamation)
        Else
            Dim dlg As New FormAdmin_AutoComplete
            dlg.m_AppData = m_AppData
            dlg.m_DS_AutoComplete = paramdata.m_SQLDS_COMMANDS_RESULTS(0)
            'NOTE!!!
            ' don't update the underlying data while the form is open! can lead to huge problems!
            ' we don't allow changes to data while child-forms like this are open, so...
            ' don't update underlying data, lest the change will not be accounted for!
            ' IDEALLY, WHEN CHILD FORM IS OPEN, BLOCK use of the parent!
            Me.m_bHoldAutoRefresh = True
            dlg.ShowDialog(Me)
            Me.m_bHoldAutoRefresh = False

            ' This handler owns the fetched DataSet and disposes it once the editor closes.
            ' The editor only borrows it for the life of the dialog.
            dlg.m_DS_AutoComplete.Dispose()
            dlg.Dispose()
        End If
    End Sub
    Private Sub Task_ADMIN_LocalAreas_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_ADMIN_LocalAreas.LinkClicked
        If m_AppData.ONLINE = False Then
            m_AppData.WarnOffline()
            Return
        End If

        Dim dlg As New FormAdmin_LocalAreas()
        Dim bModified As Boolean
        bModified = False

        dlg.m_AppData = m_AppData
        'NOTE!!!
        ' don't update the underlying data while the form is open! can lead to huge problems!
        ' we don't allow changes to data while child-forms like this are open, so...
        ' don't update underlying data, lest the change will not be accounted for!
        ' IDEALLY, WHEN CHILD FORM IS OPEN, BLOCK use of the parent!
        Me.m_bHoldAutoRefresh = True
        ' The dialog reports its own changes through m_bDataModified. The flag is read before
        ' Dispose.
        dlg.ShowDialog(Me)
        bModified = dlg.m_bDataModified
        dlg.Dispose()
        dlg = Nothing
        ' Here the hold is released only after REFRESH_WORKING_SET, so the reload runs before
        ' auto refresh can resume.
        If bModified Then
            REFRESH_WORKING_SET()
        End If
        Me.m_bHoldAutoRefresh = False
    End Sub
    Private Sub Task_ADMIN_AreaAssign_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_ADMIN_AreaAssign.LinkClicked
        If m_AppData.ONLINE = False Then
            m_AppData.WarnOffline()
            Return
        End If
        Dim szSQL As String
        Dim bRet As Boolean
        Dim DS As DataSet = Nothing

        ' Same load-then-edit pattern as the Auto-Complete editor, using the area-assign rule
        ' set.
        szSQL = String.Format("EXEC WTM_GET_AreaAssign {0}", m_AppData.CID)

        Dim frmdata As FormGetData
        Dim paramdata As New FormGetDataThreadParam
        paramdata.m_AppData = m_AppData
        paramdata.m_SQLDS_COMMANDS.Add(szSQL)
        paramdata.m_bAsBulk = False
        frmdata = New FormGetData
        frmdata.m_PARAM = paramdata
        frmdata.m_szOperationText = "Loading Local Area Assign Rules"

        'NOTE!!!
        ' don't update the underlying data while the form is open! can lead to huge problems!
        ' we don't allow changes to data while child-forms like this are open, so...
        ' don't update underlying data, lest the change will not be accounted for!
        ' IDEALLY, WHEN CHILD FORM IS OPEN, BLOCK use of the parent!
        Me.m_bHoldAutoRefresh = True
        frmdata.ShowDialog(Me)
        Me.m_bHoldAutoRefresh = False

        bRet = frmdata.m_bSuccess
        frmdata.Dispose()

        If bRet = False Then
            MsgBox(String.Format("Error Getting Local Area Assign Rules:{0}{0}{1}", vbCrLf, m_AppData.m_szLastError), MsgBoxStyle.Exclamation)
        Else
            Dim dlg As New FormAdmin_AreaAssign
            dlg.m_AppData = m_AppData
            ' Result index 0 matches the single command queued above. The DataSet is disposed
            ' by this handler after the editor closes.
            dlg.m_DS_AreaAssign = paramdata.m_SQLDS_COMMANDS_RESULTS(0)
            'NOTE!!!
            ' don't update the underlying data while the form is open! can lead to huge problems!
            ' we don't allow changes to data while child-forms like this are open, so...
            ' don't update underlying data, lest the change will not be accounted for!
            ' IDEALLY, WHEN CHILD FORM IS OPEN, BLOCK use of the parent!
            Me.m_bHoldAutoRefresh = True
            dlg.ShowDialog(Me)
            Me.m_bHoldAutoRefresh = False

            dlg.m_DS_AreaAssign.Dispose()
            dlg.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' This editor loads its own data, so only the online check and the refresh hold are needed
    ''' here.
    ''' </summary>
    Private Sub Task_ADMIN_AreaAssignGrids_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_ADMIN_AreaAssignGrids.LinkClicked
        If m_AppData.ONLINE = False Then
            m_AppData.WarnOffline()
            Return
        End If
        Dim dlg As New FormAdmin_AreaAssignGrid
        dlg.m_AppData = m_AppData
        'NOTE!!!
        ' don't update the underlying data while the form is open! can lead to huge problems!
        ' we don't allow changes to data while child-forms like this are open, so...
        ' don't update underlying data, lest the change will not be accounted for!
        ' IDEALLY, WHEN CHILD FORM IS OPEN, BLOCK use of the parent!
        Me.m_bHoldAutoRefresh = True
        dlg.ShowDialog(Me)
        Me.m_bHoldAutoRefresh = False

        dlg.Dispose()
    End Sub
    Private Sub Task_ADMIN_AutoAssign_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_ADMIN_AutoAssign.LinkClicked
        If m_AppData.ONLINE = False Then
            m_AppData.WarnOffline()
            Return
        End If
        Dim szSQL As String
        Dim bRet As Boolean
        Dim DS As DataSet = Nothing

        ' Same load-then-edit pattern as the Auto-Complete editor, using the auto-assign rule
        ' set.
        szSQL = String.Format("EXEC WTM_GET_AutoAssign {0}", m_AppData.CID)

        Dim frmdata As FormGetData
        Dim paramdata As New FormGetDataThreadParam
        paramdata.m_AppData = m_AppData
        paramdata.m_SQLDS_COMMANDS.Add(szSQL)
        paramdata.m_bAsBulk = False
        frmdata = New FormGetData
        frmdata.m_PARAM = paramdata
        frmdata.m_szOperationText = "Loading Auto-Assign Rules"

        'NOTE!!!
        ' don't update the underlying data while the form is open! can lead to huge problems!
        ' we don't allow changes to data while child-forms like this are open, so...
        ' don't update underlying data, lest the change will not be accounted for!
        ' IDEALLY, WHEN CHILD FORM IS OPEN, BLOCK use of the parent!
        Me.m_bHoldAutoRefresh = True
        frmdata.ShowDialog(Me)
        Me.m_bHoldAutoRefresh = False

        bRet = frmdata.m_bSuccess
        frmdata.Dispose()

        If bRet = False Then
            MsgBox(String.Format("Error Getting Auto-Assign Rules:{0}{0}{1}", vbCrLf, m_AppData.m_szLastError), MsgBoxStyle.Exclamation)
        Else
            Dim dlg As New FormAdmin_AutoAssign
            dlg.m_AppData = m_AppData
            dlg.m_DS_AutoAssign = paramdata.m_SQLDS_COMMANDS_RESULTS(0)
            'NOTE!!!
            ' don't update the underlying data while the form is open! can lead to huge problems!
            ' we don't allow changes to data while child-forms like this are open, so...
            ' don't update underlying data, lest the change will not be accounted for!
            ' IDEALLY, WHEN CHILD FORM IS OPEN, BLOCK use of the parent!
            Me.m_bHoldAutoRefresh = True
            dlg.ShowDialog(Me)
            Me.m_bHoldAutoRefresh = False

            ' The fetched DataSet is owned here and released after the editor closes.
            dlg.m_DS_AutoAssign.Dispose()
            dlg.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Like the area-assign grid, this editor loads its own data.
    ''' </summary>
    Private Sub Task_ADMIN_AutoAssignGrids_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Task_ADMIN_AutoAssignGrids.LinkClicked
        If m_AppData.ONLINE = False Then
            m_AppData.WarnOffline()
            Return
        End If

        Dim dlg As New FormAdmin_AutoAssignGrid
        dlg.m_AppData = m_AppData
        'NOTE!!!
        ' don't update the underlying data while the form is open! can lead to huge problems!
        ' we don't allow changes to data while child-forms like this are open, so...
        ' don't update underlying data, lest the change will not be accounted for!
        ' IDEALLY, WHEN CHILD FORM IS OPEN, BLOCK use of the parent!
        Me.m_bHoldAutoRefresh = True
        dlg.ShowDialog(Me)
        Me.m_bHoldAutoRefresh = False

        dlg.Dispose()
    End Sub
#End Region

#Region "Toolbar"
    Private Sub Tool_ONLINE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tool_ONLINE.Click
        Dim bOLD_WORK_OFFLINE As Boolean
        Dim dlg As New FormOnline
        dlg.m_AppData = m_AppData
        'NOTE!!!
        ' don't update the underlying data while the form is open! can lead to huge problems!
        ' we don't allow changes to data while child-forms like this are open, so...
        ' don't update underlying data, lest the change will not be accounted for!
        ' IDEALLY, WHEN CHILD FORM IS OPEN, BLOCK use of the parent!
        Me.m_bHoldAutoRefresh = True
        ' The mode is captured before the dialog so a change can be detected. Only an OK that
        ' switches from offline to online does any work here.
        bOLD_WORK_OFFLINE = m_AppData.WORK_OFFLINE
        Dim eResult As System.Windows.Forms.DialogResult = dlg.ShowDialog(Me)
        dlg.Dispose()
        If eResult = System.Windows.Forms.DialogResult.OK Then
            If bOLD_WORK_OFFLINE <> m_AppData.WORK_OFFLINE Then
                If m_AppData.WORK_OFFLINE = False Then
                    ' The first switch online runs the initial startup. If that fails, the
                    ' mode is forced back to offline and nothing is posted. Responses queued
                    ' offline are posted only once startup has completed, either now or
                    ' earlier.
                    If m_AppData.m_bInitialStartupCompleted = False Then
                        If OFFLINE_InitialStartup() = False Then
                            m_AppData.WORK_OFFLINE = True
                        Else
                            m_AppData.m_bInitialStartupCompleted = True
                            Call POST_OFFLINE_RESPONSES()
                        End If
                    Else
                        Call POST_OFFLINE_RESPONSES()
                    End If
                End If
            End If
        End If
        ' UpdateUI runs on every exit path, including Cancel, so the toolbar always matches
        ' the current mode.
        Me.UpdateUI()
        Me.m_bHoldAutoRefresh = False
    End Sub

    Private Sub Tool_SEND_ATTACHMENTS_Click(sender As System.Object, e As System.EventArgs) Handles Tool_SEND_ATTACHMENTS.Click
        Dim frmQueue As New FormQueueAttachments
        frmQueue.m_AppData = m_AppData
        frmQueue.ShowDialog(Me)
        frmQueue.Dispose()
        frmQueue = Nothing
        ' The attachment queue may change while the dialog is open, so the UI is updated
        ' afterwards.
        Call UpdateUI()
    End Sub
#End Region

    Private Sub Tool_EMERGENCY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tool_EMERGENCY.Click
        ' Acknowledging the alert clears the last IR and AL markers, stops the alert and hides
        ' the button. After that, the same tickets will not raise it again by themselves.
        m_EMER_TID.ResetLast_IR()
        m_EMER_TID.ResetLast_AL()
        m_EMER_ALERT.Enabled = False
        Me.Tool_EMERGENCY.Enabled = False
        Me.Tool_EMERGENCY.Visible = False
        Call UpdateUI()
    End Sub

    Private Sub btnIR_F1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIR_F1.Click
        ' The "IR"/"AL" codes match the map source names. F1 to F4 identify which response
        ' button was pressed.
        Call HELPER_IRAL_UserButtonResponse("IR", "F1")
    End Sub
    Private Sub btnIR_F2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIR_F2.Click
        Call HELPER_IRAL_UserButtonResponse("IR", "F2")
    End Sub
    Private Sub btnIR_F3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIR_F3.Click
        Call HELPER_IRAL_UserButtonResponse("IR", "F3")
    End Sub
    Private Sub btnIR_F4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIR_F4.Click
        Call HELPER_IRAL_UserButtonResponse("IR", "F4")
    End Sub

    Private Sub btnAL_F1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAL_F1.Click
        Call HELPER_IRAL_UserButtonResponse("AL", "F1")
    End Sub
    Private Sub btnAL_F2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAL_F2.Click
        Call HELPER_IRAL_UserButtonResponse("AL", "F2")
    End Sub
    Private Sub btnAL_F3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAL_F3.Click
        Call HELPER_IRAL_UserButtonResponse("AL", "F3")
    End Sub
    Private Sub btnAL_F4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAL_F4.Click
        Call HELPER_IRAL_UserButtonResponse("AL", "F4")
    End Sub
    ''' <summary>
    ''' Visible and Enabled are always set together, so a disabled item is hidden rather than
    ''' shown greyed out.
    ''' </summary>
    Private Sub TOOLBAR_ENABLED(ByRef ctrl As System.Windows.Forms.MenuItem, ByVal bEnabled As Boolean)
        ctrl.Visible = bEnabled
        ctrl.Enabled = bEnabled
    End Sub


    ''' <summary>
    ''' Rebuilds the map source set from the current source, scope and filter combos. The set
    ''' and the selected count are cleared first, so an early exit or an unknown source leaves
    ''' the map empty rather than stale.
    ''' </summary>
    Private Sub HELPER_MAP_REFRESH_SOURCE_DATA()
        m_MAP_SOURCE_DATA.Clear()
        m_nMapSelectedTickets = 0

        If ComboBoxMAP_Center.SelectedItem Is Nothing Then Exit Sub

        Dim DT As DataTable = m_AppData.m_DS_TicketData.Tables(0)
        Dim DRTicket As DataRow = Nothing
        Dim DRStatus() As DataRow = Nothing
        Dim szSource As String = ComboBoxMAP_Source.Text
        Dim szStage As String = String.Empty
        ' Index 0 of each filter combo means no filter. Only a selection above 0 narrows the
        ' tickets.
        Dim Filter_LocalArea As CCustomer_LocalAreas = IIf(ComboBoxMAP_LocalArea.SelectedIndex > 0, ComboBoxMAP_LocalArea.SelectedItem, Nothing)
        Dim Filter_MemberCode As CCustomer_MemberCodes = IIf(ComboBoxMAP_Member.SelectedIndex > 0, ComboBoxMAP_Member.SelectedItem, Nothing)
        Dim Filter_Locator As CUsers = IIf(ComboBoxMAP_Locator.SelectedIndex > 0, ComboBoxMAP_Locator.SelectedItem, Nothing)
        Dim eScope As MapViewSourceScope
        Select Case ComboBoxMAP_SourceScope.SelectedIndex
            Case 0 : eScope = MapViewSourceScope.Scope_ALL
            Case 1 : eScope = MapViewSourceScope.Scope_VIEW
            Case 2 : eScope = MapViewSourceScope.Scope_SELECTION
        End Select

        Select Case szSource
            Case "IR", "AL"
                Dim ListView As System.Windows.Forms.ListView = Nothing
                If szSource = "IR" Then
                    ListView = ListView_IR
                Else
                    ListView = ListView_AL
                End If

                Select Case eScope
                    Case MapViewSourceScope.Scope_ALL
                        ' Scope_ALL for IR/AL reads the full ticket table, not the list. A
                        ' ticket is kept only if it has exactly one STATUS row and its stage
                        ' equals the source or is "PA". Tickets with zero or several status
                        ' rows are skipped.
                        For Each DRTicket In DT.Rows
                            DRStatus = DRTicket.GetChildRows("STATUS")
                            If DRStatus.Length = 1 Then
                                szStage = DRStatus(0).Item("stage")
                                If (szStage = szSource) Or (szStage = "PA") Then
                                    Call HELPER_MAP_REFRESH_SOURCE_DATA_ITEM(DRTicket, Filter_LocalArea, Filter_MemberCode, Filter_Locator)
                                End If
                            End If
                        Next
                    Case MapViewSourceScope.Scope_VIEW
                        ' Each list item's Tag is expected to hold its ticket DataRow, because
                        ' it is handed straight to the row filter.
                        For Each LVI As System.Windows.Forms.ListViewItem In ListView.Items
                            Call HELPER_MAP_REFRESH_SOURCE_DATA_ITEM(LVI.Tag, Filter_LocalArea, Filter_MemberCode, Filter_Locator)
                        Next
                    Case MapViewSourceScope.Scope_SELECTION
                        For Each LVI As System.Windows.Forms.ListViewItem In ListView.SelectedItems
                            Call HELPER_MAP_REFRESH_SOURCE_DATA_ITEM(LVI.Tag, Filter_LocalArea, Filter_MemberCode, Filter_Locator)
                        Next
                End Select
            Case "Search"

                Select Case eScope
                    Case MapViewSourceScope.Scope_ALL
                        For Each LVI As System.Windows.Forms.ListViewItem In ListView_TicketSearch.Items
                            Call HELPER_MAP_REFRESH_SOURCE_DATA_ITEM(LVI.Tag, Filter_LocalArea, Filter_MemberCode, Filter_Locator)
                        Next
                    ' For Search, VIEW and SELECTION both take only the selected items. ALL
                    ' takes every item in the search list.
                    Case MapViewSourceScope.Scope_VIEW, MapViewSourceScope.Scope_SELECTION
                        For Each LVI As System.Windows.Forms.ListViewItem In ListView_TicketSearch.SelectedItems
                            Call HELPER_MAP_REFRESH_SOURCE_DATA_ITEM(LVI.Tag, Filter_LocalArea, Filter_MemberCode, Filter_Locator)
                        Next
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Adds one ticket row to the map set if it passes every filter. Filters of different kinds
    ''' combine with AND. Within one kind, a single matching response row is enough. A null
    ''' filter means that kind is not checked.
    ''' </summary>
    Private Sub HELPER_MAP_REFRESH_SOURCE_DATA_ITEM(ByRef DR As DataRow, ByRef Filter_LocalArea As CCustomer_LocalAreas, ByRef Filter_MemberCode As CCustomer_MemberCodes, ByRef Filter_Locator As CUsers)
        ' The center test runs first and applies whether or not any other filter is set, so
        ' rows from other centers never reach the map.
        If CInt(DR.Item("center_id")) <> m_nMAP_CenterID Then Exit Sub

        If (Filter_LocalArea IsNot Nothing) Or (Filter_MemberCode IsNot Nothing) Or (Filter_Locator IsNot Nothing) Then
            ' Response rows are only fetched when at least one filter is set. A ticket with no
            ' response rows fails every filter that is set.
            Dim DRResponses() As DataRow = DR.GetChildRows("RESPONSES")
            If Filter_LocalArea IsNot Nothing Then
                Dim bFound As Boolean = False
                For Each DRResponse As DataRow In DRResponses
                    If CInt(DRResponse.Item("area_id")) = Filter_LocalArea.m_area_id Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = False Then
                    Exit Sub
                End If
            End If
            If Filter_MemberCode IsNot Nothing Then
                Dim bFound As Boolean = False
                For Each DRResponse As DataRow In DRResponses
                    If CStr(DRResponse.Item("member_code")) = Filter_MemberCode.m_member_code Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = False Then
                    Exit Sub
                End If
            End If
            If Filter_Locator IsNot Nothing Then
                Dim bFound As Boolean = False
                For Each DRResponse As DataRow In DRResponses
                    If CStr(DRResponse.Item("locator")) = Filter_Locator.m_account Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = False Then
                    Exit Sub
                End If
            End If
        End If

        Dim MAP_TICKET As New CMapViewDisplayData(DR)
        ' The set is keyed by ticket ID, and Hashtable.Add throws on a repeated key. The same
        ' ticket must therefore not be passed twice between clears.
        m_MAP_SOURCE_DATA.Add(MAP_TICKET.m_nTID, MAP_TICKET)

    End Sub


End Class
