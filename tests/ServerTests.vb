Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

' The client's server jobs (login, startup load, refresh, procedure calls, map queries) through its own
' classes against the Lanletra stand-in in stubs/LanletraServer, started on a free loopback port with a
' fresh database made from its schema and seed.
Public Class LanletraServerFixture
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly m_Process As Process
    Private ReadOnly m_szDb As String

    Public Sub New()
        Dim root As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While root IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(root.FullName, "stubs", "LanletraServer"))
            root = root.Parent
        End While
        If root Is Nothing Then Throw New DirectoryNotFoundException("stubs/LanletraServer not found above " & AppDomain.CurrentDomain.BaseDirectory)
        Dim szDll As String = Path.Combine(root.FullName, "stubs", "LanletraServer", "bin", "Debug", "net10.0", "LanletraServer.dll")
        If Not File.Exists(szDll) Then Throw New FileNotFoundException("Build stubs/LanletraServer first", szDll)

        ' The client keeps its port in a Short, so the port is a free one below 32768.
        Dim rnd As New Random()
        Do
            Port = rnd.Next(20000, 32000)
            Try
                Dim free As New TcpListener(IPAddress.Loopback, Port)
                free.Start()
                free.Stop()
                Exit Do
            Catch ex As SocketException
            End Try
        Loop
        m_szDb = Path.Combine(Path.GetTempPath(), "lanletra-test-" & Guid.NewGuid().ToString("N") & ".sqlite")

        Dim psi As New ProcessStartInfo("dotnet", String.Format("""{0}"" --port {1} --db ""{2}""", szDll, Port, m_szDb))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        m_Process = Process.Start(psi)
        m_Process.BeginOutputReadLine()
        m_Process.BeginErrorReadLine()

        Dim until As DateTime = DateTime.Now.AddSeconds(60)
        Do
            Try
                Using wc As New WebClient()
                    wc.DownloadString(String.Format("http://127.0.0.1:{0}/Parsley", Port))
                End Using
                Exit Do
            Catch ex As WebException
                If m_Process.HasExited OrElse DateTime.Now > until Then Throw New InvalidOperationException("The Lanletra stand-in did not start", ex)
                Threading.Thread.Sleep(250)
            End Try
        Loop
    End Sub

    ''' <summary>An AppData connected to the stand-in as the given account, with the customer id the client asks for.</summary>
    Public Function Connect(ByVal szAccount As String, ByVal szPassword As String) As AppData
        Dim A As New AppData()
        A.SetConnectionInfo("127.0.0.1", Port, szAccount, szPassword, "")
        A.ONLINE = True
        Dim szError As String = ""
        A.CID = New Lanletra("127.0.0.1", CShort(Port), szAccount, szPassword).GetCustomerID(szError)
        Return A
    End Function

    ''' <summary>Connect, then the startup load the client runs before its main window.</summary>
    Public Function Login(ByVal szAccount As String, ByVal szPassword As String, ByVal nType As AppData.UserType) As AppData
        Dim A As AppData = Connect(szAccount, szPassword)
        Dim szError As String = ""
        Dim ds As DataSet = A.LANLETRA_GetDataSet(A.GET_STARTUP_SQL(), False, szError)
        Assert.True(ds IsNot Nothing, szError)
        Assert.True(A.LOAD_STARTUP_DATA(ds), A.m_szLastError)
        A.m_UserType = nType
        Return A
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not m_Process.HasExited Then m_Process.Kill()
            m_Process.WaitForExit(5000)
        Catch
        End Try
        Try
            File.Delete(m_szDb)
        Catch
        End Try
    End Sub
End Class

Public Class ServerTests
    Implements IClassFixture(Of LanletraServerFixture)

    Private ReadOnly m_Server As LanletraServerFixture

    Public Sub New(ByVal server As LanletraServerFixture)
        m_Server = server
    End Sub

    ' Login asks the server for the account's customer; a wrong password gets the server's error and -1.
    <Fact>
    Public Sub LoginFindsTheCustomerAndRefusesAWrongPassword()
        Dim szError As String = ""
        Assert.Equal(1001, New Lanletra("127.0.0.1", CShort(m_Server.Port), "admin", "Admin#1").GetCustomerID(szError))

        Assert.Equal(-1, New Lanletra("127.0.0.1", CShort(m_Server.Port), "admin", "wrong").GetCustomerID(szError))
        Assert.StartsWith("ERR - Invalid account or password", szError)
    End Sub

    ' The startup batch gives its 21 tables and loads the user, options, centers and lookups.
    <Fact>
    Public Sub StartupBatchLoads()
        Dim A As AppData = m_Server.Login("admin", "Admin#1", AppData.UserType.Administrator)
        Assert.Equal("admin", A.m_USER.m_account)
        Assert.Equal("Admin#1", A.m_USER.m_password)
        Assert.Equal("COUNTY WIDE", A.CUSTOMER_OPTION_GET(CustomerOptionEnum.DEFAULT_LOCAL_AREA_NAME))
        Assert.Equal("1", A.USER_OPTION_GET(UserOptionEnum.STARTUP_VIEW))
        Assert.Equal(1, A.m_DATA_COUNTIES.Count)
        Assert.Equal(3, A.m_DATA_CUSTOMER_LOCAL_AREAS.Count)
    End Sub

    ' The refresh is 5 tables for a locator (his own tickets) and 6 for the others (all open tickets and
    ' the locator workload); the client relates tickets, status and responses by tid.
    <Theory>
    <InlineData("locator1", "Loc#3", AppData.UserType.Locator, 5, 1)>
    <InlineData("operator", "Oper#2", AppData.UserType.Operator, 6, 4)>
    Public Sub RefreshLoadsTheUsersTickets(ByVal szAccount As String, ByVal szPassword As String, ByVal nType As AppData.UserType, ByVal nTables As Integer, ByVal nTickets As Integer)
        Dim A As AppData = m_Server.Login(szAccount, szPassword, nType)
        Dim szError As String = ""
        Dim ds As DataSet = A.LANLETRA_GetDataSet(A.GET_REFRESH_SQL(), True, szError)
        Assert.True(ds IsNot Nothing, szError)
        Assert.Equal(nTables, ds.Tables.Count)
        Assert.True(A.LOAD_REFRESH_DATA(ds), A.m_szLastError)
        Assert.Equal(nTickets, A.m_DS_TicketData.Tables(0).Rows.Count)
        Assert.Equal(2, A.m_DATA_MSG.Count)
    End Sub

    ' WTM_EXEC runs a procedure and reads its result code: insert returns the new id, a duplicate is
    ' refused with the server's text, update and delete succeed, and the change is seen by a new query.
    <Fact>
    Public Sub ProcedureInsertUpdateDeleteRoundTrip()
        Dim A As AppData = m_Server.Login("admin", "Admin#1", AppData.UserType.Administrator)
        Dim RC As New CCustomer_ResponseCodes()
        RC.m_cid = A.CID : RC.m_response_code = "50" : RC.m_description = "ON HOLD" : RC.m_completes = False
        Dim szLogin As String = A.ServerUsername
        Dim nId As Integer = 0
        Dim szError As String = ""

        Assert.True(A.WTM_EXEC_RET_ID(String.Format("EXEC WTM_CustomerResponseCodes_INSERT {0}, '{1}', {2}", A.CID, szLogin, RC.GET_SQL_VALUES_FOR_INSERT), False, "Adding", Nothing, nId, szError), szError)
        Assert.True(nId > 0)
        RC.m_id = nId
        Assert.False(A.WTM_EXEC_RET_ID(String.Format("EXEC WTM_CustomerResponseCodes_INSERT {0}, '{1}', {2}", A.CID, szLogin, RC.GET_SQL_VALUES_FOR_INSERT), False, "Adding", Nothing, nId, szError))
        Assert.Contains("already exists", szError)

        RC.m_description = "WAITING"
        Assert.True(A.WTM_EXEC(String.Format("EXEC WTM_CustomerResponseCodes_UPDATE {0}, '{1}', {2}", A.CID, szLogin, RC.GET_SQL_VALUES_FOR_UPDATE), False, "Updating", Nothing, szError), szError)
        Dim ds As DataSet = A.LANLETRA_GetDataSet(String.Format("SELECT * FROM [Customer_ResponseCodes] WHERE [cid] = {0} AND [id] = {1}", A.CID, nId), False, szError)
        Assert.Equal("WAITING", CStr(ds.Tables(0).Rows(0)("description")))

        Assert.True(A.WTM_EXEC(String.Format("EXEC WTM_CustomerResponseCodes_DELETE {0}, '{1}', {2}", A.CID, szLogin, RC.GET_SQL_VALUES_FOR_DELETE), False, "Deleting", Nothing, szError), szError)
        ds = A.LANLETRA_GetDataSet(String.Format("SELECT * FROM [Customer_ResponseCodes] WHERE [cid] = {0} AND [id] = {1}", A.CID, nId), False, szError)
        Assert.Equal(0, ds.Tables(0).Rows.Count)
    End Sub

    ' Street search returns each segment with its label and coordinates; the quick map zoom gives a
    ' picture of the box's size and bounds around the centre.
    <Fact>
    Public Sub MapSearchAndZoom()
        Dim A As AppData = m_Server.Connect("admin", "Admin#1")
        Dim szReply As String = A.LANLETRA_GetCommand("QMBulk;searchshapes;CO;PINE RIDGE;roads;fullname:fraddl:toaddl:fraddr:toaddr;fullname='Main St';True")
        Dim records() As String = szReply.Split(";"c)
        Assert.Equal("OK", records(0))
        Assert.Equal(3, records.Length)
        Assert.StartsWith("Main St:Main St:100:198:101:199,", records(1))

        Using box As New PictureBox()
            box.Width = 400 : box.Height = 300
            Dim coords As New PolyMap.MapCoordinates()
            Assert.Equal("OK", A.LANLETRA_QuickMapZoom("CO", "PINE RIDGE", 39.1, -105.0, "2000", box, coords))
            Assert.Equal(New Size(400, 300), box.Image.Size)
            Assert.True(coords.Top > 39.1 AndAlso coords.Bottom < 39.1 AndAlso coords.Left < -105.0 AndAlso coords.Right > -105.0)
        End Using
    End Sub

End Class
