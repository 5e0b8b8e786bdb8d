''' <summary>
''' Posts the responses of a PostResponseParam queue to the server on a worker thread, shows the
''' progress and a log line per response, then applies each posted result to the ticket's rows.
''' </summary>
Public Class FormPostResponseProcess

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public WithEvents m_THREAD As FormPostResponseProcessThread = Nothing

    ''' <summary>
    ''' This must be set before the form loads. m_AppData is taken from it.
    ''' </summary>
    Public m_PARAM As PostResponseParam = Nothing
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' The responses to post, as COfflineResponse items, in posting order.
    ''' </summary>
    Protected m_RESPONSES As ArrayList = Nothing
    Private m_bFinished As Boolean = False

    '******************************************************************************
    Private Sub FormPostResponseProcess_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If m_PARAM IsNot Nothing Then
            m_AppData = m_PARAM.m_AppData
            Label_Response.Text = m_PARAM.m_ResponseCode.ToString()
        End If
        m_RESPONSES = GET_RESPONSES()

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = m_RESPONSES.Count
        ProgressBar1.Value = 0

        m_THREAD = New FormPostResponseProcessThread
        m_THREAD.Start(m_AppData, m_RESPONSES)

    End Sub

    ''' <summary>
    ''' One response per queue entry, filled the way FormPostResponse fills the offline ones: the
    ''' locator is the IR or AL assign choice for the response's stage, else "" (keep the current).
    ''' </summary>
    Protected Overridable Function GET_RESPONSES() As ArrayList
        Dim A As New ArrayList(m_PARAM.m_QUEUE.Count)
        For Each PRQE As PostResponseQueueEntry In m_PARAM.m_QUEUE
            Dim R As New COfflineResponse(PRQE.m_DR_TKT, PRQE.m_DR_RESP)
            Select Case CStr(PRQE.m_DR_RESP("stage"))
                Case "IR" : If m_PARAM.m_Locator_IR IsNot Nothing Then R.m_szLocator = m_PARAM.m_Locator_IR.m_account
                Case "AL" : If m_PARAM.m_Locator_AL IsNot Nothing Then R.m_szLocator = m_PARAM.m_Locator_AL.m_account
            End Select
            R.m_szResponseCode = m_PARAM.m_ResponseCode.m_response_code
            R.m_dtDateLocated = m_PARAM.m_Located_Date
            R.m_szWorkDone = m_PARAM.m_szWorkDone
            R.m_szContacted = m_PARAM.m_szContacted
            R.m_szRemarks = m_PARAM.m_szRemarks
            R.m_szNote = m_PARAM.m_szNote
            R.m_szWorkDoneType = m_PARAM.m_szWorkDoneType
            R.m_nWorkDoneFeet = m_PARAM.m_nWorkDoneFeet
            R.m_nWorkDoneCount = m_PARAM.m_nWorkDoneCount
            A.Add(R)
        Next
        Return A
    End Function

    ''' <summary>
    ''' Copies each posted response into its ticket's STATUS and RESPONSES rows, so the lists show
    ''' the new stages without a refresh.
    ''' </summary>
    Protected Overridable Sub APPLY_RESULTS()
        For i As Integer = 0 To m_RESPONSES.Count - 1
            Dim R As COfflineResponse = CType(m_RESPONSES(i), COfflineResponse)
            If Not R.m_bPOSTED Then Continue For
            Dim PRQE As PostResponseQueueEntry = CType(m_PARAM.m_QUEUE(i), PostResponseQueueEntry)
            Dim DR_Status As DataRow = PRQE.m_DR_TKT.GetChildRows("STATUS")(0)
            DR_Status("stage") = R.m_szPOST_TS_Stage
            DR_Status("updated") = R.m_dtPOST_TIME
            DR_Status("updated_by") = m_AppData.ServerUsername
            With PRQE.m_DR_RESP
                .Item("stage") = R.m_szPOST_TR_Stage
                If R.m_szLocator.Length > 0 Then .Item("locator") = R.m_szLocator
                .Item("response_code") = R.m_szResponseCode
                .Item("date_located") = R.m_dtDateLocated
                .Item("response_date") = R.m_dtPOST_TIME
                .Item("work_done") = R.m_szWorkDone
                .Item("contacted") = R.m_szContacted
                .Item("remarks") = R.m_szRemarks
                .Item("work_done_type") = R.m_szWorkDoneType
                If R.m_nWorkDoneFeet >= 0 Then .Item("work_done_feet") = R.m_nWorkDoneFeet
                If R.m_nWorkDoneCount >= 0 Then .Item("work_done_count") = R.m_nWorkDoneCount
                .Item("updated") = R.m_dtPOST_TIME
                .Item("updated_by") = m_AppData.ServerUsername
            End With
        Next
    End Sub

    '******************************************************************************
    ' The worker raises its events on its own thread; each handler runs on the form's thread.
    '******************************************************************************
    Private Sub OnThread_Stopped(ByVal bSuccess As Boolean) Handles m_THREAD.Stopped
        If Me.InvokeRequired Then Me.Invoke(New FormPostResponseProcessThread.StoppedEventHandler(AddressOf OnThread_Stopped), bSuccess) : Exit Sub

        APPLY_RESULTS()

        m_bFinished = True
        btnCancel.Text = "&OK"
        btnCancel.Enabled = True

        Label_Processing.Text = ""
        Label_Status.Text = "Done"

        ' Fill the bar even after a cancel or failure.
        ProgressBar1.Value = ProgressBar1.Maximum

        CMUtility.ResizeListViewColumnsToFit(Me.ListViewLog)

        If bSuccess = True AndAlso m_AppData.USER_OPTION_GET(UserOptionEnum.CLOSE_RESPPOSTDLG_ON_SUCCESS) = "1" Then
            Me.Close()
        End If

    End Sub
    '******************************************************************************
    Private Sub OnThread_StatusUpdate(ByVal nItem As Integer, ByVal nItemsTotal As Integer, ByVal szStatus As String) Handles m_THREAD.StatusUpdate
        If Me.InvokeRequired Then Me.Invoke(New FormPostResponseProcessThread.StatusUpdateEventHandler(AddressOf OnThread_StatusUpdate), nItem, nItemsTotal, szStatus) : Exit Sub
        Me.Label_Processing.Text = String.Format("{0} of {1}", nItem, nItemsTotal)
        ' The bar shows the responses already finished.
        Me.ProgressBar1.Value = nItem - 1
        Me.Label_Status.Text = szStatus
    End Sub
    '******************************************************************************
    Private Sub OnThread_ProcessLog(ByVal bPosted As Boolean, ByVal szTicket As String, ByVal szMemberCode As String, ByVal szLogString As String) Handles m_THREAD.ProcessLog
        If Me.InvokeRequired Then Me.Invoke(New FormPostResponseProcessThread.ProcessLogEventHandler(AddressOf OnThread_ProcessLog), bPosted, szTicket, szMemberCode, szLogString) : Exit Sub
        Dim item As ListViewItem = ListViewLog.Items.Add(szTicket)
        item.SubItems.Add(szMemberCode)
        item.SubItems.Add(szLogString)
        ' Failures stand out in red.
        If Not bPosted Then item.ForeColor = Color.Red
        If Me.ListViewLog.Items.Count = 1 Then
            CMUtility.ResizeListViewColumnsToFit(Me.ListViewLog)
        End If
    End Sub

    '******************************************************************************
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' ControlBox is off, so this button is the only way to close the dialog.
        If m_bFinished Then
            Me.Close()
        Else
            btnCancel.Enabled = False
            ' The worker stops before its next response; Stopped then turns this button into OK.
            m_THREAD.m_bCancel = True
        End If
    End Sub
End Class

''' <summary>
''' Posts a list of responses (COfflineResponse items) one at a time through the server's
''' WTM_Ticket_Response_POST procedure, and marks each one posted with the stages it returns.
''' </summary>
Public Class FormPostResponseProcessThread

    Public Delegate Sub StartedEventHandler()
    Public Event Started As StartedEventHandler

    Public Delegate Sub ProcessLogEventHandler(ByVal bPosted As Boolean, ByVal szTicket As String, ByVal szMemberCode As String, ByVal szLogString As String)
    Public Event ProcessLog As ProcessLogEventHandler

    Public Delegate Sub StoppedEventHandler(ByVal bSuccess As Boolean)
    Public Event Stopped As StoppedEventHandler

    Public Delegate Sub StatusUpdateEventHandler(ByVal nItem As Integer, ByVal nItemsTotal As Integer, ByVal szStatus As String)
    Public Event StatusUpdate As StatusUpdateEventHandler

    Dim m_Thread As System.Threading.Thread
    Dim m_AppData As AppData = Nothing
    Dim m_RESPONSES As ArrayList = Nothing
    ''' <summary>
    ''' Set from another thread to request a stop. It is read only between responses.
    ''' </summary>
    Public m_bCancel As Boolean = False

    Public Sub Start(ByVal theAppData As AppData, ByVal theResponses As ArrayList)
        m_AppData = theAppData
        m_RESPONSES = theResponses
        m_Thread = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf Run))
        m_Thread.Name = "FormPostResponseProcessThread"
        m_Thread.IsBackground = True
        m_Thread.Start()
    End Sub

    ''' <summary>
    ''' Every response is tried; the result is True only when all of them were posted.
    ''' </summary>
    Public Sub Run()
        Dim bSuccess As Boolean = True
        RaiseEvent Started()
        Try
            Dim nItem As Integer = 0
            For Each R As COfflineResponse In m_RESPONSES
                nItem += 1
                If m_bCancel Then
                    RaiseEvent StatusUpdate(nItem, m_RESPONSES.Count, "Operation Cancelled")
                    RaiseEvent ProcessLog(False, "", "", "Operation Cancelled by User")
                    bSuccess = False
                    Exit For
                End If
                RaiseEvent StatusUpdate(nItem, m_RESPONSES.Count, String.Format("Posting Ticket {0} Member Code {1}", R.TicketNumber, R.MemberCode))
                Dim szResult As String = ""
                Dim szTS_Stage As String = "", szTR_Stage As String = ""
                If POST_RESPONSE(m_AppData, R.TID, R.Response_ID, R.MemberCode, R.m_szResponseCode, R.m_dtDateLocated, R.m_szLocator, R.m_szWorkDone, R.m_szContacted, R.m_szRemarks, R.m_szNote, R.m_szWorkDoneType, R.m_nWorkDoneFeet, R.m_nWorkDoneCount, szTS_Stage, szTR_Stage, szResult) Then
                    R.m_bPOSTED = True
                    R.m_dtPOST_TIME = Now
                    R.m_szPOST_TS_Stage = szTS_Stage
                    R.m_szPOST_TR_Stage = szTR_Stage
                    RaiseEvent ProcessLog(True, R.TicketNumber, R.MemberCode, szResult)
                Else
                    bSuccess = False
                    RaiseEvent ProcessLog(False, R.TicketNumber, R.MemberCode, szResult)
                End If
            Next
        Catch ex As Exception
            m_AppData.m_szLastError = ex.Message & vbCrLf & vbCrLf & ex.Source & vbCrLf & vbCrLf & ex.StackTrace
            RaiseEvent ProcessLog(False, "", "", ex.Message)
            bSuccess = False
        End Try
        RaiseEvent Stopped(bSuccess)
    End Sub

    ''' <summary>
    ''' Posts one member response: EXEC WTM_Ticket_Response_POST cid, 'login', tid, response id,
    ''' 'member', 'response code', 'date located', 'locator' ("" keeps it), 'work done',
    ''' 'contacted', 'remarks', 'note', 'work done type', feet, count (-1 keeps them). True when
    ''' the server returns result_code 1; szTS_Stage and szTR_Stage then hold the new ticket and
    ''' response stages. szResult holds the server's result_text or the connection error.
    ''' </summary>
    Public Shared Function POST_RESPONSE(ByVal theAppData As AppData, ByVal nTID As Integer, ByVal nResponseID As Integer, ByVal szMemberCode As String, ByVal szResponseCode As String, ByVal dtLocated As DateTime, ByVal szLocator As String, ByVal szWorkDone As String, ByVal szContacted As String, ByVal szRemarks As String, ByVal szNote As String, ByVal szWorkDoneType As String, ByVal nWorkDoneFeet As Integer, ByVal nWorkDoneCount As Integer, ByRef szTS_Stage As String, ByRef szTR_Stage As String, ByRef szResult As String) As Boolean
        Dim szError As String = ""
        Dim SQL As String = String.Format("EXEC WTM_Ticket_Response_POST {0}, '{1}', {2}, {3}, '{4}', '{5}', '{6}', '{7}', '{8}', '{9}', '{10}', '{11}', '{12}', {13}, {14}", _
            theAppData.CID, Q(theAppData.ServerUsername), nTID, nResponseID, Q(szMemberCode), Q(szResponseCode), dtLocated.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture), _
            Q(szLocator), Q(szWorkDone), Q(szContacted), Q(szRemarks), Q(szNote), Q(szWorkDoneType), nWorkDoneFeet, nWorkDoneCount)
        Dim ds As DataSet = theAppData.LANLETRA_GetDataSet(SQL, False, szError)
        If Not CMUtility.ValidateDataset(ds) OrElse ds.Tables(0).Rows.Count = 0 Then
            szResult = String.Format("Failed (Connection Error) {0}", szError).Trim()
            Return False
        End If
        Dim DR As DataRow = ds.Tables(0).Rows(0)
        szResult = CStr(DR("result_text"))
        If CInt(DR("result_code")) <> 1 Then Return False
        szTS_Stage = CStr(DR("TS_stage"))
        szTR_Stage = CStr(DR("TR_stage"))
        ds.Dispose()
        Return True
    End Function

    Private Shared Function Q(ByVal sz As String) As String
        Return sz.Replace("'", "''")
    End Function

End Class
