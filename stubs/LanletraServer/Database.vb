' Stand-in for the Lanletra application server, which can't be had: its SQLite database, logins and shared SQL helpers.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Microsoft.Data.Sqlite

''' <summary>An error reported to the client as "ERR - message".</summary>
Public Class LanletraException
    Inherits Exception
    Public Sub New(ByVal szMessage As String)
        MyBase.New(szMessage)
    End Sub
End Class

''' <summary>The authenticated caller of a request.</summary>
Public Class Session
    Public Cid As Integer
    Public Account As String
End Class

Public Class Database

    Public Const DATE_FORMAT As String = "yyyy-MM-dd HH:mm:ss.fff"

    ''' <summary>All database work is serialised on this lock.</summary>
    Public ReadOnly Lock As New Object()
    Public ReadOnly Conn As SqliteConnection
    Public ReadOnly Procs As Procedures

    Public Sub New(ByVal szFile As String, ByVal szSqlDir As String)
        Dim bNew As Boolean = Not File.Exists(szFile)
        If bNew Then Directory.CreateDirectory(Path.GetDirectoryName(szFile))
        Conn = New SqliteConnection("Data Source=" & szFile)
        Conn.Open()
        If bNew Then
            Using tx As SqliteTransaction = Conn.BeginTransaction()
                ExecScript(File.ReadAllText(Path.Combine(szSqlDir, "schema.sql")), tx)
                ExecScript(File.ReadAllText(Path.Combine(szSqlDir, "seed.sql")), tx)
                Gis.ComputeBounds(Me, tx)
                tx.Commit()
            End Using
        End If
        Procs = Procedures.Load(Path.Combine(szSqlDir, "procedures.sql"))
        ExecScript(Procs.SetupSql, Nothing)
    End Sub

    Public Sub ExecScript(ByVal szSql As String, ByVal tx As SqliteTransaction)
        For Each szStatement As String In SplitStatements(szSql)
            Using cmd As SqliteCommand = Conn.CreateCommand()
                cmd.Transaction = tx
                cmd.CommandText = szStatement
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Checks an account and its password on every request: the account exists, the password matches the
    ''' stored encoded form, the user and the customer are allowed, and today is inside the account's
    ''' birth..death window.
    ''' </summary>
    Public Function Authenticate(ByVal szAccount As String, ByVal szPassword As String) As Session
        SyncLock Lock
            Using cmd As SqliteCommand = Conn.CreateCommand()
                cmd.CommandText = "SELECT U.id, U.cid, U.account, U.password, U.allowed, U.birth, U.death, C.allowed " &
                                  "FROM Users U LEFT JOIN TM_Customers C ON C.cid = U.cid WHERE U.account = @account"
                cmd.Parameters.AddWithValue("@account", szAccount)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    If Not r.Read() Then Throw New LanletraException("Invalid account or password")
                    Dim szStored As String = r.GetString(3)
                    If Crypto.f(r.GetString(2), False, szStored, True) <> szPassword Then Throw New LanletraException("Invalid account or password")
                    If r.GetInt64(4) <> 1 Then Throw New LanletraException("Account is disabled")
                    If r.IsDBNull(7) OrElse r.GetInt64(7) <> 1 Then Throw New LanletraException("Customer account is disabled")
                    Dim szNow As String = Now.ToString(DATE_FORMAT, CultureInfo.InvariantCulture)
                    If String.CompareOrdinal(szNow, r.GetString(5)) < 0 Then Throw New LanletraException("Account is not valid yet")
                    If String.CompareOrdinal(szNow, r.GetString(6)) >= 0 Then Throw New LanletraException("Account has expired")
                    Dim S As New Session()
                    S.Cid = CInt(r.GetInt64(1))
                    S.Account = r.GetString(2)
                    Return S
                End Using
            End Using
        End SyncLock
    End Function

    ''' <summary>Rejects a request whose time (UTC, client culture text) is more than 5 minutes from the server's clock.</summary>
    Public Shared Sub CheckClock(ByVal szTime As String)
        Dim t As DateTime
        If Not TryParseClientDate(szTime, t) Then Throw New LanletraException("Invalid request time")
        If Math.Abs((DateTime.UtcNow - t).TotalMinutes) > 5 Then
            Throw New LanletraException("Request time differs from the server time by more than 5 minutes; correct the computer's clock")
        End If
    End Sub

    ''' <summary>
    ''' Reads a date as the client writes it: its culture's "G"/"g" text (a U+202F before AM/PM may arrive
    ''' as '?'), ISO text, or "yyyy-MM-dd hh:mm:ss tt". A trailing " GMT" is dropped.
    ''' </summary>
    Public Shared Function TryParseClientDate(ByVal szText As String, ByRef t As DateTime) As Boolean
        Dim s As String = szText.Replace("?"c, " "c).Replace(ChrW(&H202F), " "c).Replace(ChrW(&HA0), " "c).Trim()
        If s.EndsWith(" GMT", StringComparison.OrdinalIgnoreCase) Then s = s.Substring(0, s.Length - 4).Trim()
        Dim styles As DateTimeStyles = DateTimeStyles.AllowWhiteSpaces
        Dim formats() As String = {DATE_FORMAT, "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF"}
        If DateTime.TryParseExact(s, formats, CultureInfo.InvariantCulture, styles, t) Then Return True
        For Each ci As CultureInfo In {CultureInfo.GetCultureInfo("en-US"), CultureInfo.InvariantCulture, CultureInfo.CurrentCulture}
            If DateTime.TryParse(s, ci, styles, t) Then Return True
        Next
        Return False
    End Function

    Public Shared Function ToDbDate(ByVal t As DateTime) As String
        Return t.ToString(DATE_FORMAT, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Splits a batch at ';' outside quotes and brackets, dropping "--" comments, as the server runs a
    ''' batch statement by statement.
    ''' </summary>
    Public Shared Function SplitStatements(ByVal szSql As String) As List(Of String)
        Dim result As New List(Of String)
        Dim sb As New StringBuilder()
        Dim i As Integer = 0
        While i < szSql.Length
            Dim c As Char = szSql(i)
            If c = "'"c OrElse c = """"c OrElse c = "["c Then
                Dim j As Integer = Math.Min(QuoteEnd(szSql, i), szSql.Length - 1)
                sb.Append(szSql, i, j - i + 1)
                i = j + 1
            ElseIf c = "-"c AndAlso i + 1 < szSql.Length AndAlso szSql(i + 1) = "-"c Then
                While i < szSql.Length AndAlso szSql(i) <> vbLf
                    i += 1
                End While
            ElseIf c = ";"c Then
                If sb.ToString().Trim().Length > 0 Then result.Add(sb.ToString().Trim())
                sb.Clear()
                i += 1
            Else
                sb.Append(c)
                i += 1
            End If
        End While
        If sb.ToString().Trim().Length > 0 Then result.Add(sb.ToString().Trim())
        Return result
    End Function

    ''' <summary>
    ''' The index of the character that closes the quoted part opening at i ('...', "..." or [...]; a doubled
    ''' quote inside is one character of it), or the text's length when nothing closes it.
    ''' </summary>
    Public Shared Function QuoteEnd(ByVal szSql As String, ByVal i As Integer) As Integer
        Dim cEnd As Char = If(szSql(i) = "["c, "]"c, szSql(i))
        Dim j As Integer = i + 1
        While j < szSql.Length
            If szSql(j) = cEnd Then
                If j + 1 < szSql.Length AndAlso szSql(j + 1) = cEnd AndAlso cEnd <> "]"c Then
                    j += 2
                    Continue While
                End If
                Exit While
            End If
            j += 1
        End While
        Return j
    End Function

End Class
