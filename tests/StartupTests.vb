Imports System.Diagnostics
Imports System.IO

' The start of the program against the Lanletra stand-in: the login dialog, the login handed over on
' the command line, the startup load for each group and the version check that offers live update.
Public Class StartupTests
    Implements IClassFixture(Of LanletraServerFixture)

    Private ReadOnly m_Server As LanletraServerFixture

    Public Sub New(ByVal server As LanletraServerFixture)
        m_Server = server
    End Sub

    Private Function NewLoginForm(ByVal szServer As String, ByVal szAccount As String, ByVal szPassword As String) As FormLogin
        Dim dlg As New FormLogin()
        dlg.m_AppData = New AppData()
        dlg.Controls.Find("cboServer", True)(0).Text = szServer
        dlg.Controls.Find("txtAccount", True)(0).Text = szAccount
        dlg.Controls.Find("txtPassword", True)(0).Text = szPassword
        Return dlg
    End Function

    ''' <summary>Runs the startup load the way STARTUP.Main does, through StartupForm.</summary>
    Private Function RunStartup(ByVal nPort As Integer, ByVal szAccount As String, ByVal szPassword As String, ByRef A As AppData) As Boolean
        A = New AppData()
        A.m_STARTUP_INFO = New WebTMS_StartupInfo()
        Dim host As New LanletraHostInfo
        host.m_szLanletra_Host = "127.0.0.1"
        host.m_nLanletra_Port = nPort
        host.m_szLanletra_USER = szAccount
        host.m_szLanletra_PASS = szPassword
        A.SetConnectionInfo(host.m_szLanletra_Host, host)
        Dim frm As New StartupForm()
        frm.m_AppData = A
        frm.m_bDoParsley = True
        frm.ShowDialog()
        Return frm.m_bSuccess
    End Function

    Private Function LoginCount(ByVal szAccount As String) As Integer
        Dim szError As String = ""
        Dim ds As DataSet = m_Server.Connect("admin", "Admin#1").LANLETRA_GetDataSet("SELECT COUNT(*) AS n FROM Login_Log WHERE account = '" & szAccount & "'", False, szError)
        Assert.True(ds IsNot Nothing, szError)
        Return CInt(ds.Tables(0).Rows(0)("n"))
    End Function

    ' OK asks the server before the dialog closes: the right password connects and saves the
    ' defaults, a wrong one gets the server's refusal, and an empty field never reaches the server.
    <Fact>
    Public Sub LoginDialogChecksTheAccountOnTheServer()
        Dim szServer As String = "127.0.0.1:" & m_Server.Port
        Dim szError As String = ""

        Dim dlg As FormLogin = NewLoginForm(szServer, "operator", "Oper#2")
        Assert.True(dlg.LOGIN_ONLINE(szError), szError)
        Assert.Equal(m_Server.Port, dlg.m_LanletraHostInfo.m_nLanletra_Port)
        Assert.Equal("operator", dlg.m_AppData.ServerUsername)
        Dim servers As New ArrayList
        Dim szAccount As String = ""
        Lanletra.INI_LoadDefaults(servers, szAccount)
        Assert.Equal(szServer, servers(0))
        Assert.Equal("operator", szAccount)

        dlg = NewLoginForm(szServer, "operator", "wrong")
        Assert.False(dlg.LOGIN_ONLINE(szError))
        Assert.Contains("ERR - Invalid account or password", szError)

        dlg = NewLoginForm(szServer, "operator", "")
        Assert.False(dlg.LOGIN_ONLINE(szError))
        Assert.Equal("Please enter your password.", szError)
        dlg = NewLoginForm("127.0.0.1:99999", "operator", "Oper#2")
        Assert.False(dlg.LOGIN_ONLINE(szError))
        Assert.Equal("The server must be given as host or host:port.", szError)
    End Sub

    ' Work Offline loads the snapshot saved for that server and account, and says so when there is none.
    <Fact>
    Public Sub WorkOfflineLoadsTheSavedSnapshot()
        Dim szServer As String = "127.0.0.1:" & m_Server.Port
        Dim szError As String = ""
        Dim dlg As FormLogin = NewLoginForm(szServer, "locator1", "Loc#3")
        Assert.False(dlg.LOGIN_OFFLINE(szError))
        Assert.StartsWith("No offline data is saved", szError)

        Dim A As AppData = m_Server.Login("locator1", "Loc#3", AppData.UserType.Locator)
        A.m_szServerHostname = "127.0.0.1"
        Dim szFile As String = A.OFFLINE_DATA_FILENAME("127.0.0.1", m_Server.Port, "locator1")
        Try
            Assert.True(A.OFFLINE_DATA_SAVE())
            Assert.True(dlg.LOGIN_OFFLINE(szError), szError)
            Assert.True(dlg.m_bOFFLINE)
            Assert.Equal("locator1", dlg.m_AppData_OFFLINE.m_USER.m_account)

            dlg = NewLoginForm(szServer, "locator1", "wrong")
            Assert.False(dlg.LOGIN_OFFLINE(szError))
        Finally
            File.Delete(szFile)
        End Try
    End Sub

    ' A login handed over on the command line skips the dialog and logs in (after the /Parsley clock
    ' check); one more than 120 hours old is refused before anything reaches the server.
    <Fact>
    Public Sub CommandLineLoginStartsWithoutTheDialog()
        Dim nStale As Integer = LoginCount("locator2")
        Dim nGood As Integer = LoginCount("operator")
        Dim szHome As String = Path.Combine(Path.GetTempPath(), "webtms-cmdline-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(szHome)
        Dim stale As Process = StartWebTMS(szHome, "locator2", "Loc#4", DateTime.Now.AddHours(-121))
        Dim good As Process = StartWebTMS(szHome, "operator", "Oper#2", DateTime.Now)
        Try
            Dim tUntil As DateTime = DateTime.Now.AddSeconds(90)
            While LoginCount("operator") = nGood AndAlso DateTime.Now < tUntil AndAlso Not good.HasExited
                Threading.Thread.Sleep(500)
            End While
            Assert.Equal(nGood + 1, LoginCount("operator"))
            Threading.Thread.Sleep(2000)
            Assert.Equal(nStale, LoginCount("locator2"))
            Assert.False(stale.HasExited)
        Finally
            For Each p As Process In New Process() {stale, good}
                If Not p.HasExited Then p.Kill()
                p.WaitForExit(5000)
            Next
            Directory.Delete(szHome, True)
        End Try
    End Sub

    ''' <summary>WebTMS.exe with a web-launch argument: salt + Crypto.f of "host,port,account,password,time,program", in hex.</summary>
    Private Function StartWebTMS(ByVal szHome As String, ByVal szAccount As String, ByVal szPassword As String, ByVal tLogin As DateTime) As Process
        Dim szSalt As String = Crypto.Password(6)
        Dim szData As String = String.Join(",", New String() {"127.0.0.1", m_Server.Port.ToString(), szAccount, szPassword, tLogin.ToString(), "WebTMS.exe"})
        Dim szArg As String = String.Format("http://127.0.0.1:{0}/LanletraWeb/WebTMS.exe?{1}#", m_Server.Port, Crypto.HexEncode(szSalt & Crypto.f(szSalt, True, szData)))
        Dim psi As New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}""", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WebTMS.exe"), szArg))
        psi.UseShellExecute = False
        psi.WorkingDirectory = szHome
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("XDG_DATA_HOME") = szHome
        Return Process.Start(psi)
    End Function

    ' The startup load runs to a loaded AppData for each group, with the server's program version.
    <Theory>
    <InlineData("admin", "Admin#1", AppData.UserType.Administrator)>
    <InlineData("operator", "Oper#2", AppData.UserType.Operator)>
    <InlineData("locator1", "Loc#3", AppData.UserType.Locator)>
    Public Sub StartupLoadReachesEachGroup(ByVal szAccount As String, ByVal szPassword As String, ByVal nType As AppData.UserType)
        Dim A As AppData = Nothing
        Assert.True(RunStartup(m_Server.Port, szAccount, szPassword, A), A.m_szLastError)
        Assert.Equal(nType, A.m_UserType)
        Assert.Equal(szAccount, A.m_USER.m_account)
        Assert.Equal(1001, A.CID)
        Assert.True(A.m_DS_TicketData.Tables(0).Rows.Count > 0)
        Assert.Equal(GetType(AppData).Assembly.GetName().Version.ToString(), A.m_STARTUP_INFO.ApplicationVersionOnServer)
        Assert.False(A.UpdatedVersion)
    End Sub

    ' A refused login, a group the program doesn't know and a server that isn't there each stop the
    ' load with the program's own error text.
    <Fact>
    Public Sub StartupLoadStopsWithTheErrorText()
        Dim A As AppData = Nothing
        Assert.False(RunStartup(m_Server.Port, "operator", "wrong", A))
        Assert.Contains("ERR - Invalid account or password", A.m_szLastError)

        Dim szError As String = ""
        Dim U As New CUsers()
        U.m_cid = 1001 : U.m_account = "guest1" : U.m_password = "Guest#5" : U.m_ingroup = "Guest" : U.m_allowed = True
        Dim ds As DataSet = m_Server.Connect("admin", "Admin#1").LANLETRA_GetDataSet(String.Format("EXEC WTM_Users_INSERT 1001, 'admin', {0}, ''", U.GET_SQL_VALUES_FOR_INSERT()), False, szError)
        Assert.True(ds IsNot Nothing, szError)
        Assert.False(RunStartup(m_Server.Port, "guest1", "Guest#5", A))
        Assert.Equal("Invalid Account Type for this application.", A.m_szLastError)

        ' A port nothing listens on (below 32768, for the client's Short).
        Dim nPort As Integer = m_Server.Port
        Do
            nPort = (nPort + 1) Mod 32768
            Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, nPort)
            Try
                free.Start()
                free.Stop()
                Exit Do
            Catch ex As Net.Sockets.SocketException
            End Try
        Loop
        Assert.False(RunStartup(nPort, "operator", "Oper#2", A))
        Assert.StartsWith("Error Connecting To Server", A.m_szLastError)
    End Sub

    ' Live update is offered when the server's program differs from this one, and forced when the
    ' server's minimum version (or, with none set, the server's version) is newer than this one.
    <Fact>
    Public Sub VersionCheckDecidesOnLiveUpdate()
        Dim v As Version = GetType(AppData).Assembly.GetName().Version
        Dim szNewer As String = New Version(v.Major, v.Minor, v.Build, v.Revision + 1).ToString()
        Dim A As New AppData()
        A.m_STARTUP_INFO = New WebTMS_StartupInfo()
        ' No version from the server: no live update.
        Assert.False(A.UpdatedVersion)

        A.m_STARTUP_INFO.ApplicationVersionOnServer = v.ToString()
        Assert.False(A.UpdatedVersion)
        Assert.False(A.UpdateRequired)

        A.m_STARTUP_INFO.ApplicationVersionOnServer = szNewer
        Assert.True(A.UpdatedVersion)
        Assert.True(A.UpdateRequired)

        Assert.True(A.LOAD_LANLETRA_INI("webtms_client_min_version=1.0.0.0"))
        Assert.False(A.UpdateRequired)
        Assert.True(A.LOAD_LANLETRA_INI("webtms_client_min_version=" & szNewer))
        A.m_STARTUP_INFO.ApplicationVersionOnServer = v.ToString()
        Assert.False(A.UpdatedVersion)
        Assert.True(A.UpdateRequired)
    End Sub

End Class
