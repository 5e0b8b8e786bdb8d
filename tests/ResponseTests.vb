Imports System.Linq

' Posting responses: the queue FormPostResponse computes, and the process dialog
' posting it through WTM_Ticket_Response_POST on the Lanletra stand-in.
Public Class ResponseTests
    Implements IClassFixture(Of LanletraServerFixture)

    Private ReadOnly m_Server As LanletraServerFixture

    Public Sub New(ByVal server As LanletraServerFixture)
        m_Server = server
    End Sub

    ''' <summary>Shows a posting dialog and closes it once its worker has finished.</summary>
    Friend Shared Function RunDialog(ByVal theForm As Form) As ListView
        Dim finished = Function() theForm.Controls("btnCancel").Text = "&OK"
        Dim until As DateTime = DateTime.Now.AddSeconds(60)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   If finished() OrElse DateTime.Now > until Then t.Stop() : theForm.Close()
                               End Sub
            t.Start()
            theForm.ShowDialog()
        End Using
        Assert.True(finished(), "the posting did not finish")
        Return CType(theForm.Controls("ListViewLog"), ListView)
    End Function

    ''' <summary>The admin's open tickets, related the way the main window's lists hold them.</summary>
    Friend Shared Function LoadTickets(ByVal A As AppData) As DataTable
        Dim szError As String = ""
        Dim ds As DataSet = A.LANLETRA_GetDataSet(A.GET_REFRESH_SQL(), True, szError)
        Assert.True(A.LOAD_REFRESH_DATA(ds), A.m_szLastError & szError)
        Return A.m_DS_TicketData.Tables(0)
    End Function

    Friend Shared Function Ticket(ByVal dt As DataTable, ByVal nTID As Integer) As DataRow
        Return dt.Select("tid = " & nTID)(0)
    End Function

    Private Shared Function Param(ByVal A As AppData, ByVal szCode As String, ByVal ParamArray tickets() As DataRow) As PostResponseParam
        Dim P As New PostResponseParam
        P.m_AppData = A
        For Each RC As CCustomer_ResponseCodes In A.m_DATA_CUSTOMER_RESPONSE_CODES
            If RC.m_response_code = szCode Then P.m_ResponseCode = RC
        Next
        P.m_Located_Date = DateTime.Now
        P.m_bProcessStage_IR = True
        P.m_MEMBERS = New ArrayList({"EXGAS01", "EXELEC01"})
        P.m_LOCATORS = New ArrayList()
        P.m_TICKETS = New ArrayList(tickets)
        P.ComputeQueue()
        Return P
    End Function

    ' The queue takes a response only when its ticket has a status row, its area passes (or it is the
    ' user's own), its stage is chosen, its locator is chosen (AL, CT) and its member is chosen; limited
    ' to the user's own tickets, only the user's AL responses stay.
    <Fact>
    Public Sub QueueTakesTheResponsesTheFiltersAllow()
        Dim A As New AppData()
        A.m_USER = New CUsers() : A.m_USER.m_account = "oper" : A.m_USER.m_area_id = 1
        A.m_UserType = AppData.UserType.Operator
        Dim ds As New DataSet
        Dim T As DataTable = ds.Tables.Add("T") : T.Columns.Add("tid", GetType(Integer))
        Dim S As DataTable = ds.Tables.Add("S") : S.Columns.Add("tid", GetType(Integer))
        Dim R As DataTable = ds.Tables.Add("R")
        For Each c As String In {"id", "tid", "area_id"} : R.Columns.Add(c, GetType(Integer)) : Next
        For Each c As String In {"member_code", "stage", "locator"} : R.Columns.Add(c) : Next
        ds.Relations.Add("STATUS", T.Columns("tid"), S.Columns("tid"))
        ds.Relations.Add("RESPONSES", T.Columns("tid"), R.Columns("tid"))
        For nTID As Integer = 1 To 3 : T.Rows.Add(nTID) : Next
        S.Rows.Add(1) : S.Rows.Add(3)
        R.Rows.Add(1, 1, 1, "M1", "IR", "")
        R.Rows.Add(2, 1, 1, "M1", "AL", "loc1")
        R.Rows.Add(3, 1, 1, "M1", "AL", "loc2")   ' locator not chosen
        R.Rows.Add(4, 1, 1, "M1", "CT", "loc1")
        R.Rows.Add(10, 1, 1, "M1", "CT", "loc2")  ' locator not chosen
        R.Rows.Add(5, 1, 1, "M2", "IR", "")       ' member not chosen
        R.Rows.Add(6, 1, 2, "M1", "IR", "")       ' other area
        R.Rows.Add(7, 1, 2, "M1", "AL", "oper")   ' other area, but the user's own
        R.Rows.Add(8, 2, 1, "M1", "IR", "")       ' ticket without status
        R.Rows.Add(9, 3, 1, "M1", "AL", "loc1")

        Dim P As New PostResponseParam
        P.m_AppData = A
        P.m_bProcessStage_IR = True : P.m_bProcessStage_AL = True : P.m_bProcessStage_CT = True
        P.m_MEMBERS = New ArrayList({"M1"})
        P.m_LOCATORS = New ArrayList({"loc1", "oper"})
        P.m_TICKETS = New ArrayList(T.Rows)
        Dim ids = Function() String.Join(",", P.m_QUEUE.Cast(Of PostResponseQueueEntry).Select(Function(E) E.m_DR_RESP("id")))

        P.ComputeQueue()
        Assert.Equal("1,2,4,7,9", ids())
        Assert.Equal(5, P.m_nSummaryResponsesToPost)
        Assert.Equal("5 Responses on 2 Tickets to post", P.m_szSummary)

        P.m_bProcessLocatorsTicketsOnly = True
        P.ComputeQueue()
        Assert.Equal("7", ids())
    End Sub

    ' Posting a completing code closes both responses of an IR ticket: the server moves the ticket to
    ' CT and queues positive responses, and the dialog applies the new stages to the ticket's rows.
    <Fact>
    Public Sub PostClosesTheTicket()
        Dim A As AppData = m_Server.Login("admin", "Admin#1", AppData.UserType.Administrator)
        Dim T1 As DataRow = Ticket(LoadTickets(A), 1)
        Dim P As PostResponseParam = Param(A, "10", T1)
        Assert.Equal(2, P.m_nSummaryResponsesToPost)

        Using F As New FormPostResponseProcess With {.m_PARAM = P}
            RunDialog(F)
        End Using
        Assert.Equal("CT", T1.GetChildRows("STATUS")(0)("stage"))
        For Each DR As DataRow In T1.GetChildRows("RESPONSES")
            Assert.Equal("CT", DR("stage"))
            Assert.Equal("10", DR("response_code"))
        Next
        Dim szError As String = ""
        Dim ds As DataSet = A.LANLETRA_GetDataSet("SELECT [stage] FROM [Ticket_Status] WHERE [cid]=1001 AND [tid]=1; SELECT [member_code] FROM [Queue_PositiveResponse] WHERE [tid]=1", False, szError)
        Assert.Equal("CT", ds.Tables(0).Rows(0)("stage"))
        Assert.Equal(2, ds.Tables(1).Rows.Count)
    End Sub

    ' Editing the only response of an AL ticket in the ticket view posts it and hands back the
    ' ticket's new stage with the posted row.
    <Fact>
    Public Sub EditResponseHandsBackTheTicketStage()
        Dim A As AppData = m_Server.Login("admin", "Admin#1", AppData.UserType.Administrator)
        Dim DR_Resp As DataRow = Ticket(LoadTickets(A), 2).GetChildRows("RESPONSES")(0)
        Using F As New FormViewTicket_EditResponse With {.m_AppData = A, .m_DR_Response = DR_Resp, .m_nTicketCenterID = 10}
            Using t As New Timer With {.Interval = 100}
                AddHandler t.Tick, Sub()
                                       t.Stop()
                                       Dim codes As ComboBox = CType(F.Controls("ComboBoxResponse"), ComboBox)
                                       codes.SelectedItem = codes.Items.Cast(Of CCustomer_ResponseCodes).First(Function(RC) RC.m_response_code = "10")
                                       CType(F.Controls("ComboBox_WORK_TYPE"), ComboBox).SelectedIndex = 0
                                       F.Controls("TextBox_WORK_FEET").Text = "40"
                                       CType(F.Controls("btnOK"), Button).PerformClick()
                                   End Sub
                t.Start()
                Assert.Equal(DialogResult.OK, F.ShowDialog())
            End Using
            Assert.Equal("CT", F.m_szTicketStatus_stage)
        End Using
        Assert.Equal("CT", DR_Resp("stage"))
        Assert.Equal(40, DR_Resp("work_done_feet"))
    End Sub

    ' A code whose center translation needs Contacted is refused without it: nothing changes on the
    ' server or in the rows, and the refusal is the server's text.
    <Fact>
    Public Sub ContactedMissingIsRefused()
        Dim A As AppData = m_Server.Login("admin", "Admin#1", AppData.UserType.Administrator)
        Dim T5 As DataRow = Ticket(LoadTickets(A), 5)
        Dim P As PostResponseParam = Param(A, "30", T5)

        Using F As New FormPostResponseProcess With {.m_PARAM = P}
            Dim log As ListView = RunDialog(F)
            Assert.Equal("Contacted field required for selected response code.", log.Items(0).SubItems(2).Text)
        End Using

        Assert.Equal("IR", T5.GetChildRows("RESPONSES")(0)("stage"))
        Dim szError As String = ""
        Dim ds As DataSet = A.LANLETRA_GetDataSet("SELECT [stage], [response_code] FROM [Ticket_Responses] WHERE [cid]=1001 AND [tid]=5", False, szError)
        Assert.Equal("IR", ds.Tables(0).Rows(0)("stage"))
        Assert.Equal("", ds.Tables(0).Rows(0)("response_code"))
    End Sub

End Class
