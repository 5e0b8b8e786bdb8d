Option Explicit On

Imports System.Windows.Forms
Imports System.Net
Imports System.IO
Imports System.Xml
Imports System.Data
Imports System.Threading
Imports System.Text

''' <summary>
''' Holds the connection and login state for a desktop program that talks to an HTTP application
''' server, and builds every request from it: current host and port, an optional Server A/B pair,
''' account, password and login time. A session starts through LiveUpdate (config file, server
''' choice, clock check, logon, self-update) or LoginFromWeb (values taken from the launch command
''' line); both check the server clock with Parsley, and logging by ProgramLog comes after the logon
''' is confirmed. Afterwards the request methods each check credential age if validate_login_time is
''' set, show a wait cursor, use a new WebClient, inflate deflate replies and turn "ERR" replies
''' into exceptions or returned text. Every connection failure goes through GeminiAsk, which may
''' retry or swap m_web_host and m_web_port to the other server in the middle of a call. The fields
''' are therefore shared, changing state rather than fixed settings.
''' </summary>
<Serializable()> Public Class LanletraCommands
    Private m_account As String
    Private m_password As String
    ''' <summary>
    ''' Host and port that every request URL is built from; LiveUpdate, LoginFromWeb, the
    ''' constructor and GeminiAsk all overwrite them, so they hold whichever server was chosen most
    ''' recently.
    ''' </summary>
    Private m_web_host As String
    Private m_web_port As Short
    ''' <summary>
    ''' Optional alternate servers read from the .ini file. GeminiAsk offers a switch only when both
    ''' hosts are not Nothing, and a switch copies the matching port into m_web_port along with the
    ''' host.
    ''' </summary>
    Private m_web_hostA As String
    Private m_web_portA As Short
    Private m_web_hostB As String
    Private m_web_portB As Short
    ''' <summary>
    ''' Start of the session; each age check counts the hours from this value to Now and compares
    ''' the count with m_max_login_hours.
    ''' </summary>
    Private m_login_time As DateTime
    Private m_web_name As String
    ''' <summary>
    ''' Base URL with scheme, host, port and a relative path ending in '/'. GetNap and
    ''' GetNapByteArray put it directly in front of their napUrl, so it has to be set (LiveUpdate
    ''' does this) before those calls.
    ''' </summary>
    Private m_web_path As String
    ''' <summary>
    ''' Server folder of the application, starting and ending with '/', e.g. '/newtinweb/'; download
    ''' URLs and the getver command are built from it.
    ''' </summary>
    Private m_relative_path As String
    ''' <summary>
    ''' Credential lifetime in hours. A check fails once DateDiff in hours reaches this value, so
    ''' the default of 120 allows five days.
    ''' </summary>
    Private m_max_login_hours As Integer = 120
    ''' <summary>
    ''' When True, Parsley and the request methods add a "Proxy" request header. The map image fetch
    ''' clears its headers first, and the update downloads never add the header.
    ''' </summary>
    Private m_proxy As Boolean = False
    ''' <summary>
    ''' When True, each request method first checks credential age and ends the process with a
    ''' message once the login has expired. ReadLoginFromWeb checks the age whatever this flag says.
    ''' </summary>
    Private m_bValidate_login_time As Boolean = False

    ''' <summary>
    ''' SetProxy gives this object the Parsley URL of the current server.
    ''' </summary>
    Public GetProxy As New clsGetProxy

    Property validate_login_time() As Boolean
        Set(ByVal Value As Boolean)
            m_bValidate_login_time = Value
        End Set

        Get
            Return m_bValidate_login_time
        End Get
    End Property

    Property account() As String
        Set(ByVal Value As String)
            m_account = Value
        End Set

        Get
            account = m_account
        End Get
    End Property

    Property password() As String
        Set(ByVal Value As String)
            m_password = Value
        End Set

        Get
            password = m_password
        End Get
    End Property

    Property web_host() As String
        Set(ByVal Value As String)
            m_web_host = Value
        End Set

        Get
            web_host = m_web_host
        End Get
    End Property

    Property web_port() As Short
        Set(ByVal Value As Short)
            m_web_port = Value
        End Set

        Get
            web_port = m_web_port
        End Get
    End Property

    Property web_hostA() As String
        Set(ByVal Value As String)
            m_web_hostA = Value
        End Set

        Get
            web_hostA = m_web_hostA
        End Get
    End Property

    Property web_portA() As Short
        Set(ByVal Value As Short)
            m_web_portA = Value
        End Set

        Get
            web_portA = m_web_portA
        End Get
    End Property

    Property web_hostB() As String
        Set(ByVal Value As String)
            m_web_hostB = Value
        End Set

        Get
            web_hostB = m_web_hostB
        End Get
    End Property

    Property web_portB() As Short
        Set(ByVal Value As Short)
            m_web_portB = Value
        End Set

        Get
            web_portB = m_web_portB
        End Get
    End Property

    Property login_time() As DateTime
        Set(ByVal Value As DateTime)
            m_login_time = Value
        End Set

        Get
            Return m_login_time
        End Get
    End Property

    Property web_name() As String
        Set(ByVal Value As String)
            m_web_name = Value
        End Set

        Get
            web_name = m_web_name
        End Get
    End Property

    Property web_path() As String
        Set(ByVal Value As String)
            m_web_path = Value
        End Set

        Get
            web_path = m_web_path
        End Get
    End Property

    Property relative_path() As String
        Set(ByVal Value As String)
            m_relative_path = Value
        End Set

        Get
            relative_path = m_relative_path
        End Get
    End Property

    Property max_login_hours() As Integer
        Set(ByVal Value As Integer)
            m_max_login_hours = Value
        End Set

        Get
            max_login_hours = m_max_login_hours
        End Get
    End Property

    Property proxy() As Boolean
        Set(ByVal Value As Boolean)
            m_proxy = Value
        End Set

        Get
            proxy = m_proxy
        End Get
    End Property

    ''' <summary>
    ''' The getter has no body, so it returns Nothing. The property's name matches its type, so
    ''' Cursor.Current in the methods below still resolves to the shared Windows Forms property.
    ''' </summary>
    Public Overloads ReadOnly Property Cursor() As Cursor
        Get
        End Get
    End Property

#Region "Class Objects"
    ''' <summary>
    ''' Leaves every field at its default. Callers must set the properties, or run LiveUpdate or
    ''' LoginFromWeb, before any request has a host to go to.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets server, credentials and login time directly, with no config file or command line. The
    ''' A/B pair stays Nothing, so GeminiAsk offers no failover unless web_hostA and web_hostB are
    ''' set afterwards.
    ''' </summary>
    Public Sub New(ByVal web_host As String, ByVal web_port As Short, ByVal account As String, ByVal password As String, ByVal logintime As DateTime)
        m_web_host = web_host
        m_web_port = web_port
        m_account = account
        m_password = password
        m_login_time = logintime
        m_proxy = False
    End Sub
#End Region

#Region "Login from Web"
    ''' <summary>
    ''' Hands the current account and password to local clients on the loopback port that LiveUpdate
    ''' reads from. It first waits until the account or the password is set. It then retries Start
    ''' once a second until the port can be bound. After that it answers each connection with
    ''' "account;password" in ASCII and closes it. The accept loop has no exit, so the method runs
    ''' for as long as its thread does.
    ''' </summary>
    Private Sub AutoLogon()
        Dim sAccount As Object
        Dim sPassword As Object
        Dim lServer As System.Net.Sockets.TcpListener
        Dim lSocket As System.Net.Sockets.Socket
        Dim bData() As Byte
        Dim e As Exception

        lServer = New System.Net.Sockets.TcpListener(System.Net.IPAddress.Parse("127.0.0.1"), 56466)

        Do
            ' The loop continues while both values are Nothing; setting either one ends the wait.
            If m_account Is Nothing And m_password Is Nothing Then
                Thread.Sleep(1000)
            Else
                Exit Do
            End If
        Loop

        Do
            Try
                ' Start throws while another process holds the port; waiting a second and retrying
                ' keeps trying until the port is free.
                lServer.Start()
                Exit Do
            Catch e
                Thread.Sleep(1000)
            End Try
        Loop

        Do
            Try
                lSocket = lServer.AcceptSocket

                ' Same layout that LiveUpdate parses: account and password split on ';', with the
                ' account trimmed and NUL characters removed from the password.
                bData = System.Text.Encoding.ASCII.GetBytes(m_account & ";" & m_password)
                lSocket.Send(bData)
                lSocket.Close()
            Catch e
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Must run after host and port are final, because the URL is built from them at call time. A
    ''' failure only shows a message box, so start-up goes on to the clock check either way.
    ''' </summary>
    Public Sub SetProxy()
        Dim e As Exception

        Try
            GetProxy.GetDynamicProxy(String.Format("http://{0}:{1}/Parsley", m_web_host, m_web_port), True)
        Catch e
            MsgBox("Error while retrieving proxy settings: " & e.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the web launch on the command line into this object's host, port, account, password,
    ''' login time and program: "OK", or the ERR text for credentials too old or made for another
    ''' program. A command line that isn't a web launch throws.
    ''' </summary>
    Public Function ReadLoginFromWeb(Optional ByVal AppName As String = "") As String
        Dim sLogin() As String
        Dim sData As String
        Dim sAccount As String
        Dim sWebMap() As String

        sWebMap = Environment.GetCommandLineArgs

        sLogin = Split(sWebMap(1), "?")
        sLogin = Split(sLogin(1), "#")

        ' The payload goes through Crypto.HexToAsc. Its first six characters are then passed to
        ' Crypto.f with False as the first argument and the rest as the body. This is the same
        ' key-plus-body layout that the request methods build with True.
        sData = Crypto.HexToAsc(sLogin(0))
        sData = Crypto.f(sData.Substring(0, 6), False, sData.Substring(6))

        ' Six comma-separated fields are expected: host, port, account, password, login time,
        ' program name. Fewer fields throw IndexOutOfRangeException, and a bad port or date throws
        ' from CShort or DateTime.Parse. A comma inside any value moves every later field along by
        ' one.
        sWebMap = sData.Split(",")

        m_web_host = sWebMap(0)
        m_web_port = CShort(sWebMap(1))
        m_account = sWebMap(2)
        m_password = sWebMap(3)
        m_login_time = DateTime.Parse(sWebMap(4))
        m_web_name = sWebMap(5)

        If DateDiff(DateInterval.Hour, m_login_time, Now) >= m_max_login_hours Then
            Return "ERR - Login credentials are more than " & m_max_login_hours & " hours old, log in again!"
        End If


        ' The credentials pass if web_name equals this assembly's name plus '.exe', or AppName
        ' plus '.exe', ignoring case. For an assembly named 'Tool', 'TOOL.EXE' passes. With
        ' AppName empty, the second test compares against '.exe' alone.
        sAccount = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name.ToString & ".exe"
        If Not sAccount.ToLower = web_name.ToLower And Not AppName.ToLower & ".exe" = web_name.ToLower Then
            Return "ERR - Login credentials are incorrect, log in again!"
        End If

        Return "OK"
    End Function

    ''' <summary>
    ''' Completes a web-launched start in a fixed order: parse and age-check the launch data, set
    ''' the proxy, compare clocks, send a "time" command to confirm the credentials, then log
    ''' program use. It returns "OK" or the first error text; clock problems end the process
    ''' instead.
    ''' </summary>
    Public Function LoginFromWeb(Optional ByVal AppName As String = "") As String
        Dim tLocal As Date
        Dim sResult As String
        Dim e As Exception

        sResult = ReadLoginFromWeb(AppName)
        If sResult <> "OK" Then Return sResult

        SetProxy()

        Try
            ' On failure Parsley returns "ERR - ..." text, which CDate cannot convert. Network
            ' failures and unreadable times therefore both land in this Catch and end the program.
            tLocal = CDate(Parsley())
        Catch e
            MsgBox("Unable to get time from server (" & m_web_host & ":" & m_web_port & "), cannot proceed!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
            Application.Exit()
            End
        End Try

        ' Both times are compared in UTC in whole minutes, and drift either way counts. For
        ' example, server 10:00 against local 10:06 is 6 minutes and ends the program.
        If Math.Abs(DateDiff(DateInterval.Minute, tLocal.ToUniversalTime(), Now.ToUniversalTime())) > 5 Then
            MsgBox("Your computer's time if off by more than 5 minutes.  You must adjust your time to match the server time which is currently " & tLocal & " before you can proceed.", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
            End
        End If

        ' GetCommand throws on a server reply that starts with ERR, because its flag defaults to
        ' True. Only transport failures come back here as "ERR - ..." text.
        sResult = GetCommand("time")
        ' A reply shorter than three characters, such as an empty one, is also returned as a
        ' failure rather than "OK".
        If sResult.Length < 3 OrElse sResult.Substring(0, 3).ToUpper() = "ERR" Then
            Return sResult
        End If

        ' Runs only after the "time" command was accepted, because ProgramLog sends its insert
        ' through GetSqlDs with the same credentials.
        ProgramLog()

        Return "OK"
    End Function
#End Region

#Region "Special Processing for Dialup Connections"
    ''' <summary>
    ''' Decides whether a failed request is retried. It prompts only when the message contains
    ''' "Unable to connect to the remote server" and both alternate hosts are set; in every other
    ''' case it returns False and the caller reports the error. Yes retries the same server. No
    ''' swaps host and port to the other server and retries. Cancel ends the process.
    ''' </summary>
    Private Function GeminiAsk(ByVal ErrorMessage As String) As Boolean
        Dim sMessage As String = "", msg As MsgBoxResult

        If ErrorMessage.IndexOf("Unable to connect to the remote server") = -1 Then
            Return False
        End If

        If m_web_hostA Is Nothing OrElse m_web_hostB Is Nothing Then
            Return False
        End If

        ' Any current host other than Server A is treated as Server B, including a web_host from
        ' the .ini that matches neither, so No then switches to A.
        If m_web_host = m_web_hostA Then
            sMessage = "Cannot communicate with Server A (" & m_web_hostA & ":" & m_web_portA & ")!" & vbCr & vbCr
            sMessage += "Click YES to retry Server A, NO to switch to Server B (" & m_web_hostB & ":" & m_web_portB & "), or CANCEL to exit the program"
        Else
            sMessage = "Cannot communicate with Server B (" & m_web_hostB & ":" & m_web_portB & ")!" & vbCr & vbCr
            sMessage += "Click YES to retry Server B, NO to switch to Server A (" & m_web_hostA & ":" & m_web_portA & "), or CANCEL to exit the program"
        End If

        msg = MsgBox(sMessage, vbQuestion Or vbYesNoCancel, "Failure to communicate with Lanletra Server")
        Select Case msg
            Case MsgBoxResult.Yes
                Return True
            Case MsgBoxResult.No
                ' Host and port are swapped together. The caller rebuilds its URL from these
                ' fields on the next pass, so the retry goes to the new server.
                If m_web_host = m_web_hostA Then
                    m_web_host = m_web_hostB
                    m_web_port = m_web_portB
                Else
                    m_web_host = m_web_hostA
                    m_web_port = m_web_portA
                End If

                Return True
            Case MsgBoxResult.Cancel
                Application.Exit()
                End
        End Select

        Return True
    End Function
#End Region

#Region "Lanletra TimeTest"
    ''' <summary>
    ''' Fetches the server's current time as ASCII text from /Parsley. Each round tries up to five
    ''' GETs one second apart. After a round, GeminiAsk decides whether to run another. If the last
    ''' round failed, the error is shown and the "ERR - ..." text is returned for the caller's CDate
    ''' to reject.
    ''' </summary>
    Public Function Parsley() As String
        Dim bData() As Byte
        Dim retdata As String
        Dim tOriginal As Cursor
        Dim e As Exception

        tOriginal = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim wclient As New System.Net.WebClient

        wclient.Headers.Add("Cache-Control", "no-cache")

        If proxy = True Then
            wclient.Headers.Add("Proxy", "Gemini")
        End If

        retdata = ""
        Do
            For i As Integer = 1 To 5
                ' Reset on every attempt, so a success after an earlier failure leaves retdata
                ' empty. GeminiAsk then returns False for it and the outer loop ends.
                retdata = ""
                Try
                    bData = wclient.DownloadData(String.Format("http://{0}:{1}/Parsley", m_web_host, m_web_port))
                Catch e
                    retdata = "ERR - " + e.Message
                End Try

                If Not retdata.StartsWith("ERR -") Then
                    Exit For
                End If
                Thread.Sleep(1000)
            Next
        Loop Until Not GeminiAsk(retdata)

        ' On success retdata is still empty here and bData holds the last download, which becomes
        ' the return value.
        If retdata.StartsWith("ERR -") Then
            MsgBox(retdata, MsgBoxStyle.Critical)
        Else
            retdata = System.Text.Encoding.ASCII.GetString(bData)
        End If

        wclient.Dispose()
        Cursor.Current = tOriginal

        Return retdata
    End Function
#End Region

#Region "Lanletra Get Time"
    ''' <summary>
    ''' Posts a "time" command with the credentials to /LanletraRequest and returns the raw ASCII
    ''' reply. Server ERR replies are returned, not thrown. A failed post with no retry chosen
    ''' returns "ERR - message".
    ''' </summary>
    Public Function LanletraGetTime() As String
        Dim sResult As String
        If m_bValidate_login_time = True Then
            If DateDiff(DateInterval.Hour, m_login_time, Now) >= m_max_login_hours Then
                MsgBox("Login credentials have expired, please log in again!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                End
            End If
        End If

        Dim tOriginal As Cursor
        tOriginal = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim cCrypt As New Crypto

        Dim retdata As String = ""
        Dim request As String
        ' The six characters from Crypto.Password start the body and are also Crypto.f's first
        ' argument. The fields after them are UTC time plus " GMT", account, password and the
        ' command, joined by ';'. The body is key + Crypto.f(key, True, "<utc> GMT;acct;pw;time").
        Dim password As String = Crypto.Password(6)

        request = password
        request += Crypto.f(password, True, Now.ToUniversalTime.ToString & " GMT;" & m_account & ";" & m_password & ";time")

        Dim bData() As Byte
        Dim wclient As New System.Net.WebClient
        wclient.Headers.Add("Cache-Control", "no-cache")

        If proxy = True Then
            wclient.Headers.Add("Proxy", "Gemini")
        End If

        ' Continue Do posts again after GeminiAsk agreed. The URL is rebuilt from m_web_host on
        ' each pass, so a server switch takes effect at once.
        Do
            Try
                bData = wclient.UploadData(String.Format("http://{0}:{1}/LanletraRequest", m_web_host, m_web_port), "POST", System.Text.Encoding.ASCII.GetBytes(request))
            Catch e As Exception
                If GeminiAsk(e.Message) Then
                    Continue Do
                End If

                retdata = "ERR - " & e.Message
                ' Skips decoding, because bData was never assigned after a failed post.
                GoTo myend
            End Try
            Exit Do
        Loop


        retdata = System.Text.Encoding.ASCII.GetString(bData)
myend:
        wclient.Dispose()
        Cursor.Current = tOriginal

        sResult = retdata
        Return sResult
    End Function
#End Region

#Region "Lanletra Version Check"
    ''' <summary>
    ''' Builds the same request as LanletraGetTime but with the caller's command, e.g.
    ''' "getver;/app/Tool.exe" from LiveUpdate. The reply comes back as raw ASCII, and ERR replies
    ''' are returned rather than thrown.
    ''' </summary>
    Public Function GetVer(ByVal request As String) As String
        Dim sResult As String
        If m_bValidate_login_time = True Then
            If DateDiff(DateInterval.Hour, m_login_time, Now) >= m_max_login_hours Then
                MsgBox("Login credentials have expired, please log in again!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                End
            End If
        End If

        Dim tOriginal As Cursor
        tOriginal = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim cCrypt As New Crypto

        Dim retdata As String = ""
        Dim password As String = Crypto.Password(6)

        Dim recomposed As String = password
        recomposed += Crypto.f(password, True, Now.ToUniversalTime.ToString & " GMT;" & m_account & ";" & m_password & ";" & request)

        Dim bData() As Byte
        Dim wclient As New System.Net.WebClient
        wclient.Headers.Add("Cache-Control", "no-cache")

        If proxy = True Then
            wclient.Headers.Add("Proxy", "Gemini")
        End If

        Do
            Try
                bData = wclient.UploadData(String.Format("http://{0}:{1}/LanletraRequest", m_web_host, m_web_port), "POST", System.Text.Encoding.ASCII.GetBytes(recomposed))
            Catch e As Exception
                If GeminiAsk(e.Message) Then
                    Continue Do
                End If

                retdata = "ERR - " & e.Message
                GoTo myend
            End Try
            Exit Do
        Loop


        retdata = System.Text.Encoding.ASCII.GetString(bData)
myend:
        wclient.Dispose()
        Cursor.Current = tOriginal

        sResult = retdata
        Return sResult
    End Function
#End Region

#Region "Lanletra General Request"
    ''' <summary>
    ''' Sends a general command with the credential fields in front of it. The reply is inflated
    ''' when the server marks it deflate. A reply starting with "ERR" throws unless
    ''' bThrowExceptionOnERR is False. A transport failure with no retry chosen returns "ERR - ..."
    ''' text and never throws.
    ''' </summary>
    Public Function GetCommand(ByVal request As String, Optional ByVal bThrowExceptionOnERR As Boolean = True) As String
        Dim sResult As String
        If m_bValidate_login_time = True Then
            If DateDiff(DateInterval.Hour, m_login_time, Now) >= m_max_login_hours Then
                MsgBox("Login credentials have expired, please log in again!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                End
            End If
        End If

        Dim tOriginal As Cursor
        tOriginal = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim cCrypt As New Crypto

        Dim retdata As String = ""
        Dim password As String = Crypto.Password(6)

        Dim recomposed As String = password
        Dim bDataIsCompressed As Boolean = False

        recomposed += Crypto.f(password, True, DateTime.UtcNow.ToString & " GMT;" & m_account & ";" & m_password & ";" & request)

        Dim bData() As Byte
        Dim wclient As New System.Net.WebClient
        wclient.Headers.Add("Cache-Control", "no-cache")
        ' Only advertises deflate; the response-header scan below decides whether this particular
        ' body needs inflating.
        wclient.Headers.Add("Accept-Encoding", "deflate")

        If proxy = True Then
            wclient.Headers.Add("Proxy", "Gemini")
        End If

        Do
            Try
                bData = wclient.UploadData(String.Format("http://{0}:{1}/LanletraRequest", m_web_host, m_web_port), "POST", System.Text.Encoding.ASCII.GetBytes(recomposed))
            Catch e As Exception
                If GeminiAsk(e.Message) Then
                    Continue Do
                End If

                retdata = "ERR - " & e.Message
                GoTo myend
            End Try
            Exit Do
        Loop

        Dim webReturnHeaders As WebHeaderCollection
        webReturnHeaders = wclient.ResponseHeaders
        Dim ii As Integer
        ' Header names and values are compared in lower case, so "Content-Encoding: Deflate" also
        ' counts. Any other encoding value leaves the body to be decoded as plain ASCII.
        For ii = 0 To webReturnHeaders.Count - 1
            If webReturnHeaders.GetKey(ii).ToLower = "content-encoding" AndAlso webReturnHeaders.Get(ii).ToLower = "deflate" Then
                bDataIsCompressed = True
                Exit For
            End If
        Next

        If bDataIsCompressed = False Then
            retdata = System.Text.Encoding.ASCII.GetString(bData)
        Else
            ' The inflated stream is read by a StreamReader, whose default encoding is UTF-8,
            ' unlike the ASCII decode used for uncompressed replies.
            Dim MemoryStream As New IO.MemoryStream(bData)
            Dim oStream As New decompression.decompression_stream(MemoryStream)
            Dim sReader As New IO.StreamReader(oStream)

            retdata = sReader.ReadToEnd()
            sReader.Close()
            oStream.Close()
            MemoryStream.Close()
        End If

        If retdata.StartsWith("ERR") Then
            ' The cursor is restored and the client disposed here because the throw skips the
            ' shared cleanup at myend.
            If bThrowExceptionOnERR = True Then
                wclient.Dispose()
                Cursor.Current = tOriginal
                Throw New Exception(retdata)
            End If
        End If

myend:
        wclient.Dispose()
        Cursor.Current = tOriginal

        sResult = retdata
        Return sResult
    End Function
#End Region

#Region "Lanletra Get Status from last GetSqlDs call"
    ''' <summary>
    ''' Diagnostic text for the most recent GetSqlDs call. GetSqlDs clears it at the start,
    ''' GetSqlDs_STATUS rebuilds it after the post, and XML read errors are appended at the end.
    ''' </summary>
    Private m_STATUS_GetSqlDs As New System.Text.StringBuilder

    Public ReadOnly Property STATUS_GetSqlDs() As String
        Get
            ' An empty builder reads as a placeholder rather than an empty string, e.g. before any
            ' call or when a call stopped before posting.
            If m_STATUS_GetSqlDs.Length = 0 Then
                Return "(No Status Information Specified)"
            End If

            Return m_STATUS_GetSqlDs.ToString
        End Get
    End Property

    ''' <summary>
    ''' Rewrites the status text in sections separated by blank lines: the request as Base64 of its
    ''' ASCII bytes, the request headers, the response headers with their counts, the response
    ''' length and any exception message. GetSqlDs passes the plain "sqlds;" or "sqlbulk;" command
    ''' here, not the full body with account and password.
    ''' </summary>
    Private Sub GetSqlDs_STATUS(ByVal wclient As System.Net.WebClient, ByVal szRequest As String, ByVal ResponseData() As Byte, ByVal szExceptionMessage As String)
        Dim sb As System.Text.StringBuilder
        Dim webReturnHeaders As WebHeaderCollection
        Dim ii As Integer
        Dim iCtr As Integer
        Dim iCount As Integer

        ' set StringBuilder to use for current status information
        sb = m_STATUS_GetSqlDs

        ' Setting Length to 0 empties the shared builder, so only the latest call's details
        ' remain.
        sb.Length = 0

        ' Nothing becomes an empty string so the Length test below cannot throw.
        If szExceptionMessage Is Nothing Then szExceptionMessage = String.Empty

        If wclient Is Nothing Then
            sb.Append("(WebClient is Null)" & vbCrLf)
        Else
            ' add http header information and request string
            sb.Append("POST Request" & vbCrLf & "------------" & vbCrLf & System.Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(szRequest)) & vbCrLf)

            ' add header information about request that was made
            webReturnHeaders = wclient.Headers
            sb.Append(vbCrLf)
            sb.AppendFormat("Headers[{0}]" & vbCrLf & "-------------" & vbCrLf, webReturnHeaders.Count)
            For iCtr = 0 To webReturnHeaders.Count - 1
                sb.AppendFormat("{0}: {1}" & vbCrLf, webReturnHeaders.GetKey(iCtr), webReturnHeaders.Get(iCtr))
            Next

            ' add header information returned by server
            webReturnHeaders = wclient.ResponseHeaders
            sb.Append(vbCrLf)
            sb.AppendFormat("Response Headers[{0}]" & vbCrLf & "----------------------" & vbCrLf, webReturnHeaders.Count)
            For iCtr = 0 To webReturnHeaders.Count - 1
                sb.AppendFormat("{0}: {1}" & vbCrLf, webReturnHeaders.GetKey(iCtr), webReturnHeaders.Get(iCtr))
            Next
        End If

        If ResponseData Is Nothing Then
            sb.Append(vbCrLf)
            sb.Append("ResponseData is Null" & vbCrLf)
        Else
            sb.Append(vbCrLf)
            sb.AppendFormat("ResponseData.Length = " & ResponseData.Length.ToString & vbCrLf)
        End If

        If szExceptionMessage.Length = 0 Then
            sb.Append(vbCrLf)
            sb.Append("(No Exception Thrown)" & vbCrLf)
        Else
            sb.Append(vbCrLf)
            sb.AppendFormat("*** Exception *** {0}" & vbCrLf, szExceptionMessage)
        End If

    End Sub

#End Region

#Region "Lanletra Sqlds Request"
    ''' <summary>
    ''' Runs a server-side query and returns the reply as a DataSet read with its inline schema. The
    ''' command is "sqlds;", or "sqlbulk;" when asBulk is set, followed by the caller's text.
    ''' Transport failures and ERR replies throw. A reply that is not readable XML returns Nothing
    ''' and appends the reader error to STATUS_GetSqlDs.
    ''' </summary>
    Public Function GetSqlDs(ByVal request As String, Optional ByVal asBulk As Boolean = False) As DataSet
        ' Cleared first so STATUS_GetSqlDs never reports an earlier call's details.
        m_STATUS_GetSqlDs.Length = 0

        If m_bValidate_login_time = True Then
            If DateDiff(DateInterval.Hour, m_login_time, Now) >= m_max_login_hours Then
                MsgBox("Login credentials have expired, please log in again!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                End
            End If
        End If

        Dim ds As New DataSet
        Dim tOriginal As Cursor
        Dim bDataIsCompressed As Boolean
        Dim webReturnHeaders As WebHeaderCollection
        Dim XmlReader As XmlTextReader
        Dim XmlString As System.IO.StringReader
        Dim MemoryStream As IO.MemoryStream
        Dim oStream As decompression.decompression_stream

        tOriginal = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim retdata As String = ""
        Dim password As String = Crypto.Password(6)
        ' IIf evaluates both branches and returns Object, hence CStr. For example, asBulk False
        ' with request "select 1" gives "sqlds;select 1".
        Dim recomposed As String = CStr(IIf(asBulk = True, "sqlbulk;", "sqlds;")) & request

        Dim recomposed_high As String = password
        recomposed_high += Crypto.f(password, True, System.DateTime.UtcNow.ToString & " GMT;" & m_account & ";" & m_password & ";" & recomposed)

        Dim bData() As Byte
        Dim wclient As New System.Net.WebClient
        wclient.Headers.Add("Cache-Control", "no-cache")
        wclient.Headers.Add("Accept-Encoding", "deflate")

        If proxy = True Then
            wclient.Headers.Add("Proxy", "Gemini")
        End If

        Do
            Try
                bData = wclient.UploadData(String.Format("http://{0}:{1}/LanletraRequest", m_web_host, m_web_port), "POST", System.Text.Encoding.ASCII.GetBytes(recomposed_high))
                ' Status is recorded from this wrapped command, so it holds neither the account
                ' nor the password.
                GetSqlDs_STATUS(wclient, recomposed, bData, String.Empty)
            Catch e As Exception
                If GeminiAsk(e.Message) Then
                    Continue Do
                End If

                ' Status is recorded before the exception is thrown, so STATUS_GetSqlDs describes
                ' the failed post.
                GetSqlDs_STATUS(wclient, recomposed, Nothing, "*** EXCEPTION *** " & e.Message)
                retdata = "ERR - " & e.Message

                wclient.Dispose()
                Cursor.Current = tOriginal
                Throw New Exception(retdata)
            End Try
            Exit Do
        Loop

        bDataIsCompressed = False
        webReturnHeaders = wclient.ResponseHeaders
        Dim ii As Integer
        For ii = 0 To webReturnHeaders.Count - 1
            If webReturnHeaders.GetKey(ii).ToLower = "content-encoding" AndAlso webReturnHeaders.Get(ii).ToLower = "deflate" Then
                bDataIsCompressed = True
                Exit For
            End If
        Next

        If bDataIsCompressed = False Then
            retdata = System.Text.Encoding.ASCII.GetString(bData)
            If retdata.StartsWith("ERR") Then
                wclient.Dispose()
                Cursor.Current = tOriginal
                Throw New Exception(retdata)
            End If

            XmlString = New System.IO.StringReader(retdata)
            XmlReader = New XmlTextReader(XmlString)
        Else
            MemoryStream = New IO.MemoryStream(bData)
            oStream = New decompression.decompression_stream(MemoryStream)

            ' Reads up to 1024 inflated bytes to spot an ERR reply. The stream is then closed and
            ' a new one is built over bData, so the XML reader starts at the beginning of the
            ' body.
            Dim temp_data() As Byte = oStream.readupto(1024)
            retdata = System.Text.Encoding.ASCII.GetString(temp_data)
            If retdata.StartsWith("ERR") Then
                wclient.Dispose()
                Cursor.Current = tOriginal
                Throw New Exception(retdata)
            End If

            oStream.Close()
            MemoryStream.Close()

            MemoryStream = New IO.MemoryStream(bData)
            oStream = New decompression.decompression_stream(MemoryStream)
            XmlReader = New XmlTextReader(oStream)
        End If

        Try
            ' ReadSchema applies the inline schema from the reply. On failure the method returns
            ' Nothing rather than a partly filled DataSet.
            ds.ReadXml(XmlReader, XmlReadMode.ReadSchema)
        Catch e As Exception
            ds = Nothing
            m_STATUS_GetSqlDs.AppendFormat("XML Reader Exception: {0}" & vbCrLf, e.Message)
        End Try

        If bDataIsCompressed = False Then
            XmlString.Close()
        Else
            oStream.Close()
            MemoryStream.Close()
        End If

myend:
        wclient.Dispose()
        Cursor.Current = tOriginal

        Return ds
    End Function
#End Region

#Region "Lanletra Encrypted Sqlds Request"
    ''' <summary>
    ''' Works like GetSqlDs but sends the "sqlcrypto;" command. After any inflating, the reply is
    ''' itself a six-character key followed by a body, which is passed to Crypto.f with False before
    ''' XML parsing. Transport failures and ERR replies throw. Unreadable XML returns Nothing and,
    ''' unlike GetSqlDs, records no status.
    ''' </summary>
    Public Function GetSqlCrypto(ByVal request As String) As DataSet
        If m_bValidate_login_time = True Then
            If DateDiff(DateInterval.Hour, m_login_time, Now) >= m_max_login_hours Then
                MsgBox("Login credentials have expired, please log in again!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                End
            End If
        End If

        Dim ds As New DataSet
        Dim tOriginal As Cursor
        Dim bDataIsCompressed As Boolean
        Dim webReturnHeaders As WebHeaderCollection
        Dim XmlReader As XmlTextReader
        Dim XmlString As System.IO.StringReader
        Dim MemoryStream As IO.MemoryStream
        Dim oStream As decompression.decompression_stream

        tOriginal = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim retdata As String = ""
        Dim password As String = Crypto.Password(6)

        Dim recomposed As String = password
        recomposed += Crypto.f(password, True, DateTime.UtcNow.ToString & " GMT;" & m_account & ";" & m_password & ";sqlcrypto;" & request)

        Dim bData() As Byte
        Dim wclient As New System.Net.WebClient
        wclient.Headers.Add("Cache-Control", "no-cache")
        wclient.Headers.Add("Accept-Encoding", "deflate")

        If proxy = True Then
            wclient.Headers.Add("Proxy", "Gemini")
        End If

        Do
            Try
                bData = wclient.UploadData(String.Format("http://{0}:{1}/LanletraRequest", m_web_host, m_web_port), "POST", System.Text.Encoding.ASCII.GetBytes(recomposed))
            Catch e As Exception
                If GeminiAsk(e.Message) Then
                    Continue Do
                End If

                wclient.Dispose()
                Cursor.Current = tOriginal
                Throw New Exception("ERR - " & e.Message)
            End Try
            Exit Do
        Loop

        bDataIsCompressed = False
        webReturnHeaders = wclient.ResponseHeaders
        Dim ii As Integer
        For ii = 0 To webReturnHeaders.Count - 1
            If webReturnHeaders.GetKey(ii).ToLower = "content-encoding" AndAlso webReturnHeaders.Get(ii).ToLower = "deflate" Then
                bDataIsCompressed = True
                Exit For
            End If
        Next

        If bDataIsCompressed = False Then
            retdata = System.Text.Encoding.ASCII.GetString(bData)
            If retdata.StartsWith("ERR") Then
                wclient.Dispose()
                Cursor.Current = tOriginal
                Throw New Exception(retdata)
            End If

            ' The reply uses the request's layout: the first six characters are the key and the
            ' rest is the body. A reply shorter than six characters throws from Substring.
            retdata = Crypto.f(retdata.Substring(0, 6), False, retdata.Substring(6))
            XmlString = New System.IO.StringReader(retdata)
            XmlReader = New XmlTextReader(XmlString)
        Else
            MemoryStream = New IO.MemoryStream(bData)
            oStream = New decompression.decompression_stream(MemoryStream)
            Dim oStreamReader As New System.IO.StreamReader(oStream)

            ' The whole inflated reply is read at once, because Crypto.f needs the complete body
            ' before any XML can be parsed.
            retdata = oStreamReader.ReadToEnd()

            If retdata.StartsWith("ERR") Then
                wclient.Dispose()
                Cursor.Current = tOriginal
                Throw New Exception(retdata)
            End If

            retdata = Crypto.f(retdata.Substring(0, 6), False, retdata.Substring(6))

            XmlString = New System.IO.StringReader(retdata)
            XmlReader = New XmlTextReader(XmlString)
        End If

        Try
            ds.ReadXml(XmlReader, XmlReadMode.ReadSchema)
        Catch e As Exception
            ds = Nothing
        End Try

        If bDataIsCompressed = False Then
            XmlString.Close()
        Else
            oStream.Close()
            MemoryStream.Close()
        End If

myend:
        wclient.Dispose()
        Cursor.Current = tOriginal

        Return ds
    End Function
#End Region

#Region "Lanletra Quick Mapzoom"
    ''' <summary>
    ''' Asks the server to render a map around lat and lon for the given state, county and altitude,
    ''' sized to the PictureBox. It then downloads the image into map and fills mapcoords with the
    ''' image's bounds. It returns "OK" on success, the first reply field when that field is not
    ''' "OK", or "ERR - ..." when the transport or the image fails. A reply starting with ERR
    ''' throws.
    ''' </summary>
    Public Function QuickMapZoom(ByVal state As String, ByVal county As String, ByVal lat As Double, ByVal lon As Double, ByVal altitude As String, ByRef map As System.Windows.Forms.PictureBox, ByRef mapcoords As PolyMap.MapCoordinates, Optional ByVal szExtraLayer As String = "") As String
        Dim sResult As String
        If m_bValidate_login_time = True Then
            If DateDiff(DateInterval.Hour, m_login_time, Now) >= m_max_login_hours Then
                MsgBox("Login credentials have expired, please log in again!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                End
            End If
        End If

        Dim tOriginal As Cursor
        tOriginal = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim cCrypt As New Crypto

        Dim retdata As String = ""
        Dim password As String = Crypto.Password(6)
        Dim request As String

        ' Without an extra layer the command is "QMcmd;zoom;..."; with one it is "QMcmd;zoom2;..."
        ' with the layer last. Numbers are joined using the current culture, so lat 41.5 becomes
        ' "41,5" under a comma-decimal culture.
        If szExtraLayer.Length = 0 Then
            request = password
            request += Crypto.f(password, True, Now.ToUniversalTime.ToString & " GMT;" & m_account & ";" & m_password & ";QMcmd;zoom;" & map.Width & ";" & map.Height & ";" & state & ";" & county & ";" & lat & ";" & lon & ";" & altitude)
        Else
            request = password
            request += Crypto.f(password, True, Now.ToUniversalTime.ToString & " GMT;" & m_account & ";" & m_password & ";QMcmd;zoom2;" & map.Width & ";" & map.Height & ";" & state & ";" & county & ";" & lat & ";" & lon & ";" & altitude & ";" & szExtraLayer)
        End If

        Dim bData() As Byte
        Dim wclient As New System.Net.WebClient
        wclient.Headers.Add("Cache-Control", "no-cache")
        wclient.Headers.Add("Accept-Encoding", "deflate")

        If proxy = True Then
            wclient.Headers.Add("Proxy", "Gemini")
        End If

        Do
            Try
                bData = wclient.UploadData(String.Format("http://{0}:{1}/LanletraRequest", m_web_host, m_web_port), "POST", System.Text.Encoding.ASCII.GetBytes(request))
            Catch e As Exception
                If GeminiAsk(e.Message) Then
                    Continue Do
                End If

                retdata = "ERR - " & e.Message
                GoTo myend
            End Try
            Exit Do
        Loop

        Dim bDataIsCompressed As Boolean = False
        Dim webReturnHeaders As WebHeaderCollection
        webReturnHeaders = wclient.ResponseHeaders
        Dim ii As Integer
        For ii = 0 To webReturnHeaders.Count - 1
            If webReturnHeaders.GetKey(ii).ToLower = "content-encoding" AndAlso webReturnHeaders.Get(ii).ToLower = "deflate" Then
                bDataIsCompressed = True
                Exit For
            End If
        Next

        If bDataIsCompressed = False Then
            retdata = System.Text.Encoding.ASCII.GetString(bData)
        Else
            Dim MemoryStream As New IO.MemoryStream(bData)
            Dim oStream As New decompression.decompression_stream(MemoryStream)
            Dim rStream As New IO.StreamReader(oStream)

            retdata = rStream.ReadToEnd()
            rStream.Close()
            oStream.Close()
            MemoryStream.Close()
        End If

        If retdata.StartsWith("ERR") Then
            wclient.Dispose()
            Cursor.Current = tOriginal
            Throw New Exception(retdata)
        End If

        If retdata.Trim.Length > 0 Then
            ' Expected reply: "OK;<image path>;<top>,<bottom>,<left>,<right>", e.g.
            ' "OK;/maps/m1.png;42.1,41.9,-88.2,-87.8".
            Dim rval() As String = retdata.Split(";")
            Dim bounds() As String
            Dim r As Object
            Dim e As Exception

            ' Any other first field becomes the result, e.g. "NOMAP;x" returns "NOMAP", and map
            ' and mapcoords are left unchanged.
            If rval(0) <> "OK" Then
                retdata = rval(0)
                GoTo myend
            End If

            Try
                ' Headers are reset before the image request, so it sends only Cache-Control,
                ' without Accept-Encoding or the Proxy header.
                wclient.Headers.Clear()
                wclient.Headers.Add("Cache-Control", "no-cache")
                ' Copied to a 32-bit bitmap: under Mono (libgdiplus) a PictureBox shows a 24-bit picture as transparent.
                Using pic As IO.Stream = wclient.OpenRead(String.Format("http://{0}:{1}{2}", m_web_host, m_web_port, rval(1)))
                    map.Image = New System.Drawing.Bitmap(System.Drawing.Image.FromStream(pic))
                End Using
            Catch e
                retdata = "ERR - " & e.Message
                GoTo myend
            End Try

            bounds = rval(2).Split(",")
            ' Bounds are read in the order top, bottom, left, right. CDbl parses them with the
            ' current culture, and fewer than four values throw IndexOutOfRangeException.
            mapcoords.Top = CDbl(bounds(0))
            mapcoords.Bottom = CDbl(bounds(1))
            mapcoords.Left = CDbl(bounds(2))
            mapcoords.Right = CDbl(bounds(3))
            ' Set after the bounds are assigned: mapcoords.Width or Height divided by the box size
            ' in pixels. For example, 0.4 over a 400-pixel-wide box gives 0.001.
            mapcoords.XtoLon = mapcoords.Width / map.Width
            mapcoords.YtoLat = mapcoords.Height / map.Height
        End If

        ' A blank reply also reaches this point and returns "OK" without touching map or
        ' mapcoords.
        retdata = "OK"

myend:
        wclient.Dispose()
        Cursor.Current = tOriginal

        sResult = retdata
        Return sResult
    End Function
#End Region

#Region "Lanletra Get Page"
    ''' <summary>
    ''' Downloads a server path and returns its text, inflating deflate bodies. Transport failures
    ''' with no retry chosen and replies starting with ERR both throw.
    ''' </summary>
    Public Function GetPage(ByVal page As String) As String
        If m_bValidate_login_time = True Then
            If DateDiff(DateInterval.Hour, m_login_time, Now) >= m_max_login_hours Then
                MsgBox("Login credentials have expired, please log in again!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                End
            End If
        End If

        Dim tOriginal As Cursor
        tOriginal = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim bDataIsCompressed As Boolean
        Dim webReturnHeaders As WebHeaderCollection

        Dim retdata As String
        Dim bData() As Byte
        Dim wclient As New System.Net.WebClient
        wclient.Headers.Add("Cache-Control", "no-cache")
        wclient.Headers.Add("Accept-Encoding", "deflate")

        If proxy = True Then
            wclient.Headers.Add("Proxy", "Gemini")
        End If

        retdata = ""
        Do
            Try
                ' page goes directly after the port, so it needs its own leading '/', e.g.
                ' "/app/help.txt".
                bData = wclient.DownloadData(String.Format("http://{0}:{1}{2}", m_web_host, m_web_port, page))
            Catch e As Exception
                If GeminiAsk(e.Message) Then
                    Continue Do
                End If

                wclient.Dispose()
                Cursor.Current = tOriginal
                Throw New Exception("ERR - " & e.Message)
            End Try
            Exit Do
        Loop

        bDataIsCompressed = False
        webReturnHeaders = wclient.ResponseHeaders
        Dim ii As Integer
        For ii = 0 To webReturnHeaders.Count - 1
            If webReturnHeaders.GetKey(ii).ToLower = "content-encoding" AndAlso webReturnHeaders.Get(ii).ToLower = "deflate" Then
                bDataIsCompressed = True
                Exit For
            End If
        Next

        If bDataIsCompressed = False Then
            retdata = System.Text.Encoding.ASCII.GetString(bData)
        Else
            Dim MemoryStream As New IO.MemoryStream(bData)
            Dim oStream As New decompression.decompression_stream(MemoryStream)
            Dim rStream As New IO.StreamReader(oStream)

            retdata = rStream.ReadToEnd()
            rStream.Close()
            oStream.Close()
            MemoryStream.Close()
        End If

        If retdata.StartsWith("ERR") Then
            wclient.Dispose()
            Cursor.Current = tOriginal
            Throw New Exception(retdata)
        End If

myend:
        wclient.Dispose()
        Cursor.Current = tOriginal

        Return retdata
    End Function
#End Region

#Region "Lanletra NAP Request"
    ''' <summary>
    ''' Posts request to m_web_path plus napUrl with HTTP Basic credentials built from
    ''' account:password, and returns the reply text, inflated if needed. ERR replies throw.
    ''' Transport failures with no retry chosen and blank replies return "ERR - ..." text instead.
    ''' </summary>
    Public Function GetNap(ByVal napUrl As String, ByVal request As String) As String
        If m_bValidate_login_time = True Then
            If DateDiff(DateInterval.Hour, m_login_time, Now) >= m_max_login_hours Then
                MsgBox("Login credentials have expired, please log in again!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                End
            End If
        End If

        Dim tOriginal As Cursor
        tOriginal = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim bDataIsCompressed As Boolean

        Dim authstring As String

        Dim a As String = String.Format("{0}:{1}", m_account, m_password)
        ' Asc turns each character into one byte for the Basic credential. For example, "bob:pw"
        ' becomes six bytes and the Base64 text "Ym9iOnB3".
        Dim b(a.Length - 1) As Byte
        Dim i As Integer

        For i = 0 To a.Length - 1
            b(i) = Asc(a.Substring(i, 1))
        Next

        authstring = Convert.ToBase64String(b)

        Dim retdata As String
        Dim bData() As Byte
        Dim postdata As String

        retdata = ""
        postdata = request

        Dim wclient As New System.Net.WebClient

        wclient.Headers.Add("Cache-Control", "no-cache")
        wclient.Headers.Add("Accept-Encoding", "deflate")
        ' Added as a single "Name: value" string, which WebHeaderCollection.Add splits at the
        ' colon.
        wclient.Headers.Add(String.Format("Authorization: Basic {0}", authstring))

        If proxy = True Then
            wclient.Headers.Add("Proxy", "Gemini")
        End If

        Do
            Try
                bData = wclient.UploadData(String.Format("{0}{1}", m_web_path, napUrl), "POST", System.Text.Encoding.ASCII.GetBytes(request))
            Catch e As Exception
                If GeminiAsk(e.Message) Then
                    Continue Do
                End If

                retdata = "ERR - " & e.Message
                GoTo myend
            End Try
            Exit Do
        Loop

        bDataIsCompressed = False
        Dim webReturnHeaders As WebHeaderCollection = wclient.ResponseHeaders
        Dim ii As Integer
        For ii = 0 To webReturnHeaders.Count - 1
            If webReturnHeaders.GetKey(ii).ToLower = "content-encoding" AndAlso webReturnHeaders.Get(ii).ToLower = "deflate" Then
                bDataIsCompressed = True
                Exit For
            End If
        Next

        If bDataIsCompressed = False Then
            retdata = System.Text.Encoding.ASCII.GetString(bData)
        Else
            Dim MemoryStream As New IO.MemoryStream(bData)
            Dim oStream As New decompression.decompression_stream(MemoryStream)
            Dim rStream As New IO.StreamReader(oStream)

            retdata = rStream.ReadToEnd()
            rStream.Close()
            oStream.Close()
            MemoryStream.Close()
        End If

        If retdata.StartsWith("ERR") Then
            wclient.Dispose()
            Cursor.Current = tOriginal
            Throw New Exception(retdata)
        End If

        ' A blank reply becomes error text, but unlike an ERR reply it is returned rather than
        ' thrown.
        If retdata Is Nothing OrElse retdata.Trim.Length = 0 Then
            retdata = "ERR - No response from server!"
        End If

myend:
        wclient.Dispose()
        Cursor.Current = tOriginal

        Return retdata
    End Function
#End Region

#Region "Lanletra NAP Request - Return Byte Array"
    ''' <summary>
    ''' Makes the same authenticated post as GetNap but without deflate negotiation, and returns the
    ''' raw reply bytes. The bytes are decoded as ASCII only to detect ERR and blank replies; those,
    ''' and transport failures, end in an exception.
    ''' </summary>
    Public Function GetNapByteArray(ByVal napUrl As String, ByVal request As String) As Byte()
        If m_bValidate_login_time = True Then
            If DateDiff(DateInterval.Hour, m_login_time, Now) >= m_max_login_hours Then
                MsgBox("Login credentials have expired, please log in again!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                End
            End If
        End If

        Dim tOriginal As Cursor
        tOriginal = Cursor.Current
        Cursor.Current = Cursors.WaitCursor

        Dim authstring As String

        Dim a As String = String.Format("{0}:{1}", m_account, m_password)
        Dim b(a.Length - 1) As Byte
        Dim i As Integer

        For i = 0 To a.Length - 1
            b(i) = Asc(a.Substring(i, 1))
        Next

        authstring = Convert.ToBase64String(b)

        Dim retdata As String
        Dim bData() As Byte
        Dim postdata As String

        retdata = ""
        postdata = request

        Dim wclient As New System.Net.WebClient

        wclient.Headers.Add("Cache-Control", "no-cache")
        wclient.Headers.Add(String.Format("Authorization: Basic {0}", authstring))

        If proxy = True Then
            wclient.Headers.Add("Proxy", "Gemini")
        End If

        Do
            Try
                bData = wclient.UploadData(String.Format("{0}{1}", m_web_path, napUrl), "POST", System.Text.Encoding.ASCII.GetBytes(request))
            Catch e As Exception
                If GeminiAsk(e.Message) Then
                    Continue Do
                End If

                retdata = "ERR - " & e.Message
                GoTo myend
            End Try
            Exit Do
        Loop

        ' Decoded only for these checks; the caller receives bData unchanged.
        retdata = System.Text.Encoding.ASCII.GetString(bData)
        If retdata.StartsWith("ERR") Then
            wclient.Dispose()
            Cursor.Current = tOriginal
            Throw New Exception(retdata)
        End If

        If retdata Is Nothing OrElse retdata.Trim.Length = 0 Then
            retdata = "ERR - No response from server!"
        End If

myend:
        wclient.Dispose()
        Cursor.Current = tOriginal

        ' Turns the "ERR - ..." text from a failed post or a blank reply into an exception after
        ' cleanup, so callers never get an unassigned array.
        If retdata.StartsWith("ERR") Then
            Throw New Exception(retdata)
        End If

        Return bData
    End Function
#End Region

#Region "Live Update"
    ''' <summary>
    ''' Small modeless progress window for updates. The constructor shows and paints it at once, and
    ''' the Message setter repaints the label immediately, because callers keep the thread busy with
    ''' sleeps and downloads.
    ''' </summary>
    Public Class DisplayBox
        Inherits Form

        Private lbl As New Label

        Public WriteOnly Property Message() As String
            Set(ByVal Value As String)
                lbl.Text = Value
                ' Refresh forces an immediate repaint; otherwise the new text would wait for the
                ' next pass of the message loop.
                lbl.Refresh()
            End Set
        End Property

        Public Sub New(ByVal Caption As String, ByVal Message As String)
            Me.Size = New Size(320, 100)
            Me.Text = Caption
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.ControlBox = False
            Me.StartPosition = FormStartPosition.CenterScreen

            lbl.Location = New Point(0, 0)
            lbl.Size = New Size(315, 75)
            lbl.TextAlign = ContentAlignment.MiddleCenter
            lbl.Text = Message

            Me.Controls.Add(lbl)

            Me.Show()
            Me.Refresh()
        End Sub
    End Class

    ''' <summary>
    ''' Handles local start-up and self-update. A web launch (any command-line argument) only sets
    ''' m_web_path from the URL and returns "WEB". Otherwise it reads or creates an .ini file beside
    ''' the executable, lets the user pick Server A or B when both are configured, checks the server
    ''' clock, gets credentials from the loopback listener or a logon dialog, and compares versions.
    ''' Equal versions return "OK". Different versions download the new executable, swap the files
    ''' and restart.
    ''' </summary>
    Public Function LiveUpdate() As String
        Dim sCmd() As String = Environment.GetCommandLineArgs
        Dim filen As String
        Dim x As LanletraCommands.DisplayBox
        Dim d As Date
        Dim lver As String
        Dim rver As String
        Dim path As String
        Dim conf As String
        Dim sr As StreamReader
        Dim vals() As String
        Dim sw As StreamWriter
        Dim e As Exception
        Dim web_map() As String
        Dim tcpReader As StreamReader
        Dim tcp As System.Net.Sockets.TcpClient
        Dim creds() As String
        Dim ee As Exception

        '*********************************************************
        ' check to see if this was run from a web launch
        If sCmd.Length > 1 Then
            web_map = sCmd(1).Split("?")
            m_web_path = web_map(0).Substring(0, web_map(0).LastIndexOf("/") + 1)
            Return "WEB"
        End If

        '*********************************************************
        ' determine path for executing program
        path = sCmd(0).Substring(0, sCmd(0).LastIndexOf("\") + 1)

        '*********************************************************
        ' retreive the config file to read server connection information
        filen = sCmd(0).Substring(sCmd(0).LastIndexOf("\") + 1)
        ' For example, "C:\Apps\Tool.exe" gives path "C:\Apps\", filen "Tool.exe" and conf
        ' "Tool.ini". A file name without a '.' throws here.
        conf = filen.Substring(0, filen.LastIndexOf(".")) + ".ini"

        If Not File.Exists(path & conf) Then
            m_web_host = InputBox("Path to application server" & vbCrLf & vbCrLf & "(example: http://www.appserver.example/newtinweb)" & vbCrLf & vbCrLf & "Note: do not enter a port number", filen & " local setup")
            If m_web_host.Trim.Length = 0 Or Not m_web_host.ToLower.StartsWith("http://") Then
                MsgBox("Path to web application server must be specified!", MsgBoxStyle.Critical, filen & " local setup")
                End
            End If

            m_web_port = CShort(InputBox("Port for application server" & vbCrLf & "(example: 80 or 88 or 8000)", filen & " local setup", "80"))

            sw = New StreamWriter(path & conf, False)

            sw.WriteLine("web_host=" & m_web_host)
            sw.WriteLine("web_port=" & m_web_port)

            sw.Close()
        End If

        sr = New StreamReader(path & conf)
        While sr.Peek >= 0
            ' The whole line is lower-cased before the split, so keys match in any case and host
            ' values are stored in lower case. A line without '=' throws on vals(1). Unknown keys
            ' are ignored, and a repeated key takes its last value.
            vals = sr.ReadLine.ToLower.Split("=")
            If vals(0).ToLower = "web_host" Then
                m_web_host = vals(1)
            End If

            If vals(0).ToLower = "web_port" Then
                m_web_port = CShort(vals(1))
            End If

            If vals(0).ToLower = "web_hosta" Then
                m_web_hostA = vals(1)
            End If

            If vals(0).ToLower = "web_porta" Then
                m_web_portA = CShort(vals(1))
            End If

            If vals(0).ToLower = "web_hostb" Then
                m_web_hostB = vals(1)
            End If

            If vals(0).ToLower = "web_portb" Then
                m_web_portB = CShort(vals(1))
            End If
        End While
        sr.Close()

        '*********************************************************
        ' set web path based on parsed configuration file above
        Try
            m_relative_path = m_web_host.Substring(m_web_host.IndexOf("/", 7))
            If Not m_relative_path.EndsWith("/") Then m_relative_path += "/"
            m_web_host = m_web_host.Substring(0, m_web_host.IndexOf("/", 7)).Substring(7)
        Catch e
            MsgBox("Unable to process " & path & conf & ", check to make sure it is set up correctly!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
            Application.Exit()
            End
        End Try

        ' Built from the web_host and web_port entries. The A/B choice below changes m_web_host
        ' and m_web_port but not this path.
        m_web_path = String.Format("http://{0}:{1}{2}", m_web_host, m_web_port, m_relative_path)

        If Not (m_web_hostA Is Nothing OrElse m_web_hostB Is Nothing) Then
            ' Yes picks A, No picks B, and Cancel or closing ends the program. The relative path
            ' still comes from web_host, so A and B are expected to serve the same folder.
            Select Case MsgBox("Click YES for Server A (" & m_web_hostA & ":" & m_web_portA & ") or NO for Server B (" & m_web_hostB & ":" & m_web_portB & ")", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "Select which Gemini Server to use")
                Case MsgBoxResult.Yes
                    m_web_host = m_web_hostA
                    m_web_port = m_web_portA
                Case MsgBoxResult.No
                    m_web_host = m_web_hostB
                    m_web_port = m_web_portB
                Case Else
                    Application.Exit()
                    End
            End Select
        End If

        '*********************************************************
        ' timeclock check
        SetProxy()

        Try
            ' Same clock check as LoginFromWeb: an "ERR - ..." reply from Parsley fails CDate and
            ' ends the program here.
            d = CDate(Parsley())
        Catch e
            MsgBox("Unable to get time from server (" & m_web_host & ":" & m_web_port & "), cannot proceed!", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
            Application.Exit()
            End
        End Try

        If Math.Abs(DateDiff(DateInterval.Minute, d.ToUniversalTime(), Now.ToUniversalTime())) > 5 Then
            MsgBox("Your computers' time if off by more than 5 minutes.  You must adjust your time to match the server time which is currently " & d & " before you can proceed.", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
            End
        End If

        ' With Option Strict off, 1 converts to True, so the loopback check runs before the dialog
        ' on every local start.
        If 1 Then
            Try
                tcp = New System.Net.Sockets.TcpClient
                ' Connects to the loopback port AutoLogon listens on. If the peer sends more than
                ' one character, the text is split on ';' into account and password, and the jump
                ' to gp skips the dialog. Any failure, such as nothing listening, falls through to
                ' the dialog.
                tcp.Connect("127.0.0.1", 56466)
                tcpReader = New StreamReader(tcp.GetStream)

                Dim rdata(80) As Char
                Dim iRead As Integer = 0

                iRead = tcpReader.Read(rdata, 0, 80)
                If iRead > 1 Then
                    creds = Convert.ToString(rdata).Split(";")
                    m_account = creds(0).Trim
                    m_password = creds(1).Replace(vbNullChar, "")

                    GoTo gp
                End If
            Catch ee
            Finally
                ' Finally also runs on the GoTo out of the Try, so the socket is closed before the
                ' version check.
                If tcpReader IsNot Nothing Then tcpReader.Close()
                If tcp IsNot Nothing Then tcp.Close()
            End Try
        End If

        Do
            ' Cancel ends the program. OK moves on with whatever was typed, and a rejected logon
            ' shows its error and comes back to this dialog.
            If PasswordBox(filen + " Logon", m_account, m_password) = DialogResult.Cancel Then
                End
            End If
gp:
            ' The login time is stamped here for both dialog and loopback credentials, before the
            ' first authenticated request.
            m_login_time = Now
            lver = System.Reflection.Assembly.GetExecutingAssembly.GetName().Version.ToString
            rver = GetVer("getver;" & m_relative_path & filen)
            ' An ERR reply is shown and the loop goes back to the logon dialog.
            If rver.StartsWith("ERR") Then
                MsgBox(rver, MsgBoxStyle.Critical, filen & " logon error")

            Else
                If lver = rver Then
                    ProgramLog()
                    Return "OK"
                Else
                    If MsgBox("This version (" & lver & ") of " & filen & " is different than the version (" & rver & ") on the server." & vbCrLf & vbCrLf & "Proceed with updating this software now?" & vbCrLf & vbCrLf & "('YES' will start the update process, 'NO' will end the program)", MsgBoxStyle.YesNo, filen + " Liveupdate") = MsgBoxResult.No Then
                        End
                    End If

                    x = New LanletraCommands.DisplayBox(filen + " Liveupdate", "Now Updating " + filen + ",please wait...")
                    Thread.Sleep(1000)

                    Dim wclient As New System.Net.WebClient
                    wclient.Headers.Add("Cache-Control", "no-cache")

                    ' The download goes to "<name>.new" first. Only after it succeeds is the
                    ' running file renamed to ".old" and the new one moved into place, so a failed
                    ' download leaves the installed program as it was.
                    File.Delete(path + filen + ".new")
                    Try
                        wclient.DownloadFile(String.Format("http://{0}:{1}{2}{3}", m_web_host, m_web_port, m_relative_path, filen), path + filen + ".new")
                    Catch e
                        ' The progress window is disposed before the error box, so it does not
                        ' stay on screen behind the message.
                        x.Dispose()
                        MsgBox("Error while trying to download update, try again later.", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, filen + " Liveupdate error")
                        Application.Exit()
                        End
                    End Try
                    wclient.Dispose()

                    File.Delete(path + filen + ".old")
                    File.Move(path + filen, path + filen + ".old")
                    File.Move(path + filen + ".new", path + filen)

                    x.Message = "Update succeeded, now restarting program..."
                    Thread.Sleep(1000)
                    x.Dispose()

                    ' Starts the replaced executable and ends this process, so the new version
                    ' repeats the whole start-up.
                    Shell(path + filen, AppWinStyle.NormalFocus)
                    End

                    GoTo leaveloop
                End If
            End If
        Loop

leaveloop:
    End Function
#End Region

#Region "Program Use Logged"
    ''' <summary>
    ''' Records this run through GetSqlDs as a program_log insert with account, host name, first
    ''' resolved IP address, product name and version. Single quotes in the account and host name
    ''' are doubled for the SQL text. Exceptions, including a thrown ERR reply, are caught and
    ''' dropped, so a logging failure does not stop start-up.
    ''' </summary>
    Private Sub ProgramLog()
        Dim ipadd As System.Net.IPAddress
        Dim e As Exception

        Try
            ipadd = Dns.Resolve(Dns.GetHostName()).AddressList(0)

            GetSqlDs("insert into program_log (created,account,host,ip,program,revision) values(getdate(),'" & m_account.Replace("'", "''") & "','" & Net.Dns.GetHostName().Replace("'", "''") & "','" + ipadd.ToString + "','" & Application.ProductName() & "','" & Application.ProductVersion() & "')")
        Catch e
        End Try

    End Sub
#End Region

#Region "GetDLL"
    ''' <summary>
    ''' Makes sure a support DLL is present and current. On a web launch it loads the DLL into the
    ''' process from the launch URL's folder. Otherwise it compares the local file's ProductVersion
    ''' with the server's getver reply, and downloads the DLL beside the executable when the file is
    ''' missing or the versions differ. It returns no value.
    ''' </summary>
    Public Function GetDLL(ByVal DllName As String) As String
        Dim sCmd() As String = Environment.GetCommandLineArgs
        Dim path As String
        Dim filen As String
        Dim conf As String
        Dim vals() As String
        Dim web_map() As String
        Dim web_host As String
        Dim web_path As String
        Dim lver As String
        Dim rver As String
        Dim x As DisplayBox
        Dim furl As String
        Dim e As Exception


        '*********************************************************
        ' check to see if this was run from a web launch
        If sCmd.Length > 1 Then
            web_map = sCmd(1).Split("?")
            web_path = web_map(0).Substring(0, web_map(0).LastIndexOf("/") + 1)
            ' String.Format puts in host and port only if the composed text contains {0} or {1}.
            System.Reflection.Assembly.LoadFrom(String.Format(web_path & "/" & DllName, m_web_host, m_web_port))
            GoTo endsub
        End If

        '*********************************************************
        ' determine path for executing program
        path = sCmd(0).Substring(0, sCmd(0).LastIndexOf("\") + 1)

        '*********************************************************
        ' retreive the config file to read server connection information
        filen = sCmd(0).Substring(sCmd(0).LastIndexOf("\") + 1)
        conf = filen.Substring(0, filen.LastIndexOf(".")) + ".ini"

        lver = ""
        rver = ""

        If File.Exists(path & DllName) Then
            lver = FileVersionInfo.GetVersionInfo(path & DllName).ProductVersion
            ' Needs an established session, because GetCommand sends the credentials; with the
            ' flag True, an ERR reply throws out of GetDLL.
            rver = GetCommand("getver;" & m_relative_path & DllName, True)
        End If

        If Not File.Exists(path & DllName) OrElse lver <> rver Then
            x = New DisplayBox(filen + " DLLupdate", "Now updating " + DllName + ", please wait...")
            Thread.Sleep(1000)

            ' The old copy is deleted before the download, so a failed download leaves no DLL and
            ' the program ends.
            If File.Exists(path + DllName) Then File.Delete(path + DllName)

            Dim wclient As New System.Net.WebClient
            wclient.Headers.Add("Cache-Control", "no-cache")

            Try
                furl = String.Format("http://{0}:{1}{2}{3}", m_web_host, m_web_port, m_relative_path, DllName)
                wclient.DownloadFile(furl, path + DllName)
            Catch e
                MsgBox("Error while trying to download support files, try again later." + vbCrLf + furl + vbCrLf + vbCrLf + e.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, DllName + " LiveUpdate error")
                Application.Exit()
                End
            End Try

            wclient.Dispose()
            x.Dispose()
        End If
endsub:
    End Function
#End Region

#Region "Admin User Authentication Dialog"
    ''' <summary>
    ''' Builds a modal account-and-password dialog at run time and returns OK or Cancel. The boxes
    ''' start empty, since the incoming values are not shown. Both ByRef values receive the boxes'
    ''' text whichever button closed the dialog. Enter triggers OK and Esc triggers Cancel through
    ''' AcceptButton and CancelButton.
    ''' </summary>
    Private Function PasswordBox(ByVal Caption As String, ByRef UserAccount As String, ByRef UserPassword As String) As DialogResult
        Dim lblAccount As New System.Windows.Forms.Label
        Dim lblPassword As New System.Windows.Forms.Label
        Dim txtAccount As New System.Windows.Forms.TextBox
        Dim txtPassword As New System.Windows.Forms.TextBox
        Dim btnOK As New System.Windows.Forms.Button
        Dim btnCancel As New System.Windows.Forms.Button
        Dim frm As System.Windows.Forms.Form
        Dim result As System.Windows.Forms.DialogResult

        lblAccount.Text = "Account"
        lblAccount.Size = New System.Drawing.Size(60, 20)
        lblAccount.Location = New System.Drawing.Point(10, 10)

        lblPassword.Text = "Password"
        lblPassword.Size = New System.Drawing.Size(60, 20)
        ' Each control is placed relative to the one before it, 10 pixels apart. For example, the
        ' password label's top is 10 + 20 + 10 = 40.
        lblPassword.Location = New System.Drawing.Point(lblAccount.Left, lblAccount.Height + lblAccount.Top + 10)

        txtAccount.Size = New System.Drawing.Size(150, 20)
        txtAccount.Location = New System.Drawing.Point(lblAccount.Left + lblAccount.Width, 10)

        txtPassword.Size = New System.Drawing.Size(150, 20)
        txtPassword.Location = New System.Drawing.Point(txtAccount.Left, txtAccount.Height + txtAccount.Top + 10)
        txtPassword.PasswordChar = "*"

        btnOK.Text = "OK"
        btnOK.Location = New System.Drawing.Point(txtAccount.Left + txtAccount.Width + 10, 10)
        btnOK.DialogResult = System.Windows.Forms.DialogResult.OK

        btnCancel.Text = "Cancel"
        btnCancel.Location = New System.Drawing.Point(btnOK.Left, btnOK.Height + btnOK.Top + 10)
        btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel

        frm = New Form
        frm.Size = New System.Drawing.Size(320, 100)
        frm.Text = Caption
        frm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        frm.MaximizeBox = False
        frm.MinimizeBox = False
        frm.ControlBox = False
        frm.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        frm.AcceptButton = btnOK
        frm.CancelButton = btnCancel

        ' Add controls to the form.
        frm.Controls.Add(lblAccount)
        frm.Controls.Add(lblPassword)
        frm.Controls.Add(txtAccount)
        frm.Controls.Add(txtPassword)
        frm.Controls.Add(btnOK)
        frm.Controls.Add(btnCancel)

        ' Show the dialog on screen and return the result.
        result = frm.ShowDialog()

        UserAccount = txtAccount.Text
        UserPassword = txtPassword.Text

        ' The text is read before Dispose, which releases the controls.
        frm.Dispose()

        Return result
    End Function
#End Region

#Region "Local Functions"
    ''' <summary>
    ''' Inflates the whole byte array through decompression.decompression_engine and decodes the
    ''' result as ASCII, so any byte above 127 becomes '?'.
    ''' </summary>
    Public Function Uncompress_String(ByVal theBytes() As Byte) As String
        Dim msiready As New decompression.decompression_engine(theBytes)
        Dim ascii As New System.Text.ASCIIEncoding()
        Dim unzippedbytes As Byte()

        unzippedbytes = msiready.readtoend()
        Uncompress_String = ascii.GetString(unzippedbytes)

    End Function
#End Region
End Class
