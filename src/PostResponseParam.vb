Option Strict Off
Option Explicit On

''' <summary>
''' Holds the inputs for one post of responses from FormPostResponse: the response data, the
''' tickets, members, stages and locators it applies to, and, after ComputeQueue, the queue of
''' ticket responses to post with its summary.
''' </summary>
Public Class PostResponseParam
    Public m_AppData As AppData = Nothing
    Public m_ResponseCode As CCustomer_ResponseCodes = Nothing
    Public m_Located_Date As Date
    Public m_szWorkDone As String = ""
    Public m_szRemarks As String = ""
    Public m_szNote As String = ""
    Public m_szWorkDoneType As String = ""
    Public m_szContacted As String = ""
    Public m_nWorkDoneFeet As Integer = -1
    Public m_nWorkDoneCount As Integer = -1
    Public m_Locator_IR As CUsers = Nothing
    Public m_Locator_AL As CUsers = Nothing
    Public m_bProcessStage_IR As Boolean
    Public m_bProcessStage_AL As Boolean
    Public m_bProcessStage_CT As Boolean
    Public m_bProcessLocatorsTicketsOnly As Boolean
    Public m_MEMBERS As ArrayList = Nothing
    Public m_TICKETS As ArrayList = Nothing
    Public m_LOCATORS As ArrayList = Nothing

    Public m_QUEUE As New ArrayList
    Public m_nSummaryResponsesToPost As Integer = 0
    Public m_szSummary As String = ""

    Public Sub New()

    End Sub

    Public Sub ResetData()
        m_QUEUE.Clear()
        m_nSummaryResponsesToPost = 0
        m_szSummary = ""
    End Sub

    ''' <summary>
    ''' Queues every response of the chosen tickets that the post applies to, by the rules the form
    ''' lists its members and locators with: the ticket has a STATUS row; the response's area passes
    ''' the filter or its locator is the current user; its stage is checked; IR responses count
    ''' unless only the locator's own tickets are posted; AL and CT responses need their locator in
    ''' m_LOCATORS, AL only the user's own when so limited, CT none when so limited; and its member
    ''' is checked.
    ''' </summary>
    Public Sub ComputeQueue()
        Dim szMe As String = m_AppData.m_USER.m_account
        Dim nTickets As Integer = 0
        Dim bAdd As Boolean
        m_QUEUE.Clear()
        For Each DR_TKT As DataRow In m_TICKETS
            If DR_TKT.GetChildRows("STATUS").Length = 0 Then Continue For
            Dim nBefore As Integer = m_QUEUE.Count
            For Each DR_RESP As DataRow In DR_TKT.GetChildRows("RESPONSES")
                Dim szLocator As String = CStr(DR_RESP("locator"))
                If Not (m_AppData.AREA_ID_FILTER_PASS(CInt(DR_RESP("area_id"))) Or szLocator = szMe) Then Continue For
                Select Case CStr(DR_RESP("stage"))
                    Case "IR" : bAdd = m_bProcessStage_IR And Not m_bProcessLocatorsTicketsOnly
                    Case "AL" : bAdd = m_bProcessStage_AL And m_LOCATORS.Contains(szLocator) And _
                        (Not m_bProcessLocatorsTicketsOnly Or String.Compare(szLocator, szMe, True) = 0)
                    Case "CT" : bAdd = m_bProcessStage_CT And m_LOCATORS.Contains(szLocator) And Not m_bProcessLocatorsTicketsOnly
                    Case Else : bAdd = False
                End Select
                If bAdd And m_MEMBERS.Contains(CStr(DR_RESP("member_code"))) Then
                    m_QUEUE.Add(New PostResponseQueueEntry(DR_TKT, DR_RESP))
                End If
            Next
            If m_QUEUE.Count > nBefore Then nTickets += 1
        Next
        m_nSummaryResponsesToPost = m_QUEUE.Count
        m_szSummary = String.Format("{0} Response{1} on {2} Ticket{3} to post", m_QUEUE.Count, IIf(m_QUEUE.Count = 1, "", "s"), nTickets, IIf(nTickets = 1, "", "s"))
    End Sub

End Class

''' <summary>
''' One ticket response to post: the ticket row and the response row of one member.
''' </summary>
Public Class PostResponseQueueEntry
    Public m_DR_TKT As DataRow
    Public m_DR_RESP As DataRow

    Public Sub New(ByVal DR_TKT As DataRow, ByVal DR_RESP As DataRow)
        m_DR_TKT = DR_TKT
        m_DR_RESP = DR_RESP
    End Sub
End Class
