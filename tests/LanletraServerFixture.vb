Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

' The Lanletra stand-in in stubs/LanletraServer, started for a test class on a free loopback port with
' a fresh database made from its schema and seed.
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
