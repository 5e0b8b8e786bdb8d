''' <summary>
''' Runs a locator-assignment batch on a background thread. It walks every ticket row in the
''' supplied parameter object and assigns each eligible member response to a locator through a
''' stored procedure. Start stores the parameters and launches Run on a new thread, and Run calls
''' PerformFunction, which filters each response by area, stage, current locator and member code
''' before handing it to ProcessTicketResponse. Progress, per-response results and completion are
''' reported through events raised on the worker thread, so handlers run there. The caller can set
''' m_bCancel to stop the batch after a ticket's responses are handled, and the overall outcome is
''' written back to m_PARAM.m_bSuccess.
''' </summary>
Public Class FormAssignLocatorProcessThread

    Public Event Started()
    ''' <summary>
    ''' As used here, nCode is 0 for errors and refused assignments, 2 for a successful assignment
    ''' and 3 for a skipped response.
    ''' </summary>
    Public Event ProcessLog(ByVal nCode As Integer, ByVal szTicket As String, ByVal szMemberCode As String, ByVal szLogString As String)
    Public Event Stopped(ByVal bSuccess As Boolean)
    Public Event StatusUpdate(ByVal nItem As Integer, ByVal nItemsTotal As Integer, ByVal szStatus As String)

    Dim m_Thread As System.Threading.Thread

    Dim m_PARAM As AssignLocatorParam = Nothing
    ''' <summary>
    ''' Another thread sets this to request cancellation, and the worker reads it after each
    ''' ticket's responses.
    ''' </summary>
    Public m_bCancel As Boolean = False


    ''' <summary>
    ''' Each call replaces the stored parameters and starts a new thread, then returns at once while
    ''' the work continues in Run.
    ''' </summary>
    Public Sub Start(ByVal theParam As AssignLocatorParam)


        m_PARAM = theParam

        ' Create the thread object, passing in the FormAssignLocatorProcessThread.Run method via a ThreadStart delegate.
        ' This does not start the thread.
        Dim oThreadStart As System.Threading.ThreadStart = New System.Threading.ThreadStart(AddressOf Run)
        m_Thread = New System.Threading.Thread(oThreadStart)
        Me.m_Thread.Name = "FormAssignLocatorProcessThread"

        ' Start the thread
        m_Thread.Start()


    End Sub

    Public Sub Run()

        RaiseEvent Started()

        ' Any exception from the batch is caught so that Stopped is still raised. The message,
        ' source and stack trace are joined into m_szLastError for the caller.
        Try
            m_PARAM.m_bSuccess = False
            m_PARAM.m_bSuccess = PerformFunction()

        Catch ex As Exception
            m_PARAM.m_AppData.m_szLastError = ex.Message & vbCrLf & vbCrLf & ex.Source & vbCrLf & vbCrLf & ex.StackTrace
            m_PARAM.m_bSuccess = False
        End Try

        ' Raised on every exit from Run, carrying the value left in m_PARAM.m_bSuccess.
        RaiseEvent Stopped(m_PARAM.m_bSuccess)

    End Sub

    ''' <summary>
    ''' Returns False on cancellation or when any assignment fails its dataset check. Responses that
    ''' are skipped, or refused by the procedure, leave the result True.
    ''' </summary>
    Public Function PerformFunction() As Boolean
        Dim bRet As Boolean = True

        Dim DR_Response As DataRow = Nothing
        Dim aResponseRows() As DataRow = Nothing
        Dim aStatusRows() As DataRow = Nothing

        Dim nItem As Integer = 0
        ' nItem runs from 1 up to this total for StatusUpdate, for example item 3 of 10.
        Dim nItemCount As Integer = m_PARAM.m_TICKETS.Count
        Dim DR_Ticket As DataRow = Nothing

        Dim bAllowProcessResponse As Boolean = True
        Dim bProcessTicketResponse As Boolean = True
        Dim nArea As Integer

        '-----------------------------------------------------

        For Each DR_Ticket In m_PARAM.m_TICKETS
            nItem += 1

            Dim szTicket As String = String.Format("{0}-{1}", DR_Ticket("ticket"), DR_Ticket("revision"))

            ' A ticket needs at least one STATUS child row. Only the first one is passed on, and
            ' it receives the ticket's new stage after an assignment.
            aStatusRows = DR_Ticket.GetChildRows("STATUS")
            If aStatusRows.Length = 0 Then
                RaiseEvent StatusUpdate(nItem, nItemCount, "Internal Error: Failed to find status data for ticket")

                RaiseEvent ProcessLog(0, String.Format("{0}-{1}", DR_Ticket("ticket"), DR_Ticket("revision")), "?", "Internal Error: Failed to find status data for ticket")
            Else
                aResponseRows = DR_Ticket.GetChildRows("RESPONSES")
                If aResponseRows.Length = 0 Then
                    RaiseEvent StatusUpdate(nItem, nItemCount, "Internal Error: Failed to find any member data for ticket")

                    RaiseEvent ProcessLog(0, String.Format("{0}-{1}", DR_Ticket("ticket"), DR_Ticket("revision")), "?", "Internal Error: Failed to find any member data for ticket")
                Else
                    Dim szMemberCode As String
                    Dim szLocator As String
                    Dim szStage As String

                    For Each DR_Response In aResponseRows
                        szStage = DR_Response("stage")
                        szMemberCode = DR_Response("member_code")
                        szLocator = DR_Response("locator")
                        nArea = CInt(DR_Response("area_id"))

                        ' A response passes the area check if its area passes the application's
                        ' filter, or if it is held by the signed-in user's account. For example,
                        ' an area outside the filter with a locator equal to m_USER.m_account
                        ' still proceeds.
                        bAllowProcessResponse = m_PARAM.m_AppData.AREA_ID_FILTER_PASS(nArea) Or (szLocator = m_PARAM.m_AppData.m_USER.m_account)

                        If Not bAllowProcessResponse Then
                            RaiseEvent ProcessLog(3, szTicket, szMemberCode, "(Skipped) Outside Local Area for this account")
                        Else
                            ' IR responses need only the IR option. AL responses also need the
                            ' reassign option and a current locator in m_LOCATORS_FROM. CT
                            ' responses need the CT option and a listed locator, and any other
                            ' stage is skipped.
                            Select Case szStage
                                Case "IR"
                                    ' A disabled stage option skips the response without a log
                                    ' entry.
                                    If Not m_PARAM.m_bProcessStage_IR Then
                                        bAllowProcessResponse = False
                                    End If


                                Case "AL"
                                    If Not m_PARAM.m_bProcessStage_AL Then
                                        bAllowProcessResponse = False
                                    Else
                                        If Not m_PARAM.m_bReassignOtherLocators Then
                                            bAllowProcessResponse = False
                                            RaiseEvent ProcessLog(3, szTicket, szMemberCode, "(Skipped) Already assigned, Re-Assign option not set")

                                        Else
                                            If Not m_PARAM.m_LOCATORS_FROM.Contains(szLocator) Then

                                                bAllowProcessResponse = False
                                                RaiseEvent ProcessLog(3, szTicket, szMemberCode, "(Skipped) Current Locator not in the Process Locators list")
                                            End If
                                        End If
                                    End If

                                Case "CT"
                                    If Not m_PARAM.m_bProcessStage_CT Then
                                        bAllowProcessResponse = False
                                    Else

                                        If Not m_PARAM.m_LOCATORS_FROM.Contains(szLocator) Then

                                            bAllowProcessResponse = False
                                            RaiseEvent ProcessLog(3, szTicket, szMemberCode, "(Skipped) Current Locator not in the Process Locators list")
                                        End If
                                    End If
                                Case Else
                                    bAllowProcessResponse = False
                                    RaiseEvent ProcessLog(3, szTicket, szMemberCode, "(Skipped) Invalid Stage: " & szStage)

                            End Select

                        End If

                        ' The member filter runs last, so a response already rejected above is not
                        ' logged a second time.
                        If bAllowProcessResponse Then
                            If Not m_PARAM.m_MEMBERS.Contains(szMemberCode) Then
                                bAllowProcessResponse = False
                                RaiseEvent ProcessLog(3, szTicket, szMemberCode, "(Skipped) Not processing member code")
                            End If
                        End If

                        If bAllowProcessResponse Then
                            ' A False result only marks the batch as failed. The loop carries on
                            ' with the remaining responses and tickets.
                            bProcessTicketResponse = ProcessTicketResponse(DR_Ticket, aStatusRows(0), DR_Response, nItem, nItemCount)

                            If Not bProcessTicketResponse Then
                                bRet = False
                            End If

                        End If
                    Next

                    ' Only tickets whose responses were iterated reach this check. Tickets missing
                    ' status or response rows never test the flag.
                    If m_bCancel Then
                        RaiseEvent StatusUpdate(nItem, nItemCount, "Operation Cancelled")
                        RaiseEvent ProcessLog(0, "", "", "Operation Cancelled by User")
                        Return False
                    End If
                End If
            End If

        Next


        Return bRet

    End Function


    ''' <summary>
    ''' Calls the assignment procedure for one response and retries with the procedure's alternate
    ''' locator while it offers one. Returns False only when the dataset fails validation, while a
    ''' refusal is logged and still returns True.
    ''' </summary>
    Private Function ProcessTicketResponse(ByRef DR_Ticket As DataRow, ByRef DR_Status As DataRow, ByRef DR_Response As DataRow, ByVal nItem As Integer, ByVal nItemCount As Integer) As Boolean
        Dim ds As DataSet = Nothing
        Dim result_code As Integer
        Dim bAltTry As Boolean
        Dim szAltLocator As String
        ' The first attempt targets the locator chosen in the parameters, and an alternate attempt
        ' replaces it.
        Dim szAssignToLocator As String = m_PARAM.m_LOC.m_account
        Dim bSuccess As Boolean = False

        Dim szError As String = ""

        '-------------------------------------------------------

        Dim ticket_id As Integer = CInt(DR_Ticket("tid"))
        Dim szTicket As String = DR_Ticket("ticket")
        Dim szRevision As String = DR_Ticket("revision")
        Dim szTicketInfo As String = String.Format("{0}-{1}", szTicket, szRevision)

        Dim szMemberCode As String = CStr(DR_Response("member_code"))
        ' Single quotes are doubled so the note can sit inside a quoted SQL literal.
        Dim szNote As String = m_PARAM.m_szNote.Replace("'", "''")
        Dim szStatus As String
        Dim result_text As String
        Dim SQL As String

        Dim DR As DataRow
        Dim DT As DataTable
        Dim DC As DataColumn

        ' bSuccess means "try again", not "assigned". It is set only when the procedure declines
        ' but offers an alternate locator.
        Do
            szStatus = String.Format("Assigning Ticket {0} Member Code {1} to {2}", szTicketInfo, szMemberCode, szAssignToLocator)
            RaiseEvent StatusUpdate(nItem, nItemCount, szStatus)

            bSuccess = False
            ' The parameters are positional: client id, server user, ticket id, response id,
            ' member code, target locator, ignore-rules flag as 1 or 0, and note. String values
            ' have their quotes doubled.
            SQL = String.Format("EXEC WTM_IR_AssignLocator {0}, '{1}', {2}, {3}, '{4}', '{5}', {6}, '{7}'", _
            m_PARAM.m_AppData.CID, Replace(m_PARAM.m_AppData.ServerUsername, "'", "''"), ticket_id, DR_Response("id"), Replace(szMemberCode, "'", "''"), Replace(szAssignToLocator, "'", "''"), _
            IIf(m_PARAM.m_bIgnoreLocatorRules, "1", "0"), szNote)

            ds = m_PARAM.m_AppData.LANLETRA_GetDataSet(SQL, False, szError)

            ' A dataset rejected by CMUtility.ValidateDataset goes to the Else branch, which logs
            ' a connection failure.
            If CMUtility.ValidateDataset(ds) Then
                DT = ds.Tables(0)
                DR = DT.Rows(0)

                For Each DC In DT.Columns
                Next

                ' The first row of the first table carries result_code and result_text, plus
                ' alt_try and alt_locator for a refusal.
                result_code = CInt(DR("result_code"))
                result_text = CStr(DR("result_text"))

                ' Code 1 means the ticket was assigned, so the in-memory rows are updated to match
                ' without a reload.
                If (result_code = 1) Then
                    ' The ticket stage comes from the procedure's TS_stage, while the response
                    ' stage is set to AL directly.
                    DR_Status("stage") = DR("TS_stage")
                    DR_Response("stage") = "AL"
                    ' The local row records the locator actually assigned, szAssignToLocator.
                    DR_Response("locator") = szAssignToLocator
                    DR_Response("updated") = DateTime.Now()
                    DR_Response("updated_by") = m_PARAM.m_AppData.ServerUsername
                    szNote = "" ' wipe out any carry over note

                    RaiseEvent ProcessLog(2, szTicketInfo, szMemberCode, result_text)

                Else
                    bAltTry = CBool(DR("alt_try"))
                    szAltLocator = CStr(DR("alt_locator"))

                    ' Example: the first call for locator A returns alt_try True with alt_locator
                    ' B. The loop repeats with B, and if that call returns code 1 the loop ends
                    ' and True is returned.
                    If bAltTry Then
                        bSuccess = True
                        szAssignToLocator = szAltLocator
                        RaiseEvent ProcessLog(0, szTicketInfo, szMemberCode, result_text)

                    Else
                        RaiseEvent ProcessLog(0, szTicketInfo, szMemberCode, result_text)
                    End If

                End If

                ' The dataset is disposed on each pass, because a retry fetches a new one.
                If (ds IsNot Nothing) Then
                    ds.Dispose()
                    ds = Nothing
                End If


            Else ' connection error
                RaiseEvent ProcessLog(0, szTicketInfo, szMemberCode, "Failed (Connection Error)")

                If (ds IsNot Nothing) Then
                    ds.Dispose()
                    ds = Nothing
                End If

                ' Returning here ends the retry loop and marks the batch as failed in
                ' PerformFunction.
                Return False
            End If
        Loop While bSuccess

        Return True
    End Function

End Class
