' Stand-in for the Live Update program that WebTMS downloads from its server and starts
' (STARTUP.LIVE_UPDATE), which can't be had. It fetches the new WebTMS.exe from the server named in
' its argument, puts it in place of the program's file and starts the program again.
Imports System.IO
Imports System.Net

Module Updater

    ''' <summary>
    ''' One argument, as STARTUP.LIVE_UPDATE builds it:
    ''' host|port|account|password|/LanletraWeb/WebTMS.exe|path of the running WebTMS.exe|1
    ''' The file is a plain download; the last field 1 starts the program again afterwards.
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        Dim a() As String = String.Join(" ", args).Split("|"c)
        If a.Length < 7 Then
            Console.Error.WriteLine("usage: LiveUpdate ""host|port|account|password|/path/WebTMS.exe|local WebTMS.exe|1""")
            Return 2
        End If
        Dim szURL As String = String.Format("http://{0}:{1}{2}", a(0), a(1), a(4))
        Dim szExe As String = Path.GetFullPath(a(5))
        Dim szNew As String = szExe & ".new"
        Dim szOld As String = szExe & ".old"

        Try
            Console.WriteLine("Downloading {0}", szURL)
            Using wc As New WebClient()
                wc.Headers.Add("Cache-Control", "no-cache")
                wc.DownloadFile(szURL, szNew)
            End Using

            ' Wait (2 minutes at most) until no running process is that WebTMS.exe: under Mono the process
            ' is mono with the program's file mapped, as /proc/<pid>/maps lists it.
            Dim tUntil As DateTime = DateTime.Now.AddMinutes(2)
            While Process.GetProcesses().Any(Function(p) IsRunning(p, szExe))
                If DateTime.Now > tUntil Then Throw New TimeoutException(szExe & " is still running")
                Threading.Thread.Sleep(1000)
            End While

            If File.Exists(szOld) Then File.Delete(szOld)
            File.Move(szExe, szOld)
            File.Move(szNew, szExe)
            Console.WriteLine("Updated {0}", szExe)

            If a(6).Trim() = "1" Then Process.Start(szExe)
        Catch ex As Exception
            Console.Error.WriteLine("Live Update failed: {0}", ex.Message)
            Return 1
        End Try
        Return 0
    End Function

    Private Function IsRunning(ByVal p As Process, ByVal szExe As String) As Boolean
        Try
            Return File.ReadAllLines("/proc/" & p.Id & "/maps").Any(Function(szLine) szLine.EndsWith(" " & szExe))
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
