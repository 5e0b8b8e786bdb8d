' Stand-in for the Lanletra application server, which can't be had: runs the stored procedures of procedures.sql.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Public Class ProcParam
    Public Name As String
    ''' <summary>"", "date" or "int".</summary>
    Public Kind As String = ""
    Public HasDefault As Boolean
    Public DefaultValue As Object
End Class

Public Class ProcDef
    Public Name As String
    Public Params As New List(Of ProcParam)
    Public Statements As New List(Of String)
End Class

Public Class Procedures

    Public SetupSql As String = ""
    Private ReadOnly m_Procs As New Dictionary(Of String, ProcDef)(StringComparer.OrdinalIgnoreCase)

    Public Shared Function Load(ByVal szFile As String) As Procedures
        Dim P As New Procedures()
        Dim current As ProcDef = Nothing
        Dim body As New StringBuilder()
        Dim bSetup As Boolean = False

        For Each szLine As String In File.ReadAllLines(szFile)
            Dim t As String = szLine.Trim()
            If t = "-- SETUP" OrElse t.StartsWith("-- PROCEDURE ") Then
                P.Finish(current, bSetup, body)
                bSetup = (t = "-- SETUP")
                current = If(bSetup, Nothing, ParseHeader(t.Substring("-- PROCEDURE ".Length)))
            Else
                body.AppendLine(szLine)
            End If
        Next
        P.Finish(current, bSetup, body)
        Return P
    End Function

    Private Sub Finish(ByVal current As ProcDef, ByVal bSetup As Boolean, ByVal body As StringBuilder)
        If bSetup Then SetupSql = body.ToString()
        If current IsNot Nothing Then
            current.Statements = Database.SplitStatements(body.ToString())
            m_Procs(current.Name) = current
        End If
        body.Clear()
    End Sub

    Private Shared Function ParseHeader(ByVal szHeader As String) As ProcDef
        Dim D As New ProcDef()
        Dim n As Integer = szHeader.IndexOf(" "c)
        D.Name = If(n < 0, szHeader, szHeader.Substring(0, n)).Trim()
        If n < 0 Then Return D
        For Each szPart As String In szHeader.Substring(n + 1).Split(","c)
            Dim m As Match = Regex.Match(szPart.Trim(), "^@(\w+)(?::(\w+))?(?:=(.*))?$")
            If Not m.Success Then Throw New InvalidDataException("Bad procedure parameter '" & szPart & "' in " & D.Name)
            Dim PP As New ProcParam()
            PP.Name = m.Groups(1).Value
            PP.Kind = m.Groups(2).Value.ToLowerInvariant()
            If m.Groups(3).Success Then
                PP.HasDefault = True
                PP.DefaultValue = ParseArgs(m.Groups(3).Value)(0)
            End If
            D.Params.Add(PP)
        Next
        Return D
    End Function

    ''' <summary>
    ''' Runs "name arg, arg, ..." for the caller S and returns the procedure's result table.
    ''' Internal procedures (NAP_*) run only when bInternal.
    ''' </summary>
    Public Function Exec(ByVal S As Session, ByVal szCall As String, ByVal tx As SqliteTransaction, Optional ByVal bInternal As Boolean = False,
                         Optional ByVal extra As Dictionary(Of String, Object) = Nothing) As DataTable
        Dim m As Match = Regex.Match(szCall, "^\s*(?:\[?dbo\]?\.)?\[?(\w+)\]?\s*(.*)$", RegexOptions.Singleline)
        If Not m.Success Then Throw New LanletraException("Invalid procedure call")
        Dim szName As String = m.Groups(1).Value
        Dim D As ProcDef = Nothing
        If Not m_Procs.TryGetValue(szName, D) OrElse (szName.StartsWith("NAP_", StringComparison.OrdinalIgnoreCase) And Not bInternal) Then
            Throw New LanletraException(String.Format("Could not find stored procedure '{0}'.", szName))
        End If
        Dim args As List(Of Object) = ParseArgs(m.Groups(2).Value)
        If args.Count > D.Params.Count Then Throw New LanletraException(String.Format("Procedure or function {0} has too many arguments specified.", D.Name))

        Dim values As New Dictionary(Of String, Object)
        For i As Integer = 0 To D.Params.Count - 1
            Dim PP As ProcParam = D.Params(i)
            Dim v As Object
            If i < args.Count Then
                v = args(i)
            ElseIf PP.HasDefault Then
                v = PP.DefaultValue
            ElseIf extra IsNot Nothing AndAlso extra.ContainsKey(PP.Name) Then
                v = extra(PP.Name)
            Else
                Throw New LanletraException(String.Format("Procedure or function '{0}' expects parameter '@{1}', which was not supplied.", D.Name, PP.Name))
            End If
            values(PP.Name) = Convert(D, PP, v)
        Next
        If D.Params.Count > 0 AndAlso D.Params(0).Name = "cid" AndAlso Not Object.Equals(values("cid"), CLng(S.Cid)) Then
            Throw New LanletraException("Access denied: the customer id is not the caller's")
        End If
        values("now") = Database.ToDbDate(Now)
        values("today") = Database.ToDbDate(Today)
        values("session_cid") = CLng(S.Cid)
        values("session_account") = S.Account

        Dim result As DataTable = Nothing
        For Each szStatement As String In D.Statements
            Using cmd As SqliteCommand = Program.Db.Conn.CreateCommand()
                cmd.Transaction = tx
                cmd.CommandText = szStatement
                For Each kv As KeyValuePair(Of String, Object) In values
                    If Regex.IsMatch(szStatement, "@" & kv.Key & "\b", RegexOptions.IgnoreCase) Then
                        cmd.Parameters.AddWithValue("@" & kv.Key, If(kv.Value, DBNull.Value))
                    End If
                Next
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    If r.FieldCount > 0 Then result = SqlBatch.ReadTable(r)
                End Using
            End Using
        Next
        If result Is Nothing Then result = New DataTable()
        Return result
    End Function

    Private Shared Function Convert(ByVal D As ProcDef, ByVal PP As ProcParam, ByVal v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        Select Case PP.Kind
            Case "date"
                If TypeOf v Is Byte() Then Return v
                Dim t As DateTime
                If Not Database.TryParseClientDate(CStr(v), t) Then
                    Throw New LanletraException(String.Format("Conversion failed when converting date and/or time from character string ('{0}', @{1} of {2}).", v, PP.Name, D.Name))
                End If
                Return Database.ToDbDate(t)
            Case "int"
                Dim n As Long
                If TypeOf v Is Long Then Return v
                If Long.TryParse(CStr(v).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, n) Then Return n
                Throw New LanletraException(String.Format("Conversion failed when converting '{0}' to int (@{1} of {2}).", v, PP.Name, D.Name))
        End Select
        Return v
    End Function

    ''' <summary>
    ''' Parses a T-SQL argument list: numbers, 'text' (with '' escapes), N'text', NULL; comma separated.
    ''' Numbers become Long or Double, text String, NULL DBNull.
    ''' </summary>
    Public Shared Function ParseArgs(ByVal szArgs As String) As List(Of Object)
        Dim result As New List(Of Object)
        Dim i As Integer = 0
        Dim s As String = szArgs.Trim()
        If s.Length = 0 Then Return result
        Do
            While i < s.Length AndAlso Char.IsWhiteSpace(s(i))
                i += 1
            End While
            If i >= s.Length Then Throw New LanletraException("Incorrect syntax near ','.")
            If s(i) = "'"c OrElse ((s(i) = "N"c OrElse s(i) = "n"c) AndAlso i + 1 < s.Length AndAlso s(i + 1) = "'"c) Then
                If s(i) <> "'"c Then i += 1
                Dim sb As New StringBuilder()
                i += 1
                Do
                    If i >= s.Length Then Throw New LanletraException("Unclosed quotation mark after the character string.")
                    If s(i) = "'"c Then
                        If i + 1 < s.Length AndAlso s(i + 1) = "'"c Then
                            sb.Append("'"c)
                            i += 2
                            Continue Do
                        End If
                        i += 1
                        Exit Do
                    End If
                    sb.Append(s(i))
                    i += 1
                Loop
                result.Add(sb.ToString())
            Else
                Dim j As Integer = i
                While j < s.Length AndAlso s(j) <> ","c
                    j += 1
                End While
                Dim tok As String = s.Substring(i, j - i).Trim()
                i = j
                Dim n As Long
                Dim d As Double
                If String.Equals(tok, "NULL", StringComparison.OrdinalIgnoreCase) Then
                    result.Add(DBNull.Value)
                ElseIf Long.TryParse(tok, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, n) Then
                    result.Add(n)
                ElseIf Double.TryParse(tok, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then
                    result.Add(d)
                Else
                    Throw New LanletraException(String.Format("Incorrect syntax near '{0}'.", tok))
                End If
            End If
            While i < s.Length AndAlso Char.IsWhiteSpace(s(i))
                i += 1
            End While
            If i >= s.Length Then Exit Do
            If s(i) <> ","c Then Throw New LanletraException(String.Format("Incorrect syntax near '{0}'.", s.Substring(i)))
            i += 1
        Loop
        Return result
    End Function

End Class
