' Stand-in for the Lanletra application server, which can't be had: the "/LanletraRequest" envelope and its commands.
Imports System.Globalization
Imports System.IO

Public Module Commands

    ''' <summary>
    ''' Decodes an envelope (6-character salt + Crypto.f(salt, "time GMT;account;password;command")),
    ''' checks its time and credentials, and runs the command. Every failure is "ERR - text".
    ''' </summary>
    Public Function Execute(ByVal szBody As String) As String
        Try
            If szBody Is Nothing OrElse szBody.Length < 7 Then Return "ERR - Invalid request!"
            Dim szPlain As String = Crypto.f(szBody.Substring(0, 6), False, szBody.Substring(6))
            Dim fields() As String = szPlain.Split(New Char() {";"c}, 4)
            If fields.Length < 4 Then Return "ERR - Invalid request!"
            Database.CheckClock(fields(0))
            Dim S As Session = Program.Db.Authenticate(fields(1), fields(2))
            Return Dispatch(S, fields(3))
        Catch ex As Exception
            Return "ERR - " & ex.Message
        End Try
    End Function

    Private Function Dispatch(ByVal S As Session, ByVal szCommand As String) As String
        Dim n As Integer = szCommand.IndexOf(";"c)
        Dim szVerb As String = If(n < 0, szCommand, szCommand.Substring(0, n)).Trim().ToLowerInvariant()
        Dim szRest As String = If(n < 0, "", szCommand.Substring(n + 1))
        Select Case szVerb
            Case "time"
                Return DateTime.UtcNow.ToString("r", CultureInfo.InvariantCulture)
            Case "getini"
                Return Program.Settings.ClientIni
            Case "getver"
                Return GetVersion(szRest.Trim())
            Case "sqlds", "sqlbulk"
                Return SqlBatch.Run(S, szRest)
            Case "qmcmd", "qmbulk"
                Return Gis.Execute(szRest)
        End Select
        Return "ERR - Invalid request!"
    End Function

    ''' <summary>The assembly version of a file the server publishes (only the client program).</summary>
    Private Function GetVersion(ByVal szUrlPath As String) As String
        If Not String.Equals(szUrlPath, "/LanletraWeb/WebTMS.exe", StringComparison.OrdinalIgnoreCase) Then
            Return "ERR - File not found: " & szUrlPath
        End If
        Dim szFile As String = Program.Settings.ClientExe
        If Not File.Exists(szFile) Then Return "ERR - File not found: " & szUrlPath
        Return Reflection.AssemblyName.GetAssemblyName(szFile).Version.ToString()
    End Function

End Module
