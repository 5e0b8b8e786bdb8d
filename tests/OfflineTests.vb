Imports System.IO

' Offline mode: the *.mdb files CAccessDB keeps through the Jet stand-in, the offline
' response queue, and an offline login from the saved snapshot going online and replaying its queue
' on the Lanletra stand-in.
Public Class OfflineTests
    Implements IClassFixture(Of LanletraServerFixture)

    Private ReadOnly m_Server As LanletraServerFixture

    Public Sub New(ByVal server As LanletraServerFixture)
        m_Server = server
    End Sub

    Private Shared Function TempFolder() As String
        Dim szFolder As String = Path.Combine(Path.GetTempPath(), "webtms-offline-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(szFolder)
        Return szFolder
    End Function

    ' A database made from the embedded blank.mdb takes Jet's DDL, date literals and quoted text, and
    ' gives them back; SELECT MAX gives the next id; a missing file does not open.
    <Fact>
    Public Sub AccessDatabaseFromBlankWritesAndReads()
        Dim szFile As String = Path.Combine(TempFolder(), "x.mdb")
        Assert.True(CAccessDB.CreateMDB(szFile))
        Dim db As New CAccessDB(szFile)
        Assert.True(db.Open(), db.LastError)
        db.EXEC("CREATE TABLE [T] ( [id] INT, [name] TEXT(20), [flag] YESNO, [at] DATETIME )")
        Assert.Equal(1, db.GetNextIdValue("[T]", "[id]"))
        db.INSERT("INSERT INTO [T] ( [id], [name], [flag], [at] ) VALUES ( 41, 'gate #4, it''s open', True, #" & New DateTime(2024, 3, 5, 14, 7, 0).ToString("g") & "# )")
        Assert.Equal(1, db.RowsAffected)
        Assert.Equal(42, db.GetNextIdValue("[T]", "[id]"))
        Dim szError As String = ""
        Dim R As DataRow = db.GetDataSet("SELECT * FROM [T]", szError).Tables(0).Rows(0)
        Assert.Equal("gate #4, it's open", R("name"))
        Assert.True(CBool(R("flag")))
        Assert.Equal(New DateTime(2024, 3, 5, 14, 7, 0), CDate(R("at")))
        db.DELETE("DELETE FROM [T] WHERE [id] = 41")
        Assert.Equal(1, db.GetNextIdValue("[T]", "[id]"))
        Assert.True(db.Close())

        Dim missing As New CAccessDB(Path.Combine(Path.GetDirectoryName(szFile), "none.mdb"))
        Assert.False(missing.Open())
        Assert.StartsWith("Error Opening Archive Database", missing.LastError)
    End Sub

    ' The queue keeps one response per member response (a new one replaces the old), and its MDB file
    ' gives back every field.
    <Fact>
    Public Sub OfflineQueueSavesAndLoads()
        Dim A As New AppData()
        A.m_szAppDataFolder = TempFolder()
        A.SetConnectionInfo("127.0.0.1", 8123, "field user", "x", "")
        Dim T As New DataTable
        For Each c As String In {"tid", "resp_id", "work_done_feet", "work_done_count"} : T.Columns.Add(c, GetType(Integer)) : Next
        For Each c As String In {"ticket", "revision", "member_code", "resp_code", "locator_assign", "work_done", "contacted", "remarks", "note", "work_done_type", "stage_ts", "stage_tr"} : T.Columns.Add(c) : Next
        For Each c As String In {"date_located", "response_date", "posted_date"} : T.Columns.Add(c, GetType(DateTime)) : Next
        T.Columns.Add("posted", GetType(Boolean))
        Dim row = Function(nResp As Integer, szCode As String) T.Rows.Add(7, nResp, 12, 3, "A0001", "000", "EXGAS01", szCode, "locator1", "Marked", "Ray O'Post",
                                                                       "gate #4", "", "Site Visit", "", "", New DateTime(2024, 3, 5, 14, 7, 0), Now, Now, False)
        Dim Q As New COfflineResponseQueue
        Q.ADD_RESPONSE(New COfflineResponse(row(1, "10")))
        Q.ADD_RESPONSE(New COfflineResponse(row(2, "10")))
        Q.ADD_RESPONSE(New COfflineResponse(row(1, "20")))
        Assert.Equal(2, Q.Count)

        Assert.True(Q.SAVE_RESP_QUEUE_MDB(A))
        Assert.True(File.Exists(COfflineResponseQueue.RESP_QUEUE_FILENAME_MDB(A)))
        Dim L As COfflineResponseQueue = COfflineResponseQueue.LOAD_RESP_QUEUE_MDB(A)
        Assert.Equal(2, L.Count)
        Dim R As COfflineResponse = L.GET_RESPONSE(1)
        Assert.Equal(New Object() {7, "A0001-000", "EXGAS01", "20", "locator1", "Ray O'Post", "gate #4", "Site Visit", 12, 3, New DateTime(2024, 3, 5, 14, 7, 0), False},
                     New Object() {R.TID, R.TicketNumber, R.MemberCode, R.m_szResponseCode, R.m_szLocator, R.m_szContacted, R.m_szRemarks, R.m_szWorkDoneType, R.m_nWorkDoneFeet, R.m_nWorkDoneCount, R.m_dtDateLocated, R.m_bPOSTED})
        Assert.Equal(2, CType(L.GET_RESP_LIST()(0), COfflineResponse).Response_ID)

        ' A row that can't be read is left out; the rows after it still load.
        Dim db As New CAccessDB(COfflineResponseQueue.RESP_QUEUE_FILENAME_MDB(A))
        Assert.True(db.Open())
        db.EXEC("DELETE FROM [Responses] WHERE [resp_id] = 1")
        db.EXEC("INSERT INTO [Responses] ( [tid], [resp_id] ) VALUES ( 7, 3 )")
        db.EXEC(R.SQL_INSERT())
        Assert.True(db.Close())
        L = COfflineResponseQueue.LOAD_RESP_QUEUE_MDB(A)
        Assert.Equal(2, L.Count)
        Assert.Equal("20", L.GET_RESPONSE(1).m_szResponseCode)

        ' Saved under a day-first culture, a date keeps its day, month and seconds.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        R.m_dtDateLocated = New DateTime(2024, 3, 5, 14, 7, 30)
        L = New COfflineResponseQueue
        L.ADD_RESPONSE(R)
        Assert.True(L.SAVE_RESP_QUEUE_MDB(A))
        Threading.Thread.CurrentThread.CurrentCulture = culture
        Assert.Equal(R.m_dtDateLocated, COfflineResponseQueue.LOAD_RESP_QUEUE_MDB(A).GET_RESPONSE(1).m_dtDateLocated)
    End Sub

    ' Logged in offline from the snapshot written at exit, the user queues responses; going online
    ' checks the server, and the replay posts what the server takes with its new stages and leaves the
    ' refused one unposted.
    <Fact>
    Public Sub OfflineLoginGoesOnlineAndReplaysItsQueue()
        Dim online As AppData = m_Server.Login("admin", "Admin#1", AppData.UserType.Administrator)
        online.m_szServerHostname = "127.0.0.1" ' as STARTUP's SetConnectionInfo sets it
        online.m_szAppDataFolder = TempFolder()
        ResponseTests.LoadTickets(online)
        Assert.True(online.OFFLINE_DATA_SAVE())

        Dim login As New AppData With {.m_szAppDataFolder = online.m_szAppDataFolder}
        Dim A As AppData = login.OFFLINE_DATA_LOAD("127.0.0.1", m_Server.Port, "admin")
        Assert.NotNull(A)
        A.m_bWORK_OFFLINE = True : A.m_bInitialStartupCompleted = False
        Assert.False(A.ONLINE)
        A.m_OFFLINE_RESPONSE_QUEUE = New COfflineResponseQueue
        Dim queue = Function(nTID As Integer, szCode As String) As COfflineResponse
                        Dim DR_TKT As DataRow = ResponseTests.Ticket(A.m_DS_TicketData.Tables(0), nTID)
                        Dim R As New COfflineResponse(DR_TKT, DR_TKT.GetChildRows("RESPONSES")(0))
                        R.m_szResponseCode = szCode
                        A.m_OFFLINE_RESPONSE_QUEUE.ADD_RESPONSE(R)
                        Return R
                    End Function
        Dim R2 As COfflineResponse = queue(2, "10")
        Dim R3 As COfflineResponse = queue(3, "30")

        Using F As New FormOnline With {.m_AppData = A}
            Using t As New Timer With {.Interval = 100}
                AddHandler t.Tick, Sub()
                                       t.Stop()
                                       CType(F.Controls("btnOK"), Button).PerformClick()
                                   End Sub
                t.Start()
                Assert.Equal(DialogResult.OK, F.ShowDialog())
            End Using
        End Using
        Assert.False(A.WORK_OFFLINE)

        Using F As New FormPostOfflineResponseProcess With {.m_AppData = A}
            ResponseTests.RunDialog(F)
        End Using
        Assert.True(R2.m_bPOSTED)
        Assert.Equal("CT", R2.m_szPOST_TS_Stage)
        Assert.Equal("CT", R2.m_szPOST_TR_Stage)
        Assert.False(R3.m_bPOSTED)
        Dim szError As String = ""
        Dim ds As DataSet = A.LANLETRA_GetDataSet("SELECT [stage] FROM [Ticket_Status] WHERE [cid]=1001 AND [tid]=2", False, szError)
        Assert.Equal("CT", ds.Tables(0).Rows(0)("stage"))
    End Sub

End Class
