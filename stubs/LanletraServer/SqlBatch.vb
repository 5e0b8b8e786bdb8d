' Stand-in for the Lanletra application server, which can't be had: "sqlds;"/"sqlbulk;" batches, T-SQL to SQLite, DataSet XML replies.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports Microsoft.Data.Sqlite

Public Class SqlBatch

    Private Shared ReadOnly s_IsoDate As New Regex("^\d{4}-\d{2}-\d{2} \d{2}:\d{2}:\d{2}(\.\d{1,7})?$")

    ''' <summary>
    ''' Runs a batch as the real server does: one table per statement that gives a result set and per EXEC,
    ''' in order; none for USE, INSERT and empty statements. The batch is one transaction; any error
    ''' undoes it and is reported as "ERR - message".
    ''' </summary>
    Public Shared Function Run(ByVal S As Session, ByVal szBatch As String) As String
        Dim ds As New DataSet("NewDataSet")
        SyncLock Program.Db.Lock
            Using tx As SqliteTransaction = Program.Db.Conn.BeginTransaction()
                For Each szStatement As String In Database.SplitStatements(szBatch)
                    Dim m As Match = Regex.Match(szStatement, "^(\w+)\s*(.*)$", RegexOptions.Singleline)
                    Dim szVerb As String = If(m.Success, m.Groups(1).Value.ToUpperInvariant(), "")
                    Select Case szVerb
                        Case "USE"
                            CheckDatabaseName(m.Groups(2).Value.Trim().Trim("["c, "]"c))
                        Case "EXEC", "EXECUTE"
                            AddTable(ds, Program.Db.Procs.Exec(S, m.Groups(2).Value, tx))
                        Case "SELECT"
                            Using cmd As SqliteCommand = Program.Db.Conn.CreateCommand()
                                cmd.Transaction = tx
                                cmd.CommandText = Translate(szStatement)
                                Using r As SqliteDataReader = cmd.ExecuteReader()
                                    AddTable(ds, ReadTable(r))
                                End Using
                            End Using
                        Case "INSERT"
                            ' The client's only free insert is its program log line.
                            If Not Regex.IsMatch(szStatement, "^INSERT\s+INTO\s+\[?program_log\]?\s*\(", RegexOptions.IgnoreCase) Then
                                Throw New LanletraException("INSERT permission denied")
                            End If
                            Using cmd As SqliteCommand = Program.Db.Conn.CreateCommand()
                                cmd.Transaction = tx
                                cmd.CommandText = Translate(szStatement)
                                cmd.ExecuteNonQuery()
                            End Using
                        Case Else
                            If szVerb.StartsWith("WTM_") Then
                                AddTable(ds, Program.Db.Procs.Exec(S, szStatement, tx))
                            Else
                                Throw New LanletraException(String.Format("Statement not permitted: {0}", szVerb))
                            End If
                    End Select
                Next
                tx.Commit()
            End Using
        End SyncLock
        Return ToXml(ds)
    End Function

    Private Shared Sub CheckDatabaseName(ByVal szName As String)
        If Not String.Equals(szName, Program.Settings.DatabaseName, StringComparison.OrdinalIgnoreCase) Then
            Throw New LanletraException(String.Format("Database '{0}' does not exist. Make sure that the name is entered correctly.", szName))
        End If
    End Sub

    Private Shared Sub AddTable(ByVal ds As DataSet, ByVal T As DataTable)
        T.TableName = If(ds.Tables.Count = 0, "Table", "Table" & ds.Tables.Count.ToString())
        ds.Tables.Add(T)
    End Sub

    ''' <summary>
    ''' Translates the T-SQL the client writes for SQLite, outside string literals only: table hints
    ''' WITH (NOLOCK ...) are dropped, "db..table" must name this database, N'..' is plain text,
    ''' getdate() is the server clock, ISNULL is IFNULL and '+' next to a string literal concatenates.
    ''' </summary>
    Public Shared Function Translate(ByVal szSql As String) As String
        ' Cut into code and 'literal' parts.
        Dim parts As New List(Of String)
        Dim isLit As New List(Of Boolean)
        Dim sb As New StringBuilder()
        Dim i As Integer = 0
        While i < szSql.Length
            If szSql(i) = "'"c Then
                parts.Add(sb.ToString()) : isLit.Add(False) : sb.Clear()
                Dim j As Integer = Database.QuoteEnd(szSql, i)
                parts.Add(szSql.Substring(i, Math.Min(j, szSql.Length - 1) - i + 1)) : isLit.Add(True)
                i = j + 1
            Else
                sb.Append(szSql(i))
                i += 1
            End If
        End While
        parts.Add(sb.ToString()) : isLit.Add(False)

        Dim result As New StringBuilder()
        For k As Integer = 0 To parts.Count - 1
            Dim p As String = parts(k)
            If Not isLit(k) Then
                p = Regex.Replace(p, "\s+WITH\s*\(\s*NOLOCK\b(?:[^()]|\([^()]*\))*\)", "", RegexOptions.IgnoreCase)
                p = Regex.Replace(p, "(\[[^\]]+\]|\b\w+)\.\.", Function(mm As Match)
                                                                  CheckDatabaseName(mm.Groups(1).Value.Trim("["c, "]"c))
                                                                  Return ""
                                                              End Function)
                p = Regex.Replace(p, "\bgetdate\s*\(\s*\)", "strftime('%Y-%m-%d %H:%M:%f','now','localtime')", RegexOptions.IgnoreCase)
                p = Regex.Replace(p, "\bISNULL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
                If k + 1 < parts.Count AndAlso isLit(k + 1) Then
                    p = Regex.Replace(p, "\bN$", "")
                    p = Regex.Replace(p, "\+\s*$", "|| ")
                End If
                If k > 0 AndAlso isLit(k - 1) Then p = Regex.Replace(p, "^\s*\+", " ||")
            End If
            result.Append(p)
        Next
        Return result.ToString()
    End Function

    ''' <summary>
    ''' Reads a result set into a DataTable typed as the client casts it: declared INT/INTEGER -> Int32,
    ''' BIT -> Boolean, DATETIME -> DateTime (no zone), DECIMAL -> Decimal, IMAGE -> Byte(), VARCHAR/NTEXT
    ''' -> String; expressions by their values (ISO date text -> DateTime). Repeated names get 1, 2, ...
    ''' </summary>
    Public Shared Function ReadTable(ByVal r As SqliteDataReader) As DataTable
        Dim n As Integer = r.FieldCount
        Dim declared(n - 1) As String
        For i As Integer = 0 To n - 1
            declared(i) = r.GetDataTypeName(i).ToUpperInvariant()
        Next
        Dim rows As New List(Of Object())
        While r.Read()
            Dim values(n - 1) As Object
            r.GetValues(values)
            rows.Add(values)
        End While

        Dim T As New DataTable()
        Dim names As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For i As Integer = 0 To n - 1
            Dim szName As String = r.GetName(i)
            If szName.Length = 0 Then szName = "Column1"
            Dim szUnique As String = szName
            Dim k As Integer = 1
            While names.Contains(szUnique)
                szUnique = szName & k.ToString()
                k += 1
            End While
            names.Add(szUnique)
            Dim col As New DataColumn(szUnique, ColumnType(declared(i), rows, i))
            If col.DataType Is GetType(DateTime) Then col.DateTimeMode = DataSetDateTime.Unspecified
            T.Columns.Add(col)
        Next
        For Each values As Object() In rows
            Dim DR As DataRow = T.NewRow()
            For i As Integer = 0 To n - 1
                DR(i) = ToColumnValue(values(i), T.Columns(i).DataType)
            Next
            T.Rows.Add(DR)
        Next
        Return T
    End Function

    Private Shared Function ColumnType(ByVal szDeclared As String, ByVal rows As List(Of Object()), ByVal i As Integer) As Type
        Select Case szDeclared
            Case "INT", "INTEGER" : Return GetType(Integer)
            Case "BIGINT" : Return GetType(Long)
            Case "BIT" : Return GetType(Boolean)
            Case "DATETIME" : Return GetType(DateTime)
            Case "DECIMAL" : Return GetType(Decimal)
            Case "IMAGE" : Return GetType(Byte())
            Case "VARCHAR", "NTEXT" : Return GetType(String)
        End Select
        ' An expression: judge by its values.
        Dim t As Type = Nothing
        Dim bAllDates As Boolean = True
        For Each values As Object() In rows
            Dim v As Object = values(i)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
            If t Is Nothing Then t = v.GetType()
            If Not (TypeOf v Is String AndAlso s_IsoDate.IsMatch(CStr(v))) Then bAllDates = False
        Next
        If t Is Nothing Then Return GetType(String)
        If t Is GetType(String) Then Return If(bAllDates, GetType(DateTime), GetType(String))
        If t Is GetType(Long) Then Return GetType(Integer)
        Return t
    End Function

    Private Shared Function ToColumnValue(ByVal v As Object, ByVal t As Type) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        If t Is GetType(String) Then Return System.Convert.ToString(v, CultureInfo.InvariantCulture)
        If t Is GetType(Integer) Then Return System.Convert.ToInt32(v, CultureInfo.InvariantCulture)
        If t Is GetType(Long) Then Return System.Convert.ToInt64(v, CultureInfo.InvariantCulture)
        If t Is GetType(Boolean) Then Return System.Convert.ToInt64(v, CultureInfo.InvariantCulture) <> 0
        If t Is GetType(Decimal) Then Return System.Convert.ToDecimal(v, CultureInfo.InvariantCulture)
        If t Is GetType(Double) Then Return System.Convert.ToDouble(v, CultureInfo.InvariantCulture)
        If t Is GetType(DateTime) Then
            Dim d As DateTime
            If Not Database.TryParseClientDate(System.Convert.ToString(v, CultureInfo.InvariantCulture), d) Then
                Throw New LanletraException(String.Format("Stored date '{0}' cannot be read", v))
            End If
            Return DateTime.SpecifyKind(d, DateTimeKind.Unspecified)
        End If
        Return v
    End Function

    ''' <summary>DataSet XML with inline schema, 7-bit ASCII (other characters as references).</summary>
    Public Shared Function ToXml(ByVal ds As DataSet) As String
        Dim xs As New XmlWriterSettings()
        xs.Encoding = New ASCIIEncoding()
        xs.OmitXmlDeclaration = True
        Using ms As New MemoryStream()
            Using w As XmlWriter = XmlWriter.Create(ms, xs)
                ds.WriteXml(w, XmlWriteMode.WriteSchema)
            End Using
            Return Encoding.ASCII.GetString(ms.ToArray())
        End Using
    End Function

End Class
