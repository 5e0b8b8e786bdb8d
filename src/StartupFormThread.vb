' Loads the application's startup data on a background thread and reports progress through events.
' Start stores the parameter block and launches Run on a new thread. Run raises Started, calls
' LOAD_STARTUP_DATA and raises Stopped with the outcome, even after an exception.
' LOAD_STARTUP_DATA runs a fixed sequence against the server and stops at the first failed stage:
' optional connection check, optional version fetch, customer ID, system config, application
' setup, login record, optional ticket load and county map caching. Stage failures write their
' text to the AppData object's m_szLastError, while an exception's message goes to this class's
' own m_szLastError.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text

Public Class StartupFormThread

    ''' <summary>
    ''' All three events are raised on the worker thread, so a handler that touches form controls
    ''' has to marshal back to the UI thread itself.
    ''' </summary>
    Public Delegate Sub StartedEventHandler()
    Public Event Started As StartedEventHandler

    Public Delegate Sub StoppedEventHandler(ByVal bSuccess As Boolean)
    ''' <summary>
    ''' bSuccess is LOAD_STARTUP_DATA's return value, or False when it threw.
    ''' </summary>
    Public Event Stopped As StoppedEventHandler

    Public Delegate Sub StatusUpdateEventHandler(ByVal szStatus As String)
    Public Event StatusUpdate As StatusUpdateEventHandler

    Private m_Thread As System.Threading.Thread

    ''' <summary>
    ''' Holds only the message of an exception caught in Run; ordinary stage failures are reported
    ''' through m_StartupParam.m_AppData.m_szLastError instead.
    ''' </summary>
    Private m_szLastError As String
    Private m_StartupParam As WebTMS_STARTUP_PARAM = Nothing

    Public Function GetLastError() As String
        Return m_szLastError
    End Function

    Public Sub Start(ByVal theParam As WebTMS_STARTUP_PARAM)
        ' Must be assigned before the thread starts, because Run reads the parameter block only
        ' from this field.
        m_StartupParam = theParam

        Dim tStart As New System.Threading.ThreadStart(AddressOf Run)

        m_Thread = New System.Threading.Thread(tStart)

        m_Thread.Name = "StartupFormThread"

        m_Thread.Start()
    End Sub

    Public Sub Run()
        Dim bResult As Boolean = False

        ' Raised before any server work, so listeners can show progress UI before the first status
        ' update.
        RaiseEvent Started()

        Try
            bResult = LOAD_STARTUP_DATA()
        Catch ex As Exception
            m_szLastError = ex.Message
            MsgBox(m_szLastError, 0 + 16, Nothing)
            bResult = False
        Finally
            ' Sitting in Finally, this gives exactly one Stopped per Run, whether the load
            ' returned or threw.
            RaiseEvent Stopped(bResult)
        End Try

    End Sub

    ''' <summary>
    ''' Each network stage is retried a fixed number of times, and the error text from the last
    ''' attempt is the one reported. Any path that leaves without an explicit Return yields the
    ''' Boolean default, False.
    ''' </summary>
    Public Function LOAD_STARTUP_DATA() As Boolean
        Dim bSuccess As Boolean
        Dim csi As CMSystemInformation
        Dim ds As DataSet = Nothing
        Dim iTryCount As Integer

        Dim szError As String, szResponse As String
        Dim szData As String, szSQL As String

        Dim sb As New StringBuilder(4096)

        If m_StartupParam.m_bDoParsley Then
            If Not WebTMS.Lanletra.ParsleyEx(m_StartupParam.m_AppData.ServerHostname, m_StartupParam.m_AppData.ServerPort, szError) Then
                m_StartupParam.m_AppData.m_szLastError = (String.Format("Error Connecting To Server{0}{0}{1}", vbNewLine, szError))
                ' Returns False, the function's default value, with the connection error already
                ' stored in AppData.
                Exit Function
            End If
        End If

        Dim lanletra As New Lanletra(m_StartupParam.m_AppData.ServerHostname, m_StartupParam.m_AppData.ServerPort, m_StartupParam.m_AppData.ServerUsername, m_StartupParam.m_AppData.ServerPassword)

        If m_StartupParam.m_bCheckVersion Then
            'validate version
            RaiseEvent StatusUpdate("Checking Version")

            bSuccess = False
            ' Up to five attempts; szResponse is only trusted after one of them succeeds.
            For iTryCount = 1 To 5
                If lanletra.GetProgramVersion("/LanletraWeb/WebTMS.exe", szResponse, szError) Then
                    bSuccess = True
                    Exit For
                End If
            Next
            If Not bSuccess Then
                m_StartupParam.m_AppData.m_szLastError = (String.Format("Error Validating Application Version:{0}{0}{1}", vbNewLine, szError))
                Return False
            End If

            m_StartupParam.m_AppData.m_STARTUP_INFO.ApplicationVersionOnServer = szResponse
        End If

        ' A CID of 0 is treated as not yet known, and GetCustomerID signals failure with -1, so
        ' the loop keeps trying until a value other than -1 comes back.
        If m_StartupParam.m_AppData.CID = 0 Then
            bSuccess = False
            For iTryCount = 1 To 5
                m_StartupParam.m_AppData.CID = lanletra.GetCustomerID(szError)
                If m_StartupParam.m_AppData.CID <> -1 Then
                    bSuccess = True
                    Exit For
                End If
            Next
            If Not bSuccess Then
                m_StartupParam.m_AppData.m_szLastError = (String.Format("Error Getting Customer ID From Server:{0}{0}{1}", vbNewLine, szError))
                Return False
            End If
        End If

        RaiseEvent StatusUpdate("Loading System Setup ...")

        bSuccess = False
        For iTryCount = 1 To 5
            ' A reply counts as good only when it is non-null and does not start with "ERR"; on
            ' success szData keeps that reply for the parser below.
            szData = m_StartupParam.m_AppData.LANLETRA_GetCommand("GetIni;")
            If szData IsNot Nothing Then
                If Not szData.StartsWith("ERR") Then
                    bSuccess = True
                    Exit For
                End If
            End If
        Next
        If Not bSuccess Then
            m_StartupParam.m_AppData.m_szLastError = ("Error Loading System Config")
            Return False
        End If

        ' A reply that arrived but fails to parse gets the same message as a fetch that never
        ' succeeded.
        If Not m_StartupParam.m_AppData.LOAD_LANLETRA_INI(szData) Then
            m_StartupParam.m_AppData.m_szLastError = ("Error Loading System Config")
            Return False
        End If

        'check application version
        Dim vClientVersion As System.Version = m_StartupParam.m_AppData.WebTMSClientMinVersion
        Dim nCompareResult As Integer = vClientVersion.CompareTo(System.Reflection.Assembly.GetExecutingAssembly().GetName().Version)

        If nCompareResult > 0 Then
            Return True
        End If

        RaiseEvent StatusUpdate("Loading Application Setup ...")

        szSQL = m_StartupParam.m_AppData.GET_STARTUP_SQL

        bSuccess = False
        ' The application setup query gets three attempts instead of five, and ValidateDataset
        ' decides what counts as a usable result.
        For iTryCount = 1 To 3
            ds = m_StartupParam.m_AppData.LANLETRA_GetDataSet(szSQL, False, szError)
            If CMUtility.ValidateDataset(ds) Then
                bSuccess = True
                Exit For
            End If
        Next
        If Not bSuccess Then
            m_StartupParam.m_AppData.m_szLastError = szError
            Return False
        End If

        ' AppData's own loader reports failure here without this method setting any error text.
        If Not m_StartupParam.m_AppData.LOAD_STARTUP_DATA(ds) Then
            Return False
        End If

        If ds IsNot Nothing Then
            ds.Dispose()
            ds = Nothing
        End If

        RaiseEvent StatusUpdate("Logging In ...")

        csi = New CMSystemInformation

        With m_StartupParam.m_AppData.m_USER
            ' Collected before csi.ToString is embedded as the last argument of the login
            ' statement.
            csi.GetSystemInformation()

            szSQL = ("EXEC WTM_UserLogin {0}, '{1}', '{2}', '{3}', '{4}'")
            ' The customer id goes in unquoted, while each text argument has its single quotes
            ' doubled so it stays inside its literal. The timestamp is the current UTC time as
            ' yyyy-MM-dd HH:mm:ss.
            szSQL = String.Format(szSQL, .m_cid, Replace(.m_account, "'", "''"), System.Reflection.Assembly.GetExecutingAssembly.GetName().Name.Replace("'", "''"), Now.ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss"), csi.ToString.Replace("'", "''"))
            ' The result set is disposed without being read; the user type below comes from
            ' .m_ingroup on the already loaded user object.
            ds = m_StartupParam.m_AppData.LANLETRA_GetDataSet(szSQL, False, szError)
            If ds IsNot Nothing Then
                ds.Dispose()
                ds = Nothing
            End If

            ' Only these exact group names are accepted; any other group ends startup with an
            ' error.
            Select Case .m_ingroup
                Case "SYSOP", "Administrator", "Administrators"
                    m_StartupParam.m_AppData.m_UserType = AppData.UserType.Administrator
                Case "Operator"
                    m_StartupParam.m_AppData.m_UserType = AppData.UserType.Operator
                Case "Locator"
                    m_StartupParam.m_AppData.m_UserType = AppData.UserType.Locator
                Case Else
                    m_StartupParam.m_AppData.m_szLastError = ("Invalid Account Type for this application.")
                    Return False
            End Select

        End With

        'load tickets
        If m_StartupParam.m_bLoadTickets Then
            RaiseEvent StatusUpdate("Loading Tickets ...")

            szSQL = m_StartupParam.m_AppData.GET_REFRESH_SQL

            bSuccess = False
            For iTryCount = 1 To 5
                ds = m_StartupParam.m_AppData.LANLETRA_GetDataSet(szSQL, True, szError)
                If CMUtility.ValidateDataset(ds) Then
                    bSuccess = True
                    Exit For
                End If
            Next
            If Not bSuccess Then
                m_StartupParam.m_AppData.m_szLastError = szError
                Return False
            End If

            If Not m_StartupParam.m_AppData.LOAD_REFRESH_DATA(ds) Then
                Return False
            End If
        End If

        bSuccess = False
        For iTryCount = 1 To 5
            ' Retries are cheap because LOAD_COUNTY_MAPS skips states whose cache file already
            ' exists, so a later attempt only fetches what an earlier one missed.
            If LOAD_COUNTY_MAPS() Then
                bSuccess = True
                Exit For
            End If
        Next
        If bSuccess Then
            Return True
        End If

        ' Reached only after all five map caching attempts have returned False.
        Return False
    End Function

    ''' <summary>
    ''' Caches one county-shape file per state for centers where both the center and the customer
    ''' use mapping. For example, folder "X" and state "TX" give "X\CPCACHE_TX.tmp". An existing
    ''' file is never refreshed here. Only a missing or "ERR" reply returns False; a failed file write sets
    ''' the error text but still returns True.
    ''' </summary>
    Private Function LOAD_COUNTY_MAPS() As Boolean
        Dim bResult As Boolean
        With m_StartupParam.m_AppData
            Dim TCC As CCustomer_Centers
            Dim TCenter As CTM_Centers

            For Each TCC In .m_DATA_CUSTOMER_CENTERS

                TCenter = .GET_TM_CENTER(TCC.m_center_id)

                If TCenter IsNot Nothing Then 'should not be
                    If TCenter.m_mapping And TCC.m_uses_mapping Then
                        'load map caches
                        Dim szCacheCountyMapState As String = String.Format("{0}\CPCACHE_{1}.tmp", .m_szAppDataFolder, TCenter.m_state)

                        If Not File.Exists(szCacheCountyMapState) Then

                            RaiseEvent StatusUpdate(String.Format("Caching County Map: {0} ...", TCenter.m_state))

                            'load county map for this center's state
                            Dim szCountyCoords As String = String.Format("qmcmd;searchshapes;{0};all;counties;st:co:name;;False", TCenter.m_state)

                            ' The whole server reply is written to the cache file unchanged.
                            szCountyCoords = .LANLETRA_GetCommand(szCountyCoords)
                            If szCountyCoords Is Nothing OrElse szCountyCoords.StartsWith("ERR") Then
                                .m_szLastError = String.Format("Failed to load County map for {0}", TCenter.m_state)
                                bResult = False
                                ' Leaves the With block and the loop, returning bResult, which is
                                ' still False.
                                GoTo DONE
                            End If

                            If Not CMUtility.WriteFile(szCacheCountyMapState, False, False, szCountyCoords) Then
                                .m_szLastError = String.Format("Error saving County Map cache file:{0}{0}{1}", vbNewLine, szCacheCountyMapState)
                            End If
                        End If
                    End If
                End If

            Next

            ' Reached after every center has been visited, including when some cache file writes
            ' failed.
            Return True
        End With

DONE:
        Return bResult
    End Function
End Class
