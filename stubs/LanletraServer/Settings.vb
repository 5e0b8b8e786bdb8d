' Stand-in for the Lanletra application server, which can't be had: its settings file.
Imports System.IO

Public Class ServerSettings

    Public ClientExe As String
    ''' <summary>The live-update program served at /LanletraWeb/LiveUpdate.exe (the updater stand-in).</summary>
    Public UpdaterExe As String
    Public DatabaseName As String
    ''' <summary>The [GetIni] lines, as sent to the client.</summary>
    Public ClientIni As String

    Public Shared Function Load(ByVal szFile As String, ByVal nPort As Integer) As ServerSettings
        Dim S As New ServerSettings()
        Dim szDir As String = Path.GetDirectoryName(szFile)
        Dim szSection As String = ""
        Dim sb As New Text.StringBuilder()
        S.ClientExe = Path.GetFullPath(Path.Combine(Program.ProjectDir(), "../../src/bin/Debug/net48/WebTMS.exe"))
        S.UpdaterExe = Path.GetFullPath(Path.Combine(Program.ProjectDir(), "../Updater/bin/Debug/net48/LiveUpdate.exe"))
        S.DatabaseName = "WebTMS"

        For Each szRaw As String In File.ReadAllLines(szFile)
            Dim szLine As String = szRaw.Trim()
            If szLine.Length = 0 OrElse szLine.StartsWith(";") Then Continue For
            If szLine.StartsWith("[") Then
                szSection = szLine.Trim("["c, "]"c).ToLowerInvariant()
                Continue For
            End If
            Dim n As Integer = szLine.IndexOf("="c)
            If n <= 0 Then Continue For
            Dim szKey As String = szLine.Substring(0, n).Trim().ToLowerInvariant()
            Dim szValue As String = szLine.Substring(n + 1).Trim()
            Select Case szSection
                Case "server"
                    Select Case szKey
                        Case "client_exe" : S.ClientExe = Path.GetFullPath(Path.Combine(szDir, szValue))
                        Case "updater_exe" : S.UpdaterExe = Path.GetFullPath(Path.Combine(szDir, szValue))
                        Case "database_name" : S.DatabaseName = szValue
                    End Select
                Case "getini"
                    sb.Append(szLine.Substring(0, n).Trim()).Append("=")
                    sb.Append(szValue.Replace("{host}", "127.0.0.1").Replace("{port}", nPort.ToString())).Append(vbCrLf)
            End Select
        Next
        S.ClientIni = sb.ToString()
        Return S
    End Function

End Class
