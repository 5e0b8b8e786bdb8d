' Drives the form's task-panel navigation and the screen refreshes that follow ticket work.
' SET_TASK moves the highlight from the old task link to the new one and turns every toolbar and
' map tool off. It then selects the matching tab, turns back on only the tools that task uses, and
' calls UpdateUI. RefreshUI_IR_AL_MSG reloads the IR, AL and message views after an assign or
' post, then the counter images and, on request, the emergency alert.
' UPDATE_IRAL_FOR_OFFLINE_RESPONSE writes an offline response into the cached ticket DataSet and
' re-renders that ticket in both lists, with every routine working off the shared m_AppData and
' the task LinkLabels.
Imports System.Data.SqlClient
Imports System.Management
Imports System.Threading


Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

#Region "CLASS API"
#Region "COMMON"
    ''' <summary>
    ''' Makes objCurrentTask the active task. The previous link gets its default colour back and is
    ''' re-enabled so it can be chosen again, while the current link is highlighted and disabled, so
    ''' it cannot be clicked again while it is active.
    ''' </summary>
    Private Sub SET_TASK(ByVal objCurrentTask As LinkLabel)
        ' m_TASK is Nothing on the first call, so there is no previous link to restore then.
        If m_TASK IsNot Nothing AndAlso TypeOf (m_TASK) Is LinkLabel Then
            Dim objPreviousTask As LinkLabel = m_TASK
            objPreviousTask.ForeColor = m_TaskForeColor_Default
            objPreviousTask.Enabled = True
        End If
        ' m_TASK must be set before the If chain below, which picks the branch by comparing m_TASK
        ' by reference with each task link.
        m_TASK = objCurrentTask
        objCurrentTask.ForeColor = m_TaskForeColor_Highlight
        objCurrentTask.Enabled = False
        Toolbar_Tool_LABEL.Text = objCurrentTask.Text
        'Disable All Tools 
        TOOLBAR_ENABLED(Toolbar_Tool_TicketSearch, False)
        TOOLBAR_ENABLED(Toolbar_Tool_TicketSearchCopy, False)
        TOOLBAR_ENABLED(Toolbar_Tool_View, False)
        TOOLBAR_ENABLED(Toolbar_Tool_Print, False)
        TOOLBAR_ENABLED(Toolbar_Tool_ExportPoly, False)
        TOOLBAR_ENABLED(Toolbar_Tool_Clipboard, False)
        TOOLBAR_ENABLED(Toolbar_Tool_Refresh, False)
        TOOLBAR_ENABLED(Toolbar_Tool_Delete, False)
        TOOLBAR_ENABLED(Toolbar_Tool_AssignLocator, False)
        TOOLBAR_ENABLED(Toolbar_Tool_PostResponse, False)

        ' The map tools are cleared as well, so only the map task can leave them enabled.
        TOOLBAR_ENABLED(Map_LabelTool_Zoom, False)
        TOOLBAR_ENABLED(Map_Tool_Zoom_State, False)
        TOOLBAR_ENABLED(Map_CheckTool_Zoom_County, False)
        TOOLBAR_ENABLED(Map_MenuTool_Level, False)
        TOOLBAR_ENABLED(Map_Tool_Layers, False)
        TOOLBAR_ENABLED(Map_LabelTool_Mode, False)
        TOOLBAR_ENABLED(Map_CheckTool_Move, False)
        TOOLBAR_ENABLED(Map_CheckTool_Select, False)
        TOOLBAR_ENABLED(Map_CheckTool_Ticket, False)

        ' Each branch selects a tab and re-enables only the tools its task needs, and any tool it
        ' does not name stays off from the reset above. For example, choosing Task_TM_Messages
        ' leaves only View and Refresh enabled.
        If m_TASK Is Task_TM_Welcome Then
            TabControl1.SelectedTab = Tab_TM_Welcome
            TOOLBAR_ENABLED(Toolbar_Tool_Refresh, True)
        ElseIf m_TASK Is Task_TM_IR Then
            TabControl1.SelectedTab = Tab_TM_IR
            'ENABLE IR TOOLS
            TOOLBAR_ENABLED(Toolbar_Tool_AssignLocator, True)
            TOOLBAR_ENABLED(Toolbar_Tool_PostResponse, True)
            TOOLBAR_ENABLED(Toolbar_Tool_View, True)
            TOOLBAR_ENABLED(Toolbar_Tool_Refresh, True)
            TOOLBAR_ENABLED(Toolbar_Tool_Print, True)
            ' Export and Clipboard also depend on application flags. When clipboard use is off,
            ' the tool stays disabled and its caption is left as it was.
            If m_AppData.IsEnabled_ExportPolygons Then TOOLBAR_ENABLED(Toolbar_Tool_ExportPoly, True)
            If m_AppData.IsEnabled_Clipboard Then
                TOOLBAR_ENABLED(Toolbar_Tool_Clipboard, True)
                ' The same Clipboard tool reads "Add to Clipboard" in the IR and AL tasks and
                ' "Remove from Clipboard" in the clipboard task, so what the button does follows
                ' the current task.
                Toolbar_Tool_Clipboard.Text = "Add to Clipboard"
            End If
        ElseIf m_TASK Is Task_TM_AL Then
            TabControl1.SelectedTab = Tab_TM_AL
            'ENABLE AL TOOLS
            TOOLBAR_ENABLED(Toolbar_Tool_AssignLocator, True)
            TOOLBAR_ENABLED(Toolbar_Tool_PostResponse, True)
            TOOLBAR_ENABLED(Toolbar_Tool_View, True)
            TOOLBAR_ENABLED(Toolbar_Tool_Refresh, True)
            TOOLBAR_ENABLED(Toolbar_Tool_Print, True)
            If m_AppData.IsEnabled_ExportPolygons Then TOOLBAR_ENABLED(Toolbar_Tool_ExportPoly, True)
            If m_AppData.IsEnabled_Clipboard Then
                TOOLBAR_ENABLED(Toolbar_Tool_Clipboard, True)
                Toolbar_Tool_Clipboard.Text = "Add to Clipboard"
            End If
        ElseIf m_TASK Is Task_TM_Clipboard Then
            TabControl1.SelectedTab = Tab_TM_Clipboard
            TOOLBAR_ENABLED(Toolbar_Tool_PostResponse, True)
            TOOLBAR_ENABLED(Toolbar_Tool_View, True)
            TOOLBAR_ENABLED(Toolbar_Tool_Refresh, True)
            TOOLBAR_ENABLED(Toolbar_Tool_Clipboard, True)
            Toolbar_Tool_Clipboard.Text = "Remove from Clipboard"
        ElseIf m_TASK Is Task_TM_Messages Then
            TabControl1.SelectedTab = Tab_TM_Messages
            TOOLBAR_ENABLED(Toolbar_Tool_View, True)
            TOOLBAR_ENABLED(Toolbar_Tool_Refresh, True)
        ElseIf m_TASK Is Task_TM_TicketSearch Then
            ' Ticket search shows Tab_INQ, enables the two search tools, and gets no Refresh tool.
            TabControl1.SelectedTab = Tab_INQ
            'ENABLE TICKET SEARCH
            TOOLBAR_ENABLED(Toolbar_Tool_TicketSearch, True)
            TOOLBAR_ENABLED(Toolbar_Tool_TicketSearchCopy, True)
            TOOLBAR_ENABLED(Toolbar_Tool_View, True)
            TOOLBAR_ENABLED(Toolbar_Tool_Print, True)
            If m_AppData.IsEnabled_ExportPolygons Then TOOLBAR_ENABLED(Toolbar_Tool_ExportPoly, True)
        ElseIf m_TASK Is Task_STATUS_EventLog Then
            TabControl1.SelectedTab = Tab_STATUS_EventLog
            TOOLBAR_ENABLED(Toolbar_Tool_Refresh, True)
        ElseIf m_TASK Is Task_STATUS_EMailQueue Then
            TabControl1.SelectedTab = Tab_STATUS_MailQueue
            TOOLBAR_ENABLED(Toolbar_Tool_Refresh, True)
            ' The e-mail queue is the only task that enables Delete.
            TOOLBAR_ENABLED(Toolbar_Tool_Delete, True)
        ElseIf m_TASK Is Task_STATUS_PosResponseQueue Then
            TabControl1.SelectedTab = Tab_STATUS_PosRespQueue
            TOOLBAR_ENABLED(Toolbar_Tool_Refresh, True)
        ElseIf m_TASK Is Task_STATUS_EOD_Audit Then
            TabControl1.SelectedTab = Tab_STATUS_EODAudit
            TOOLBAR_ENABLED(Toolbar_Tool_View, True)
            TOOLBAR_ENABLED(Toolbar_Tool_Refresh, True)
        ElseIf m_TASK Is Task_TM_Map Then
            'Initialize Map Layout, hide and show tools
            HELPER_MAP_ResizeAndPositionMap()

            TabControl1.SelectedTab = Tab_MAP

            ' The map's source data is reloaded every time the map task is chosen, after the map
            ' has been sized and its tab shown.
            HELPER_MAP_REFRESH_SOURCE_DATA()

            ' Besides the map tools, only Assign Locator is enabled here, so View, Refresh and
            ' Print stay off on the map.
            TOOLBAR_ENABLED(Toolbar_Tool_AssignLocator, True)
            TOOLBAR_ENABLED(Map_LabelTool_Zoom, True)
            TOOLBAR_ENABLED(Map_Tool_Zoom_State, True)
            TOOLBAR_ENABLED(Map_CheckTool_Zoom_County, True)
            TOOLBAR_ENABLED(Map_MenuTool_Level, True)
            TOOLBAR_ENABLED(Map_Tool_Layers, True)
            TOOLBAR_ENABLED(Map_LabelTool_Mode, True)
            TOOLBAR_ENABLED(Map_CheckTool_Move, True)
            TOOLBAR_ENABLED(Map_CheckTool_Select, True)
            TOOLBAR_ENABLED(Map_CheckTool_Ticket, True)

        ElseIf m_TASK Is Task_RPT_Run Then
            ' The report task only switches tabs and leaves every toolbar tool disabled.
            TabControl1.SelectedTab = TabPage_REPORT_View
        Else
            ' An unrecognised link has still become m_TASK and been highlighted. All tools stay
            ' off, and only this message is shown.
            MsgBox(String.Format("Unknown Task Object: '{0}'", m_TASK.Text), MsgBoxStyle.Exclamation)
        End If
        ' UpdateUI runs on every path, the unknown-task case included.
        UpdateUI()
    End Sub
#End Region

#Region "IR AND AL TASKS"
    ''' <summary>
    ''' Refreshes run in a set order: IR, then AL, then messages, counters and finally the emergency
    ''' alert. bCheckEMER goes to both list refreshes and also decides whether the alert is
    ''' re-evaluated at the end.
    ''' </summary>
    Private Sub RefreshUI_IR_AL_MSG(ByVal bCheckEMER As Boolean)
        'Called after a SUCCESSFUL assign or post has been filed
        RefreshUI_IR(bCheckEMER)
        RefreshUI_AL(bCheckEMER)
        'This must be done after UI has been refreshed - otherwise data not updated.
        RefreshUI_MSG()
        ' The counter images are redrawn after all three lists have been rebuilt.
        RefreshUI_Counters()
        If bCheckEMER Then Refresh_EMER_ALERT()
    End Sub

    ''' <summary>
    ''' Shows or hides the emergency button and its alert, based on the user's options. When alerts
    ''' are off, it returns before touching either, so both keep whatever state they had. When no
    ''' emergency exists at all, both are hidden.
    ''' </summary>
    Private Sub Refresh_EMER_ALERT()
        If m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_ENABLED) <> "1" Then Exit Sub
        If m_EMER_TID.HasEmergency() = False Then
            Tool_EMERGENCY.Enabled = False
            Tool_EMERGENCY.Visible = False
            m_EMER_ALERT.Enabled = False
            Exit Sub
        End If

        'EMER is enabled and there are emergencies
        Dim bAlertIR As Boolean = False
        Dim bAlertAL As Boolean = False
        Dim bStrictlyNew As Boolean = False
        Dim bFoundValidEmer As Boolean = False

        ' A stored value of "1" limits the checks below to new emergencies only
        ' (HasNewEmergencyInIR/AL) rather than any emergency.
        If m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_NEW_ONLY) = "1" Then bStrictlyNew = True

        ' Only "IR", "AL" or "BOTH" turn on a check. Any other value, an unset option included,
        ' leaves both flags False, so the button and alert are hidden even though HasEmergency
        ' returned True.
        Dim szAREA As String = m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_AREA)
        '=============================================================================================
        'Configure to alert if this area is in emergency mode
        '=============================================================================================
        If szAREA = "IR" Then
            bAlertIR = True
        ElseIf szAREA = "AL" Then
            bAlertAL = True
        ElseIf szAREA = "BOTH" Then
            bAlertIR = True
            bAlertAL = True
        Else
            'NO CONFIGURATION ... PERHAPS IT HAS NOT YET BEEN SET.
        End If
        '=============================================================================================
        'Check IR first.  
        'If IR triggers the Alert, then don't waste time checking the AL emer again.
        '=============================================================================================
        If bAlertIR Then
            If bStrictlyNew Then
                bFoundValidEmer = m_EMER_TID.HasNewEmergencyInIR()
            Else
                bFoundValidEmer = m_EMER_TID.HasEmergency_IR()
            End If
        End If

        '=============================================================================================
        'Check AL second.
        '=============================================================================================
        If bAlertAL = True AndAlso bFoundValidEmer = False Then
            ' This is reached only when IR found nothing, so with area "BOTH" an IR emergency
            ' alone settles the result and AL is never queried.
            If bStrictlyNew Then
                bFoundValidEmer = m_EMER_TID.HasNewEmergencyInAL()
            Else
                bFoundValidEmer = m_EMER_TID.HasEmergency_AL()
            End If
        End If

        '=============================================================================================
        'Determine if the emergency button should be active.
        '=============================================================================================
        If bFoundValidEmer = False Then
            'EMERGENCY BUTTON NO LONGER VALID
            Tool_EMERGENCY.Enabled = False
            Tool_EMERGENCY.Visible = False
            m_EMER_ALERT.Enabled = False
        Else
            'EMERGENCY BUTTON STILL VALID
            Tool_EMERGENCY.Enabled = True
            ' The button and m_EMER_ALERT are always switched together, so they never disagree.
            Tool_EMERGENCY.Visible = True
            m_EMER_ALERT.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the message list from m_AppData.m_DATA_MSG. Each row shows the received time as
    ''' yyyy/MM/dd HH:mm, the center abbreviation and the subject. BeginUpdate and EndUpdate wrap
    ''' the clear, the fill and the column resize, so the list redraws once.
    ''' </summary>
    Private Sub RefreshUI_MSG()
        'This routine populates the listview that displays the dataset
        '=============================================================================================
        Dim objMsg As CMessagesView = Nothing
        Dim defLItem As ListViewItem = Nothing

        '=============================================================================================
        ListView_MSG.BeginUpdate()
        ListView_MSG.Items.Clear()
        For Each objMsg In m_AppData.m_DATA_MSG
            defLItem = ListView_MSG.Items.Add(objMsg.m_received.ToString("yyyy/MM/dd HH:mm"))
            With defLItem
                .SubItems.Add(m_AppData.GET_CENTER_ABBREV(objMsg.m_center_id))
                .SubItems.Add(objMsg.m_subject)
                ' Tag keeps the message object, so a selected row can be mapped back to its data
                ' without parsing the displayed text.
                .Tag = objMsg
            End With
        Next
        CMUtility.ResizeListViewColumnsToFit(ListView_MSG)
        ListView_MSG.EndUpdate()
        ' The count comes from the rebuilt list, so an empty collection shows "0 Message(s)".
        Label_Message_Count.Text = String.Format("{0} Message(s)", ListView_MSG.Items.Count)
    End Sub

#End Region

    ''' <summary>
    ''' nSEL and nALL start at 0 and are filled by GET_TICKET_COUNT_IR_AL. nSEL drives the IR image
    ''' and nALL the AL image, and each task link is refreshed right after its image changes so it
    ''' repaints with the new count.
    ''' </summary>
    Private Sub RefreshUI_Counters()
        Dim nSEL As Integer = 0
        Dim nALL As Integer = 0
        m_AppData.GET_TICKET_COUNT_IR_AL(nSEL, nALL)
        ' The offline-response counter is the current length of m_OFFLINE_RESPONSE_QUEUE.
        UPDATE_CounterImage(m_Image_OLR, m_AppData.m_OFFLINE_RESPONSE_QUEUE.Count)
        Task_TM_OfflineResponses.Refresh()
        UPDATE_CounterImage(m_Image_IR, nSEL)
        Task_TM_IR.Refresh()
        UPDATE_CounterImage(m_Image_AL, nALL)
        Task_TM_AL.Refresh()
        UPDATE_CounterImage(m_Image_Messages, m_AppData.m_DATA_MSG.Count)
        Task_TM_Messages.Refresh()
        ' The clipboard uses its own image routine instead of UPDATE_CounterImage.
        UPDATE_ClipboardImage(m_Image_Clipboard, m_AppData.m_CLIPBOARD.Count)
    End Sub
#End Region

#Region "OFFLINE RESPONSES"
    ''' <summary>
    ''' Scans table 0 of the ticket DataSet for rows whose tid equals objOLR.TID. For each match it
    ''' updates the STATUS child row and the RESPONSES child row whose id equals Response_ID, then
    ''' re-renders the ticket in the AL and IR lists. When no tid matches, nothing changes, and the
    ''' scan does not stop at the first match.
    ''' </summary>
    Private Sub UPDATE_IRAL_FOR_OFFLINE_RESPONSE(ByRef objOLR As COfflineResponse)
        'Ticket Status and Ticket Responses
        Dim dt As DataTable = m_AppData.m_DS_TicketData.Tables(0)
        Dim drStatus() As DataRow = Nothing
        Dim drResponses() As DataRow = Nothing
        Dim drTicket As DataRow
        Dim drResponse As DataRow

        For Each drTicket In dt.Rows
            If CInt(drTicket("tid")) = objOLR.TID Then

                'FOUND THE TICKET.
                drStatus = drTicket.GetChildRows("STATUS")
                drResponses = drTicket.GetChildRows("RESPONSES")

                'assume only 1 drStatus row exists... this is by design.
                drStatus(0).Item("stage") = objOLR.m_szPOST_TS_Stage
                drStatus(0).Item("updated") = objOLR.m_dtPOST_TIME
                drStatus(0).Item("updated_by") = m_AppData.ServerUsername

                'look for the matching locator id.
                For Each drResponse In drResponses

                    'only 1 drResponse row should be found...
                    If CInt(drResponse.Item("id")) = objOLR.Response_ID Then
                        drResponse.Item("stage") = objOLR.m_szPOST_TR_Stage
                        ' An empty locator keeps the stored one, while every other field is
                        ' overwritten even when empty.
                        If objOLR.m_szLocator.Length > 0 Then drResponse.Item("locator") = objOLR.m_szLocator
                        drResponse.Item("response_code") = objOLR.m_szResponseCode

                        'ENTERED
                        drResponse.Item("date_located") = objOLR.m_dtDateLocated
                        drResponse.Item("work_done") = objOLR.m_szWorkDone
                        drResponse.Item("contacted") = objOLR.m_szContacted
                        drResponse.Item("remarks") = objOLR.m_szRemarks

                        drResponse.Item("work_done_type") = objOLR.m_szWorkDoneType
                        drResponse.Item("work_done_feet") = objOLR.m_nWorkDoneFeet
                        drResponse.Item("work_done_count") = objOLR.m_nWorkDoneCount

                        ' The response uses the same m_dtPOST_TIME and server username as the
                        ' status row, so both show the same update time and author.
                        drResponse.Item("updated") = objOLR.m_dtPOST_TIME
                        drResponse.Item("updated_by") = m_AppData.ServerUsername

                        ' The re-render happens inside the id match, so it always sees the updated
                        ' row and runs once per matching response.
                        RefreshUI_AL_Ticket(objOLR.TID)
                        RefreshUI_IR_Ticket(objOLR.TID)

                    End If

                Next
            End If
        Next

    End Sub

#End Region
End Class
