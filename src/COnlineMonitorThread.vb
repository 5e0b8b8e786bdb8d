' Runs a polling loop on its own thread that checks, about once a second, which devices in
' AppData.m_Geminis answer, and records the result on each device's status object. A device is
' queried when the machine's connection state has changed or its online or offline wait time has
' passed, and only if the device also says it is time to check. Queries go through one shared
' Lanletra client, which either asks for the device time or sends the configured command. A reply
' that does not start with ERR marks the device online. Setting m_bSTOP from another thread ends
' the loop.
Imports System.Threading
Imports System.Data.SqlClient

Public Class COnlineMonitorThread
    Public Event OnlineStatusChanged(ByVal nONLINE As Boolean)
    ''' <summary>
    ''' Read by Run on each pass; set it to True to end the thread.
    ''' </summary>
    Public m_bSTOP As Boolean
    Public m_bPaused As Boolean
    Public m_bONLINE As Boolean
    Public m_bONLINE_VALIDATED As Boolean
    Public m_nONLINE_COUNTER As Integer = 0
    Private m_nWININET_STATUS As Integer = -4
    ''' <summary>
    ''' Starts at -999, so the first poll reports a change unless the API itself returns -999.
    ''' </summary>
    Private m_nWININET_STATUS_PREV As Integer = -999
    Private m_AppData As AppData = Nothing
    Private m_Lanletra As Lanletra = Nothing
    Private m_Thread As System.Threading.Thread

    Public Sub New(ByRef theAppData As AppData)
        m_AppData = theAppData
    End Sub
    ''' <summary>
    ''' Each call starts a new thread and replaces m_Thread. The thread is a foreground thread, so
    ''' the process stays alive until m_bSTOP is set.
    ''' </summary>
    Public Sub Start()
        Dim theStart As New ThreadStart(AddressOf Run)
        m_Thread = New Thread(theStart)
        m_Thread.Name = "COnlineMonitorThread"
        m_Thread.Start()
    End Sub

    ''' <summary>
    ''' True only on the first call after the connected state changes, because the previous value is
    ''' updated on every call. Calling it from elsewhere would use up a change that Run is meant to
    ''' see.
    ''' </summary>
    Public Function HELPER_INTERNET_STATUS_CHANGED() As Boolean
        Dim bRet As Boolean = False
        m_nWININET_STATUS = WinINetAPI.GetInternetGetConnectedState()
        If (m_nWININET_STATUS <> m_nWININET_STATUS_PREV) Then
            bRet = True
        End If
        m_nWININET_STATUS_PREV = m_nWININET_STATUS
        Return bRet
    End Function

    Public Sub Run()
        Dim theGeminiStatus As CGeminiStatus
        Dim nCHECK_METHOD As Integer = 1
        Dim bSTATUS_CHANGED As Boolean = False
        Dim bTIME_TO_CHECK As Boolean = False
        Dim szRet As String
        MONITOR_LOG("COnlineMonitorThread Started")
        m_Lanletra = New Lanletra("", 80, "", "")
        ' Any command other than "time", compared case-insensitively, selects the command method.
        If (m_AppData.m_szMonitorLanletraCommand.ToLower() <> "time") Then
            nCHECK_METHOD = 2
        End If
        ' Both wait times are raised to at least 10 seconds, and the raised values are written
        ' back into the shared AppData.
        If (m_AppData.m_nMonitorWaitOnline < 10) Then
            m_AppData.m_nMonitorWaitOnline = 10
        End If
        If (m_AppData.m_nMonitorWaitOffline < 10) Then
            m_AppData.m_nMonitorWaitOffline = 10
        End If
        MONITOR_LOG(String.Format("MONITOR STARTING - Online={0} sec, Offline={1} sec, CMD={2}", m_AppData.m_nMonitorWaitOnline, m_AppData.m_nMonitorWaitOffline, m_AppData.m_szMonitorLanletraCommand))
        Do Until m_bSTOP = True
            Try
                ' Sleeping before the stop check means a stop request takes effect within about a
                ' second.
                Thread.Sleep(1000)
                If (m_bSTOP) Then
                    MONITOR_LOG("COnlineMonitorThread::Run() STOP detected. Exiting.")
                    Exit Do
                End If

                bSTATUS_CHANGED = HELPER_INTERNET_STATUS_CHANGED()

                For Each theGeminiStatus In m_AppData.m_Geminis
                    bTIME_TO_CHECK = False
                    If (bSTATUS_CHANGED) Then
                        MONITOR_LOG("  [!] Internet Status value changed to " & m_nWININET_STATUS)
                        bTIME_TO_CHECK = True
                    End If

                    If theGeminiStatus.IsOnline() Then
                        ' Elapsed time is measured from the last time the device was online in
                        ' both branches; only the threshold differs. Example: with an online wait
                        ' of 30, a device last online 31 seconds ago is due.
                        If Now.Subtract(theGeminiStatus.LastTimeOnline()).TotalSeconds > m_AppData.m_nMonitorWaitOnline Then
                            MONITOR_LOG("  [!] ONLINE and WAIT TIME EXPIRED")
                            bTIME_TO_CHECK = True
                        End If
                    Else
                        If Now.Subtract(theGeminiStatus.LastTimeOnline()).TotalSeconds > m_AppData.m_nMonitorWaitOffline Then
                            MONITOR_LOG("  [!] OFFLINE and WAIT TIME EXPIRED")
                            bTIME_TO_CHECK = True
                        End If
                    End If

                    ' And evaluates IsTimeToCheck for every device on each pass, even when no
                    ' check is due; both conditions must be true before the device is queried.
                    If (bTIME_TO_CHECK = True) And (theGeminiStatus.IsTimeToCheck()) Then
                        MONITOR_LOG("CHECKING " & theGeminiStatus.Hostname() & " @ " & theGeminiStatus.IP & ":" & theGeminiStatus.PORT)
                        Try
                            ' One Lanletra instance serves every device, so host, port and
                            ' credentials must be reset before each query.
                            m_Lanletra.web_host = theGeminiStatus.IP
                            ' CShort throws for a port above 32767; that goes to the catch below
                            ' and leaves the device status unchanged.
                            m_Lanletra.web_port = CShort(theGeminiStatus.PORT)
                            m_Lanletra.account = m_AppData.ServerUsername
                            m_Lanletra.password = m_AppData.ServerPassword
                            m_Lanletra.login_time = Now
                            Select Case (nCHECK_METHOD)
                                Case 1
                                    ' "time" method
                                    szRet = m_Lanletra.LanletraGetTime()
                                Case 2
                                    ' "command" method
                                    szRet = m_Lanletra.GetCommand(m_AppData.m_szMonitorLanletraCommand, True)
                            End Select
                            MONITOR_LOG(String.Format("    {0} = {1}:{2} - IsOnline()={3}    Response: {4}", theGeminiStatus.Hostname(), theGeminiStatus.IP, theGeminiStatus.PORT, theGeminiStatus.IsOnline(), szRet))
                            ' A reply starting with ERR counts as offline; any other reply counts
                            ' as online.
                            If (szRet.StartsWith("ERR")) Then
                                theGeminiStatus.UPDATE_ONLINE(False)
                                MONITOR_LOG("  " & szRet)
                            Else
                                theGeminiStatus.UPDATE_ONLINE(True)
                                MONITOR_LOG("  OK")
                                ' A hostname equal to the IP means no name has been learned yet,
                                ' so the device's INI is fetched and its webtms_hostname is used.
                                ' A failure here is only logged and does not change the online
                                ' result.
                                If (theGeminiStatus.Hostname() = theGeminiStatus.IP) Then
                                    Dim szGetIniResp As String = String.Empty
                                    Dim szINI_hostname As String = String.Empty
                                    Try
                                        szGetIniResp = m_Lanletra.GetCommand("GetIni;", True)
                                        GetLanletraINIEntry(szGetIniResp, "webtms_hostname", szINI_hostname)
                                        If (szINI_hostname.Length > 0) Then
                                            theGeminiStatus.SetHostname(szINI_hostname)
                                        End If
                                    Catch exIni As Exception
                                        MONITOR_LOG(exIni.Message)
                                    End Try
                                End If
                            End If
                        Catch ex As Exception
                            Dim szMSG As String = ex.Message
                            MONITOR_LOG("CHECK Exception: " & szMSG)
                            ' This error switches the thread to the time method for every device
                            ' from then on; nothing switches it back to the command method.
                            If (szMSG.StartsWith("ERR")) And (szMSG.IndexOf("Invalid request!") > 0) Then
                                ' - use "time" method
                                nCHECK_METHOD = 1
                            End If
                        End Try
                    End If
                Next

            Catch ex As Exception
                ' Errors outside a device check are logged and the loop goes on; only m_bSTOP ends
                ' it.
                MONITOR_LOG("LOOP Exception: " & ex.Message)
            End Try
        Loop
        MONITOR_LOG("MONITOR TERMINATING")
    End Sub

    Public Sub MONITOR_LOG(ByRef sz As String)
    End Sub

    ''' <summary>
    ''' Looks for a key=value line in INI text and returns True with the value in szValue; szValue
    ''' keeps its old value when nothing matches. Nothing, empty text and replies starting with ERR
    ''' return False.
    ''' </summary>
    Public Function GetLanletraINIEntry(ByRef szLanletraINI As String, ByVal szField As String, ByRef szValue As String) As Boolean
        Dim bRet As Boolean = False
        If (szLanletraINI Is Nothing) Then Return bRet
        If (szLanletraINI.Length = 0) Then Return bRet
        If (szLanletraINI.StartsWith("ERR") = True) Then Return bRet
        Dim sr As New System.IO.StringReader(szLanletraINI)
        bRet = False
        Dim szLine As String = sr.ReadLine()
        While szLine IsNot Nothing
            szLine = szLine.Trim()
            ' Blank lines, section headers and lines starting with ; or ' are skipped, so sections
            ' are ignored and the first matching key in any section wins.
            If szLine.Length = 0 Then
                ' do nothing
            ElseIf szLine.StartsWith("[") Then
                ' do nothing
            ElseIf szLine.StartsWith(";") Then
                ' do nothing
            ElseIf szLine.StartsWith("'") Then
                ' do nothing
            Else
                Dim iIndex As Integer
                iIndex = szLine.IndexOf("=")
                If (iIndex >= 0) Then
                    Dim itemArray() As String
                    ' Splitting into at most two parts keeps any later = inside the value, and a
                    ' line such as key= yields an empty value with True. Keys compare
                    ' case-insensitively but are not trimmed: webtms_hostname=unit7 gives unit7,
                    ' while webtms_hostname = unit7 does not match.
                    itemArray = szLine.Trim().Split("=".ToCharArray(), 2)
                    If itemArray.Length = 2 Then
                        If (itemArray(0).ToLower() = szField.ToLower()) Then
                            szValue = itemArray(1)
                            bRet = True
                            Exit While
                        End If
                    End If
                End If
            End If
            szLine = sr.ReadLine()
        End While
        sr.Close()
        Return bRet
    End Function

End Class
