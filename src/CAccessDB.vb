' Wraps one OLE DB connection to a Jet .mdb file. CreateMDB can first write a blank database out
' of an embedded resource. Open then sets m_DBConnection, which every query method uses, and Close
' releases it. The query methods do not test IsOpen, so Open must have succeeded before any of
' them is called. Failures are reported in different ways: some methods return False and set
' LastError, GetDataSet returns Nothing with a ByRef message, the scalar helpers return 0, and
' INSERT and its aliases throw.
Option Strict On
Option Explicit On 

Imports System.IO
Imports System.Data
Imports Jet
Imports System.Text

Public Class CAccessDB


    ''' <summary>
    ''' Set only by the constructor, used as the Data Source in Open, and exposed as
    ''' ArchiveFilename.
    ''' </summary>
    Private m_szFilename As String = ""
    ''' <summary>
    ''' Nothing while closed; IsOpen tests only this field, not the connection's State.
    ''' </summary>
    Private m_DBConnection As OleDbConnection = Nothing
    Private m_szLastError As String = ""
    ''' <summary>
    ''' Written only through INSERT, so EXEC, UPDATE and DELETE update it too; a failed statement
    ''' leaves the previous count in place.
    ''' </summary>
    Private m_nRowsAffected As Integer = 0
    Private Const m_szBLANK_MDB_RESOURCE_NAME As String = "blank.mdb"

    Public Shared Function CreateMDB(ByVal szFilename As String) As Boolean

        Dim AssemblyName = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name.ToString()
        Dim s As System.IO.Stream
        ' The resource is looked up as "<assembly name>.blank.mdb", so the file must be embedded
        ' under that exact name.
        s = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(AssemblyName + "." + m_szBLANK_MDB_RESOURCE_NAME)
        If (s Is Nothing) Then
            Return False
        End If

        ' Destination
        Dim fsDest As System.IO.FileStream = Nothing
        Dim N As Integer
        ' In VB an upper bound of 4096 gives 4097 bytes; only the first BlockSize are ever filled.
        Dim b(4096) As Byte
        Dim BlockSize As Integer = 4096
        Dim bRet As Boolean = False
        Try
            ' FileMode.Create overwrites an existing file at this path.
            fsDest = New System.IO.FileStream(szFilename, IO.FileMode.Create)
            Do
                ' Read returns 0 at the end of the stream, which ends the loop; a short read, e.g.
                ' 1000 bytes, writes just those 1000.
                N = s.Read(b, 0, BlockSize)

                ' If there is any data read, write it.
                If N > 0 Then
                    fsDest.Write(b, 0, N)
                End If
            Loop Until N <= 0

            ' Reached only after the whole resource has been copied; any exception leaves bRet
            ' False, and Finally still closes both streams.
            bRet = True
        Catch ex As Exception

        Finally
            If (Not fsDest Is Nothing) Then
                fsDest.Close()
                fsDest = Nothing
            End If
            s.Close()
            s = Nothing
        End Try

        Return bRet

    End Function

    Public ReadOnly Property IsOpen() As Boolean
        Get
            If (IsNothing(m_DBConnection)) Then
                Return False
            End If
            Return True
        End Get
    End Property

    Public Function GetOleDbConnection() As OleDbConnection
        Return m_DBConnection
    End Function

    Public Sub New(ByVal szFilename As String)

        m_szFilename = szFilename

    End Sub

    Public ReadOnly Property LastError() As String
        Get
            Return m_szLastError
        End Get
    End Property

    Public ReadOnly Property RowsAffected() As Integer
        Get
            Return m_nRowsAffected
        End Get
    End Property

    Public ReadOnly Property ArchiveFilename() As String
        Get
            Return m_szFilename
        End Get
    End Property

    ''' <summary>
    ''' The path is quoted in the connection string so that paths with spaces work. On failure the
    ''' half-built connection is disposed, LastError gets the message after two CRLFs, and False is
    ''' returned.
    ''' </summary>
    Public Function Open() As Boolean

        'Open the MDB database.

        Dim szConnection As String = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=""{0}"";", m_szFilename)

        Dim oOleDbConnection As OleDbConnection = Nothing
        Try

            oOleDbConnection = New OleDbConnection(szConnection)
            oOleDbConnection.Open()

            ' Turns an unexpected non-Open state into the same failure path as a thrown error.
            If (oOleDbConnection.State <> ConnectionState.Open) Then
                Throw New Exception("Unknown Error; Open() succeeded but database state not open.")
            End If

            m_DBConnection = oOleDbConnection

        Catch oError As Exception

            m_szLastError = String.Format("Error Opening Archive Database:{0}{0}{1}", ControlChars.CrLf, oError.Message)

            If (Not oOleDbConnection Is Nothing) Then
                oOleDbConnection.Dispose()
                oOleDbConnection = Nothing
            End If

            Return False

        End Try

        m_DBConnection = oOleDbConnection

        Return True

    End Function

    ''' <summary>
    ''' Returns True only if a connection was held. Errors from Close or Dispose are swallowed, and
    ''' the field is cleared either way, so IsOpen becomes False.
    ''' </summary>
    Public Function Close() As Boolean

        'Close the Archive database.
        If (Me.IsOpen) Then

            Try

                m_DBConnection.Close()
                m_DBConnection.Dispose()

            Catch oError As Exception

            End Try

            m_DBConnection = Nothing

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Fills a new DataSet with one table per result set. On error it returns Nothing and sets
    ''' szError; on success szError is left untouched, so callers should test the return value, not
    ''' the string.
    ''' </summary>
    Public Function GetDataSet(ByVal szQuery As String, ByRef szError As String) As DataSet

        Dim oOleDbDataAdapter As OleDbDataAdapter
        Dim oOleDbDataSet As DataSet
        Dim nRows As Integer

        Dim cmd = New OleDbCommand(szQuery, m_DBConnection)


        oOleDbDataSet = New DataSet

        Try

            oOleDbDataAdapter = New OleDbDataAdapter
            oOleDbDataAdapter.SelectCommand = cmd
            nRows = CType(oOleDbDataAdapter.Fill(oOleDbDataSet), Integer)

        Catch oError As Exception

            szError = oError.Message
            Return Nothing

        End Try

        Return oOleDbDataSet

    End Function


    ''' <summary>
    ''' Maps each newsgroup name to its group_id for one server. Hashtable.Add throws on a name
    ''' already in the table, including one left over from an earlier call; that error is caught,
    ''' LastError is set, False is returned, and entries added before the failure stay in the table.
    ''' </summary>
    Public Function LoadServerGroupsHashtable(ByVal nServerID As Integer, ByRef HASH_NewsGroups As Hashtable) As Boolean

        Dim bSuccess As Boolean = True
        Try

            Dim szSELECT As String = String.Format("SELECT [group_id], [newsgroup] FROM [NewsGroups] WHERE [server_id]={0}", nServerID)
            Using oCmd As New OleDbCommand(szSELECT)
            oCmd.Connection = m_DBConnection

            Using oRDR As OleDbDataReader = oCmd.ExecuteReader()
            If (oRDR.HasRows) Then
                Do While oRDR.Read

                    Dim nGroupId As Integer = oRDR.GetInt32(0)
                    Dim szGroup As String = oRDR.GetString(1)
                    HASH_NewsGroups.Add(szGroup, nGroupId)
                Loop
            End If

            oRDR.Close()
            End Using
            oCmd.Dispose()
            End Using

        Catch oError As Exception

            m_szLastError = oError.Message
            bSuccess = False
        End Try

        Return bSuccess

    End Function


    ''' <summary>
    ''' Uses the same pattern as LoadServerGroupsHashtable, with option name as key. GetString
    ''' throws on a NULL value, which stops the load partway and returns False.
    ''' </summary>
    Public Function LoadOptions(ByRef HASH_Options As Hashtable) As Boolean

        Dim bSuccess As Boolean = True
        Try

            Using oCmd As New OleDbCommand("SELECT [name], [value] FROM [PowerGrabOptions]")
            oCmd.Connection = m_DBConnection

            Using oRDR As OleDbDataReader = oCmd.ExecuteReader()
            If (oRDR.HasRows) Then
                Do While oRDR.Read

                    Dim szKey As String = oRDR.GetString(0)
                    Dim szValue As String = oRDR.GetString(1)
                    HASH_Options.Add(szKey, szValue)
                Loop
            End If

            oRDR.Close()
            End Using
            oCmd.Dispose()
            End Using

        Catch oError As Exception

            m_szLastError = oError.Message
            bSuccess = False
        End Try

        Return bSuccess

    End Function


    ''' <summary>
    ''' ExecuteScalar reads the first column of the first row. No row or NULL gives 1, and any error
    ''' gives 0, so 0 and 1 cannot be told apart from real query results.
    ''' </summary>
    Public Function SelectInteger(ByVal szSQL As String) As Integer

        Dim cmd As OleDbCommand = m_DBConnection.CreateCommand()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = szSQL

        Dim oResult As Object = Nothing
        Try
            oResult = cmd.ExecuteScalar

            If (oResult Is Nothing) Then
                Return 1
            End If

            If (IsDBNull(oResult)) Then
                Return 1
            End If

            Return CType(oResult, Integer)

        Catch oError As Exception

            Return 0
        Finally
            cmd.Dispose()
            cmd = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Runs any non-query statement despite its name; szSQL is ByRef but never changed. A failure
    ''' is rethrown as "INSERT failed" with the original as InnerException.
    ''' </summary>
    Public Sub INSERT(ByRef szSQL As String)

        Dim cmd As OleDbCommand = Nothing
        Try

            cmd = m_DBConnection.CreateCommand()
            cmd.CommandType = CommandType.Text
            cmd.CommandText = szSQL
            m_nRowsAffected = cmd.ExecuteNonQuery()

        Catch oError As Exception

            Throw New Exception("INSERT failed", oError)

        Finally
            If (Not cmd Is Nothing) Then
                cmd.Dispose()
                cmd = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' EXEC, UPDATE and DELETE are aliases, so their failures also read "INSERT failed".
    ''' </summary>
    Public Sub EXEC(ByRef szSQL As String)
        INSERT(szSQL)
    End Sub

    Public Sub UPDATE(ByRef szSQL As String)
        INSERT(szSQL)
    End Sub

    Public Sub DELETE(ByRef szSQL As String)
        INSERT(szSQL)
    End Sub

    ''' <summary>
    ''' Computes MAX+1, e.g. a highest id of 41 gives 42. On an empty table MAX is NULL, which gives
    ''' 1. Table and column names are placed into the SQL unquoted, so they must be plain
    ''' identifiers.
    ''' </summary>
    Public Function GetNextIdValue(ByVal szTable As String, ByVal szColumnInt32 As String) As Integer

        ' Note: Error value == 0; empty table returns 1.

        Dim szSQL As String = String.Format("SELECT MAX({0}) FROM {1}", szColumnInt32, szTable)
        Dim nResult As Integer
        Dim cmd As OleDbCommand = m_DBConnection.CreateCommand()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = szSQL

        Dim oResult As Object = Nothing
        Try
            oResult = cmd.ExecuteScalar

            If (oResult Is Nothing) Then
                Return 1
            End If

            If (IsDBNull(oResult)) Then
                Return 1
            End If

            nResult = CType(oResult, Integer)
            nResult += 1

            Return nResult

        Catch oError As Exception

            Return 0

        Finally
            cmd.Dispose()
            cmd = Nothing
        End Try

    End Function


End Class
