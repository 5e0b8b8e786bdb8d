' Keeps offline ticket responses in memory and stores them in a local Access database between
' runs. Each response sits both in a Hashtable keyed by Response_ID, for lookup and replacement,
' and in an ArrayList that keeps the order responses were added. The add and remove methods update
' both collections so they hold the same set. LOAD_RESP_QUEUE_MDB builds a queue from the file
' named by RESP_QUEUE_FILENAME_MDB. SAVE_RESP_QUEUE_MDB rewrites that file from the list through
' SAVE_RESP_QUEUE_MDB_PROCESS.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections

<Serializable()> Public Class COfflineResponseQueue
    ''' <summary>
    ''' Lookup by Response_ID; must hold exactly the objects in m_RESP_LIST.
    ''' </summary>
    Private m_RESP_HASH As Hashtable
    ''' <summary>
    ''' Keeps insertion order; Count, GET_RESP_LIST and saving all read this list.
    ''' </summary>
    Private m_RESP_LIST As ArrayList

    Public Sub New()
        m_RESP_HASH = New Hashtable(16)
        m_RESP_LIST = New ArrayList(16)
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return m_RESP_LIST.Count
        End Get
    End Property

    Public Function GET_RESP_LIST() As ArrayList
        ' Hands out the live list, not a copy. Adding or removing through it leaves m_RESP_HASH
        ' out of step, so use ADD_RESPONSE and REMOVE_RESPONSE instead.
        Return m_RESP_LIST
    End Function

    Public Function ADD_RESPONSE(ByRef objOLR As COfflineResponse) As Boolean
        ' A response whose ID is already queued replaces the old one. The old object leaves both
        ' collections and the new one goes to the end of the list, so re-adding moves a response
        ' to the back of the save order.
        If (m_RESP_HASH.ContainsKey(objOLR.Response_ID)) Then
            Dim objPREV As COfflineResponse
            objPREV = CType(m_RESP_HASH(objOLR.Response_ID), COfflineResponse)
            m_RESP_HASH.Remove(objPREV.Response_ID)
            m_RESP_LIST.Remove(objPREV)
        End If
        ' Stamps the queue time on every add, overwriting any date the caller set.
        objOLR.m_dtResponseDate = Now
        m_RESP_HASH.Add(objOLR.Response_ID, objOLR)
        m_RESP_LIST.Add(objOLR)
        ' Always True; a replacement is not reported differently from a new add.
        Return True
    End Function

    Public Function HAVE_RESPONSE(ByVal nTicket_Responses_id As Integer) As Boolean
        Return m_RESP_HASH.ContainsKey(nTicket_Responses_id)
    End Function

    Public Function GET_RESPONSE(ByVal nTicket_Responses_id As Integer) As COfflineResponse
        ' Returns Nothing rather than throwing when the ID is not queued.
        If m_RESP_HASH.ContainsKey(nTicket_Responses_id) = False Then
            Return Nothing
        End If
        Return CType(m_RESP_HASH(nTicket_Responses_id), COfflineResponse)
    End Function

    Public Function REMOVE_RESPONSE(ByVal nTicket_Responses_id As Integer) As Boolean
        If m_RESP_HASH.ContainsKey(nTicket_Responses_id) = False Then
            Return False
        End If
        ' The list has no key, so it is scanned for the first entry with the same ID. Leaving the
        ' loop right after Remove keeps the enumerator from advancing over the changed list, which
        ' ArrayList does not allow.
        m_RESP_HASH.Remove(nTicket_Responses_id)
        Dim theResponse As COfflineResponse = Nothing
        For Each theResponse In m_RESP_LIST
            If theResponse.Response_ID = nTicket_Responses_id Then
                m_RESP_LIST.Remove(theResponse)
                theResponse = Nothing
                Exit For
            End If
        Next
        Return True
    End Function

    Public Shared Function RESP_QUEUE_FILENAME_MDB(ByRef theAppData As AppData) As String
        Dim szRESP_QUEUE_FILENAME As String
        ' Joins the folder, the lowercased host, the port and the uppercased user with spaces made
        ' underscores. Folder C:\Data\, host Srv, port 80 and user ops user give C:\Data\\srv 80
        ' OPS_USER RESPQUEUE.mdb, and the doubled backslash is then collapsed to C:\Data\srv 80
        ' OPS_USER RESPQUEUE.mdb. Each server, port and account therefore gets its own file.
        Const FILE_FORMAT As String = "{0}\{1} {2} {3} RESPQUEUE.mdb"
        szRESP_QUEUE_FILENAME = String.Format(FILE_FORMAT, theAppData.m_szAppDataFolder, theAppData.m_szServerHostname.ToLower(), theAppData.ServerPort, theAppData.ServerUsername.ToUpper().Replace(" ", "_"))
        szRESP_QUEUE_FILENAME = szRESP_QUEUE_FILENAME.Replace("\\", "\")
        Return szRESP_QUEUE_FILENAME
    End Function

    ''' <summary>
    ''' Returns an empty queue if the file is missing or will not open. A row that cannot be read is
    ''' left out and the rows after it still load. When rows share a Response_ID, the first one read
    ''' wins.
    ''' </summary>
    Public Shared Function LOAD_RESP_QUEUE_MDB(ByRef theAppData As AppData) As COfflineResponseQueue
        Dim theOutputRespQueue As COfflineResponseQueue = Nothing
        Dim szDbFileName As String = String.Empty
        Dim szSQL As String
        Dim theMDB As CAccessDB = Nothing
        Dim theDataSet As DataSet = Nothing
        Dim szError As String = String.Empty
        Dim theResp As COfflineResponse = Nothing
        Try
            theOutputRespQueue = New COfflineResponseQueue
            szDbFileName = RESP_QUEUE_FILENAME_MDB(theAppData)
            If (System.IO.File.Exists(szDbFileName)) Then
                theMDB = New CAccessDB(szDbFileName)
                If theMDB.Open() Then
                    szSQL = "SELECT * FROM [Responses]"
                    theDataSet = theMDB.GetDataSet(szSQL, szError)
                    If (theDataSet IsNot Nothing) AndAlso (theDataSet.Tables.Count = 1) Then
                        Dim theDR As DataRow
                        For Each theDR In theDataSet.Tables(0).Rows
                            Try
                                theResp = New COfflineResponse(theDR)
                            Catch exRow As Exception
                                Continue For
                            End Try
                            ' Rows go straight into the private collections instead of through
                            ' ADD_RESPONSE, so the response date read from the row is not replaced
                            ' with Now.
                            If (theOutputRespQueue.m_RESP_HASH.ContainsKey(theResp.Response_ID) = False) Then
                                theOutputRespQueue.m_RESP_HASH.Add(theResp.Response_ID, theResp)
                                theOutputRespQueue.m_RESP_LIST.Add(theResp)
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
        Finally
            ' Runs on success and failure alike, so the data set is freed and the database closed,
            ' and whatever rows were read before an error are still returned.
            If (theDataSet IsNot Nothing) Then
                theDataSet.Dispose()
                theDataSet = Nothing
            End If
            If (theMDB IsNot Nothing) Then
                theMDB.Close()
                theMDB = Nothing
            End If
        End Try
        Return theOutputRespQueue
    End Function

    Public Function SAVE_RESP_QUEUE_MDB(ByRef theAppData As AppData) As Boolean
        Dim szDbFileName As String = String.Empty
        Dim theMDB As CAccessDB = Nothing
        Dim bRet As Boolean = False
        Try
            szDbFileName = RESP_QUEUE_FILENAME_MDB(theAppData)
            ' The file is deleted and created again so it holds exactly the current list. If
            ' CreateMDB then fails, the previous file is already gone and False is returned.
            If (System.IO.File.Exists(szDbFileName)) Then
                System.IO.File.Delete(szDbFileName)
            End If
            If (CAccessDB.CreateMDB(szDbFileName) = False) Then
                Return False
            End If
            theMDB = New CAccessDB(szDbFileName)
            If theMDB.Open() Then
                bRet = SAVE_RESP_QUEUE_MDB_PROCESS(theAppData, theMDB)
            End If
        Catch ex As Exception
        Finally
            If (theMDB IsNot Nothing) Then
                theMDB.Close()
                theMDB = Nothing
            End If
        End Try
        ' False when the file cannot be opened or any step throws, since the exception is
        ' swallowed.
        Return bRet
    End Function

    ''' <summary>
    ''' Expects a newly created, open database, as SAVE_RESP_QUEUE_MDB supplies. It writes the table
    ''' and then one insert per queued response in list order. EXEC results are not checked, so this
    ''' returns True whenever no exception escapes.
    ''' </summary>
    Public Function SAVE_RESP_QUEUE_MDB_PROCESS(ByRef theAppData As AppData, ByRef theMDB As CAccessDB) As Boolean
        Dim theResp As COfflineResponse
        ' - create table
        Dim szSQL As String = COfflineResponse.SQL_CREATE_TABLE()
        theMDB.EXEC(szSQL)
        ' - fill table
        For Each theResp In Me.m_RESP_LIST
            szSQL = theResp.SQL_INSERT()
            theMDB.EXEC(szSQL)
        Next
        Return True
    End Function

End Class
