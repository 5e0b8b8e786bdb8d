' Stand-in for the Jet/Access engine (Provider=Microsoft.Jet.OLEDB.4.0) that CAccessDB reaches
' through System.Data.OleDb, which Mono does not implement. It keeps the OleDb class and member
' names CAccessDB calls, and stores each "*.mdb" file as a SQLite database (Mono.Data.Sqlite over
' libsqlite3). Only the Jet SQL the client writes is translated: #date# literals.

Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Mono.Data.Sqlite

''' <summary>
''' A connection to one database file, named by the "Data Source" of a Jet connection string.
''' Like Jet, it refuses a file that does not exist.
''' </summary>
Public Class OleDbConnection
    Implements IDisposable

    Private ReadOnly m_szFilename As String
    Friend m_SQLITE As SqliteConnection = Nothing

    Public Sub New(ByVal szConnection As String)
        Dim csb As New DbConnectionStringBuilder()
        csb.ConnectionString = szConnection
        m_szFilename = CStr(csb("Data Source"))
        ' The client joins paths with "\"; the native engine needs this system's separator.
        If Path.DirectorySeparatorChar <> "\"c Then m_szFilename = m_szFilename.Replace("\"c, Path.DirectorySeparatorChar)
    End Sub

    Public Sub Open()
        If Not File.Exists(m_szFilename) Then Throw New FileNotFoundException("Could not find file '" & m_szFilename & "'.", m_szFilename)
        Dim csb As New SqliteConnectionStringBuilder()
        csb.DataSource = m_szFilename
        csb.FailIfMissing = True
        m_SQLITE = New SqliteConnection(csb.ConnectionString)
        m_SQLITE.Open()
    End Sub

    Public ReadOnly Property State() As ConnectionState
        Get
            If m_SQLITE Is Nothing Then Return ConnectionState.Closed
            Return m_SQLITE.State
        End Get
    End Property

    Public Function CreateCommand() As OleDbCommand
        Return New OleDbCommand("", Me)
    End Function

    Public Sub Close()
        If m_SQLITE IsNot Nothing Then m_SQLITE.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_SQLITE IsNot Nothing Then m_SQLITE.Dispose()
        m_SQLITE = Nothing
    End Sub
End Class

''' <summary>
''' One SQL statement in Jet's dialect, run on the connection when executed.
''' </summary>
Public Class OleDbCommand
    Implements IDisposable

    Public Property CommandText As String
    Public Property CommandType As CommandType = CommandType.Text
    Public Property Connection As OleDbConnection

    Public Sub New(ByVal szSQL As String)
        CommandText = szSQL
    End Sub

    Public Sub New(ByVal szSQL As String, ByVal theConnection As OleDbConnection)
        CommandText = szSQL
        Connection = theConnection
    End Sub

    Friend Function ToSqlite() As SqliteCommand
        If Connection Is Nothing OrElse Connection.m_SQLITE Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
        Return New SqliteCommand(TranslateJetSQL(CommandText), Connection.m_SQLITE)
    End Function

    Public Function ExecuteNonQuery() As Integer
        Using cmd As SqliteCommand = ToSqlite()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function ExecuteScalar() As Object
        Using cmd As SqliteCommand = ToSqlite()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Function ExecuteReader() As OleDbDataReader
        Return New OleDbDataReader(ToSqlite())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    ''' <summary>
    ''' Rewrites Jet date literals (#3/5/2024 2:07 PM#, month first under any culture, as Jet reads
    ''' them) as ISO text, the form SQLite compares and reads back as dates. Quoted text is left as it is.
    ''' </summary>
    Public Shared Function TranslateJetSQL(ByVal szSQL As String) As String
        Dim sb As New StringBuilder(szSQL.Length + 16)
        Dim i As Integer = 0
        Do While i < szSQL.Length
            Dim c As Char = szSQL(i)
            If c = "'"c Then
                Dim j As Integer = i + 1
                Do While j < szSQL.Length
                    If szSQL(j) = "'"c Then
                        If j + 1 < szSQL.Length AndAlso szSQL(j + 1) = "'"c Then
                            j += 1
                        Else
                            Exit Do
                        End If
                    End If
                    j += 1
                Loop
                j = Math.Min(j, szSQL.Length - 1)
                sb.Append(szSQL, i, j - i + 1)
                i = j + 1
            ElseIf c = "#"c AndAlso szSQL.IndexOf("#"c, i + 1) > i Then
                Dim j As Integer = szSQL.IndexOf("#"c, i + 1)
                Dim dt As DateTime = DateTime.Parse(szSQL.Substring(i + 1, j - i - 1), CultureInfo.InvariantCulture)
                sb.Append("'").Append(dt.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)).Append("'")
                i = j + 1
            Else
                sb.Append(c)
                i += 1
            End If
        Loop
        Return sb.ToString()
    End Function
End Class

''' <summary>
''' Forward-only rows of one SELECT.
''' </summary>
Public Class OleDbDataReader
    Implements IDisposable

    Private ReadOnly m_CMD As SqliteCommand
    Private ReadOnly m_RDR As SqliteDataReader

    Friend Sub New(ByVal cmd As SqliteCommand)
        m_CMD = cmd
        m_RDR = cmd.ExecuteReader()
    End Sub

    Public ReadOnly Property HasRows() As Boolean
        Get
            Return m_RDR.HasRows
        End Get
    End Property

    Public Function Read() As Boolean
        Return m_RDR.Read()
    End Function

    Public Function GetInt32(ByVal i As Integer) As Integer
        Return Convert.ToInt32(m_RDR.GetValue(i))
    End Function

    Public Function GetString(ByVal i As Integer) As String
        Return m_RDR.GetString(i)
    End Function

    Public Sub Close()
        m_RDR.Close()
        m_CMD.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub
End Class

''' <summary>
''' Fills a DataSet with the rows of its SelectCommand, as table "Table".
''' </summary>
Public Class OleDbDataAdapter
    Public Property SelectCommand As OleDbCommand

    Public Function Fill(ByVal theDataSet As DataSet) As Integer
        Using cmd As SqliteCommand = SelectCommand.ToSqlite()
            Using da As New SqliteDataAdapter(cmd)
                Return da.Fill(theDataSet)
            End Using
        End Using
    End Function
End Class
