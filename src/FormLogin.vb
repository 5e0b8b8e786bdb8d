''' <summary>
''' The login dialog STARTUP.Main shows when no login came on the command line. The servers and the
''' account last used come from WebTMS.INI. OK checks the account against the server before the
''' dialog closes; Work Offline loads the snapshot saved for the server and account; Cancel ends the
''' program.
''' </summary>
Public Class FormLogin

    Public m_AppData As AppData = Nothing
    Public m_bOFFLINE As Boolean = False
    Public m_LanletraHostInfo As New LanletraHostInfo
    Public m_AppData_OFFLINE As AppData = Nothing

    Private m_DefaultServers As New ArrayList

    Private Sub FormLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim szAccount As String = String.Empty
        m_AppData.LANLETRA_INI_LoadDefaults(m_DefaultServers, szAccount)
        For Each szServer As String In m_DefaultServers
            cboServer.Items.Add(szServer)
        Next
        If cboServer.Items.Count > 0 Then cboServer.SelectedIndex = 0
        txtAccount.Text = szAccount
        If szAccount.Length > 0 Then Me.ActiveControl = txtPassword
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, btnOffline.Click
        Dim szError As String = String.Empty
        Me.Cursor = Cursors.WaitCursor
        Dim bResult As Boolean = If(sender Is btnOffline, LOGIN_OFFLINE(szError), LOGIN_ONLINE(szError))
        Me.Cursor = Cursors.Default
        If bResult Then
            Me.DialogResult = DialogResult.OK
        Else
            MsgBox(szError, MsgBoxStyle.Exclamation, "WebTMS Login")
        End If
    End Sub

    ''' <summary>
    ''' Checks the account and password against the server with the "time" request, the one every
    ''' account may send. On success the connection goes into m_LanletraHostInfo and m_AppData, and
    ''' the server and account are saved as the defaults in WebTMS.INI.
    ''' </summary>
    Public Function LOGIN_ONLINE(ByRef szError As String) As Boolean
        Dim szHost As String = String.Empty
        Dim nPort As Integer
        If Not CHECK_FIELDS(szHost, nPort, szError) Then Return False

        Dim szAccount As String = txtAccount.Text.Trim()
        Dim theLanletra As New Lanletra(szHost, CShort(nPort), szAccount, txtPassword.Text)
        Dim szReply As String = theLanletra.GetCommand("time", False)
        If szReply.Length < 3 OrElse szReply.StartsWith("ERR") Then
            szError = String.Format("Unable to log in to {0}:{1}{1}{2}", cboServer.Text.Trim(), vbCrLf, szReply)
            Return False
        End If

        With m_LanletraHostInfo
            .m_szLanletra_Host = szHost
            .m_nLanletra_Port = nPort
            .m_szLanletra_USER = szAccount
            .m_szLanletra_PASS = txtPassword.Text
        End With
        m_AppData.SetConnectionInfo(szHost, m_LanletraHostInfo)
        m_AppData.LANLETRA_INI_SaveDefaults(szHost, m_DefaultServers, szAccount)
        Return True
    End Function

    ''' <summary>
    ''' Finds the snapshot saved for the server and account among those OFFLINE_DATA_FIND lists and
    ''' loads it into m_AppData_OFFLINE. The password must be the one saved with it.
    ''' </summary>
    Public Function LOGIN_OFFLINE(ByRef szError As String) As Boolean
        Dim szHost As String = String.Empty
        Dim nPort As Integer
        If Not CHECK_FIELDS(szHost, nPort, szError) Then Return False

        Dim szAccount As String = txtAccount.Text.Trim()
        Dim szServerSpec As String = szHost
        If nPort <> 80 Then szServerSpec = String.Format("{0}:{1}", szHost, nPort)

        Dim arrFilenames As New ArrayList
        Dim bFound As Boolean = False
        m_AppData.OFFLINE_DATA_FIND(arrFilenames)
        For Each szFilename As String In arrFilenames
            Dim szFileServer As String = String.Empty
            Dim szFileAccount As String = String.Empty
            If CMUtility.ValidateOfflineFilename(szFilename, szFileServer, szFileAccount) Then
                If String.Compare(szFileServer, szServerSpec, True) = 0 AndAlso String.Compare(szFileAccount, szAccount.Replace(" ", "_"), True) = 0 Then bFound = True
            End If
        Next
        If Not bFound Then
            szError = String.Format("No offline data is saved for {0} on {1}.", szAccount, cboServer.Text.Trim())
            Return False
        End If

        Dim objOffline As AppData = m_AppData.OFFLINE_DATA_LOAD(szHost, nPort, szAccount)
        If objOffline Is Nothing Then
            szError = String.Format("The offline data for {0} on {1} could not be loaded.", szAccount, cboServer.Text.Trim())
            Return False
        End If
        If objOffline.ServerPassword <> txtPassword.Text Then
            objOffline.Dispose()
            szError = "Invalid account or password."
            Return False
        End If

        m_AppData_OFFLINE = objOffline
        m_bOFFLINE = True
        Return True
    End Function

    ''' <summary>
    ''' Refuses an empty field, and a server that is not host or host:port (the port must fit the
    ''' Short that Lanletra keeps it in). Port 80 when none is given.
    ''' </summary>
    Private Function CHECK_FIELDS(ByRef szHost As String, ByRef nPort As Integer, ByRef szError As String) As Boolean
        Dim szServer As String = cboServer.Text.Trim()
        If szServer.Length = 0 Then
            szError = "Please enter the server."
            Me.ActiveControl = cboServer
            Return False
        End If

        szHost = szServer
        nPort = 80
        Dim n As Integer = szServer.LastIndexOf(":"c)
        If n >= 0 Then
            szHost = szServer.Substring(0, n)
            If Not Integer.TryParse(szServer.Substring(n + 1), nPort) OrElse nPort <= 0 OrElse nPort > Short.MaxValue Then szHost = String.Empty
        End If
        If szHost.Length = 0 Then
            szError = "The server must be given as host or host:port."
            Me.ActiveControl = cboServer
            Return False
        End If

        If txtAccount.Text.Trim().Length = 0 Then
            szError = "Please enter your account."
            Me.ActiveControl = txtAccount
            Return False
        End If
        If txtPassword.Text.Length = 0 Then
            szError = "Please enter your password."
            Me.ActiveControl = txtPassword
            Return False
        End If
        Return True
    End Function

End Class
