Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Net
Imports System.Text
Imports system.data

''' <summary>
''' Extends LanletraCommands. The constructor fills the inherited connection fields. Static helpers
''' check the launch arguments and the clock, and load and save the INI defaults. The query helpers
''' report failure as -1, False or Nothing plus an error text instead of throwing.
''' </summary>
<Serializable()> _
Public Class Lanletra
    Inherits LanletraCommands


    ''' <summary>
    ''' Copies the arguments into the inherited fields and stamps login_time with the local time,
    ''' then calls SetProxy after those fields are assigned.
    ''' </summary>
    Public Sub New(ByVal szWebHost As String, ByVal nWebPort As Short, ByVal szAccount As String, ByVal szPassword As String)

        web_host = szWebHost
        web_port = nWebPort

        account = szAccount
        password = szPassword

        login_time = Now


        SetProxy()


    End Sub

#Region "Startup Checks"

    ''' <summary>
    ''' Reads a web launch from the command line with LoginFromWeb's own reading: host, port,
    ''' account, password, login time and program. False with no arguments, and False with the error
    ''' text for credentials older than the 120-hour limit, made for another program or unreadable.
    ''' </summary>
    Public Shared Function ParseCommandLineArguments(ByRef szHost As String, ByRef nPort As Integer, ByRef szUser As String, ByRef szPass As String, ByRef szTime As String, ByRef szApp As String, ByRef szErr As String) As Boolean
        ' Argument 0 is the program path, so fewer than 2 entries means no launch arguments; the
        ' result is False with szErr left untouched.
        If Environment.GetCommandLineArgs.Length < 2 Then Return False

        ' A fresh LanletraCommands serves only as a parser; on success its fields are copied into
        ' the ByRef outputs.
        Dim theLogin As New LanletraCommands
        Try
            szErr = theLogin.ReadLoginFromWeb()
        Catch ex As Exception
            szErr = "ERR - Login credentials are incorrect, log in again!"
        End Try
        ' Only the exact text "OK" counts as success; any other text is kept in szErr for the
        ' caller.
        If szErr <> "OK" Then Return False

        szErr = String.Empty
        szHost = theLogin.web_host
        nPort = theLogin.web_port
        szUser = theLogin.account
        szPass = theLogin.password
        ' ToString uses the current culture, so the format of szTime depends on the machine's
        ' settings.
        szTime = theLogin.login_time.ToString()
        szApp = theLogin.web_name
        Return True
    End Function

    ''' <summary>
    ''' Asks the server's clock (/Parsley). False with the error text when the server can't be
    ''' reached or the clocks differ by more than 5 minutes.
    ''' </summary>
    Public Shared Function ParsleyEx(ByVal szHost As String, ByVal nPort As Integer, ByRef szErr As String) As Boolean
        Dim tServer As Date
        Dim wclient As New WebClient
        Try
            ' no-cache asks intermediate caches not to return a stale time.
            wclient.Headers.Add("Cache-Control", "no-cache")
            ' The body is decoded as ASCII and converted with CDate, so a body that is not a date
            ' lands in the same Catch as a network failure.
            tServer = CDate(Encoding.ASCII.GetString(wclient.DownloadData(String.Format("http://{0}:{1}/Parsley", szHost, nPort))))
        Catch ex As Exception
            szErr = String.Format("Unable to get time from server ({0}:{1}): {2}", szHost, nPort, ex.Message)
            Return False
        Finally
            wclient.Dispose()
        End Try

        ' Both times are compared in UTC, so time-zone differences don't count. DateDiff in
        ' minutes counts minute boundaries crossed: 10:00:59 against 10:06:00 gives 6 and fails.
        ' Abs lets the client be either ahead or behind.
        If Math.Abs(DateDiff(DateInterval.Minute, tServer.ToUniversalTime(), Now.ToUniversalTime())) > 5 Then
            szErr = "Your computer's time is off by more than 5 minutes.  You must adjust your time to match the server time which is currently " & tServer & " before you can proceed."
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The version of the program file that the server serves at szPath (the getver command).
    ''' </summary>
    Public Function GetProgramVersion(ByVal szPath As String, ByRef szResponse As String, ByRef szErr As String) As Boolean
        ' Any reply starting with ERR is copied to szErr as a failure; otherwise the whole reply
        ' is returned in szResponse.
        szResponse = GetVer("getver;" & szPath)
        If szResponse.StartsWith("ERR") Then
            szErr = szResponse
            Return False
        End If
        Return True
    End Function

#End Region

#Region ".INI File Methods"

    ''' <summary>
    ''' Reads key=value lines from WebTMS.INI beside the executable. If the file is missing, both
    ''' ByRef arguments stay unchanged. Keys match case-sensitively, and lines without '=' or with
    ''' unknown keys are skipped.
    ''' </summary>
    Public Shared Sub INI_LoadDefaults(ByRef theDefaultServers As ArrayList, ByRef theDefaultAccount As String)

        Dim bIsServerInList As Boolean
        Dim dummy As Integer
        Dim i As Integer
        Dim j As Integer
        Dim szFullPath As String
        Dim theStreamRdr As StreamReader
        Dim ss As String
        Dim x() As String = Nothing

        szFullPath = GetApplicationPath() & "WebTMS.INI"

        Try
            If (Not File.Exists(szFullPath)) Then Return

            theStreamRdr = New StreamReader(szFullPath)
            ss = theStreamRdr.ReadLine()
            i = 1
            While ss IsNot Nothing
                ' The limit of 2 splits at the first '=' only, so a value may itself contain '='.
                x = ss.Split("=".ToCharArray(), 2)
                If (x.Length = 2) Then
                    Select Case (x(0))
                        Case "SERVERS"
                            ss = x(1)
                            x = ss.Split(","c)
                            ' Each SERVERS line replaces the list, so a later SERVERS line wins.
                            ' Duplicates are dropped by exact, case-sensitive match, keeping first
                            ' occurrences in order: "a,b,a" gives [a, b].
                            theDefaultServers = New ArrayList(10)
                            For j = 0 To UBound(x)
                                bIsServerInList = False
                                For dummy = 0 To (theDefaultServers.Count - 1)
                                    If (CType(theDefaultServers(dummy), String) = x(j)) Then bIsServerInList = True
                                Next
                                If (Not bIsServerInList) Then
                                    theDefaultServers.Add(CType(x(j), Object))
                                End If
                            Next
                        Case "ACCOUNT"
                            theDefaultAccount = x(1)
                    End Select
                End If

                ss = theStreamRdr.ReadLine()
                i = (i + 1)
            End While

            theStreamRdr.Close()
        Catch ex As Exception
            Try
                theStreamRdr.Close()
            Catch ex3 As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Moves the current server to the front of theDefaultServers in place, so the caller sees the
    ''' new order, and then rewrites the file.
    ''' </summary>
    Public Sub INI_SaveDefaults(ByVal szCurrentHostname As String, ByRef theDefaultServers As ArrayList, ByVal szDefaultAccount As String)

        Dim i As Integer
        Dim sb As StringBuilder
        Dim theStreamWrite As StreamWriter
        Dim szFullPath As String
        Dim szFullHostname As String
        Dim szServer As String

        ' Get Full path to INI file
        szFullPath = GetApplicationPath() & "WebTMS.INI"

        'Build the full hostname
        If (web_port = 80) Then
            szFullHostname = szCurrentHostname.ToLower
        Else
            szFullHostname = String.Format("{0}:{1}", szCurrentHostname.ToLower, web_port)
        End If

        ' Shuffle Servers
        For i = 0 To (theDefaultServers.Count - 1) Step 1
            szServer = CType(theDefaultServers.Item(i), String)
            If (String.Compare(szServer, szFullHostname, True) = 0) Then
                theDefaultServers.RemoveAt(i)
                Exit For
            End If
        Next
        theDefaultServers.Insert(0, szFullHostname)

        ' Build list of servers to save
        sb = New StringBuilder(512)
        ' Commas go between entries only, the same format INI_LoadDefaults splits.
        For i = 0 To (theDefaultServers.Count - 1) Step 1
            If (i > 0) Then sb.Append(",")
            sb.Append(CType(theDefaultServers.Item(i), String))
        Next

        Try
            ' False overwrites the file rather than appending.
            theStreamWrite = New StreamWriter(szFullPath, False)

            ' Write values
            theStreamWrite.WriteLine(String.Format("SERVERS={0}", sb.ToString()))
            theStreamWrite.WriteLine(String.Format("ACCOUNT={0}", szDefaultAccount))

            theStreamWrite.Close()
        Catch ex As Exception
            Try
                theStreamWrite.Close()
            Catch ex2 As Exception
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Keeps argument 0 up to and including its last backslash: "C:\App\x.exe" gives "C:\App\".
    ''' With no backslash it returns "", and names appended to it resolve against the current
    ''' directory.
    ''' </summary>
    Public Shared Function GetApplicationPath() As String

        Dim i As Integer
        Dim args() As String
        Dim szFullPath As String = ""
        args = Environment.GetCommandLineArgs()
        If (args.Length > 0) Then
            i = args(0).LastIndexOf("\")
            If (i >= 0) Then szFullPath = args(0).Substring(0, i + 1)
        End If
        Return szFullPath

    End Function

#End Region

    ''' <summary>
    ''' Expects exactly one table with one row and reads its first column as an Integer. Any other
    ''' shape returns -1 with szError as GetDataSet left it.
    ''' </summary>
    Public Function GetCount(ByVal szSQL As String, ByRef szError As String) As Integer

        Dim ds As DataSet
        Dim nCount As Integer

        Try
            ds = GetDataSet(szSQL, False, szError)

            If (ds Is Nothing) Then
                Return (-1)
            End If
            If (ds.Tables.Count <> 1) Then
                Return (-1)
            End If
            If (ds.Tables(0).Rows.Count <> 1) Then
                Return (-1)
            End If

            ' CType throws on DBNull or non-numeric values, which the Catch turns into -1 and the
            ' message.
            nCount = CType(ds.Tables(0).Rows(0).Item(0), Integer)

        Catch ex As Exception
            szError = ex.Message
            Return (-1)
        End Try

        Return (nCount)

    End Function

    ''' <summary>
    ''' Looks up cid for the current account. It returns -1 when there is no row, more than one row,
    ''' or a null cid.
    ''' </summary>
    Public Function GetCustomerID(ByRef szError As String) As Integer

        Dim ds As DataSet

        Dim nCID As Integer = (-1)

        Try
            ' Doubling single quotes keeps the account name inside the SQL string literal.
            Dim szSQL As String = String.Format("SELECT [cid] FROM Users WHERE Account='{0}'", Replace(account, "'", "''"))

            ds = GetDataSet(szSQL, False, szError)
            If (ds Is Nothing) Then
                Return (-1)
            End If
            If (ds.Tables.Count = 1) AndAlso (ds.Tables(0).Rows.Count = 1) Then
                If (Not IsDBNull(ds.Tables(0).Rows(0)("cid"))) Then
                    nCID = CInt(ds.Tables(0).Rows(0)("cid"))
                End If
            End If
            ds.Dispose()
            ds = Nothing

        Catch ex As Exception
            szError = ex.Message
            Return (-1)
        End Try

        Return (nCID)

    End Function

    Public Function ExecuteCommand(ByVal szSQL As String, ByRef nRowsAffected As Integer, ByRef szError As String) As Boolean

        Dim strez As String = "No Response From Server"
        Dim wc As WebClient

        Dim data As String
        Dim result() As Byte
        Dim returnedData As String

        Try

            ' A six-character value from Crypto.Password is sent in front of the Crypto.f output
            ' and is also passed to Crypto.f with the request text.
            Dim szSalt As String = Crypto.Password(6)

            ' The request text is "<UTC time> GMT;account;password;sqlcmd;<SQL>", so the SQL is
            ' the last field and may contain semicolons of its own.
            data = szSalt & Crypto.f(szSalt, True, String.Format("{0} GMT;{1};{2};sqlcmd;{3}", Now.ToUniversalTime.ToString, account, password, szSQL))

            wc = New WebClient
            wc.Headers.Add("Cache-Control", "no-cache")
            result = wc.UploadData(String.Format("http://{0}:{1}/LanletraRequest", web_host, web_port), "POST", System.Text.Encoding.ASCII.GetBytes(data))
            returnedData = System.Text.Encoding.ASCII.GetString(result)

            wc.Dispose()

        Catch ex As Exception
            szError = ex.Message
            wc.Dispose()
            Return False
        End Try

        If (returnedData Is Nothing) Then
            szError = "No Response From Server"
            nRowsAffected = 0
            Return False
        End If

        If (returnedData.Length > 0) Then

            strez = returnedData

            ' Success needs the prefix "OK "; Val reads the leading number after it, so "OK 3
            ' rows" gives 3 and "OK x" gives 0.
            If (returnedData.StartsWith("OK ")) Then
                nRowsAffected = CInt(Val(returnedData.Substring(3)))
                Return True
            End If

        End If

        ' Any other non-empty reply becomes szError verbatim; an empty reply leaves "No Response
        ' From Server".
        szError = strez
        nRowsAffected = 0
        Return False

    End Function

    ''' <summary>
    ''' Calls the base GetSqlDs with bAsBulk unchanged and turns its exceptions into Nothing plus
    ''' szError. GetCount and GetCustomerID treat Nothing as failure.
    ''' </summary>
    Public Function GetDataSet(ByVal request As String, ByVal bAsBulk As Boolean, ByRef szError As String) As DataSet

        Dim theDataSet As DataSet = Nothing

        Try
            theDataSet = MyBase.GetSqlDs(request, bAsBulk)

        Catch ex As System.Exception
            theDataSet = Nothing
            szError = ex.Message
        End Try

        Return theDataSet

    End Function

End Class
