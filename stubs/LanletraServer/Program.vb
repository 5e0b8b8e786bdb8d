' Stand-in for the Lanletra application server, which can't be had: start-up and HTTP routing.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

Public Module Program

    Public Settings As ServerSettings
    Public Db As Database

    Private ReadOnly m_Images As New Dictionary(Of String, Byte())
    Private ReadOnly m_ImageOrder As New Queue(Of String)

    Public Function Main(ByVal args() As String) As Integer
        Dim nPort As Integer = 8123
        Dim szDb As String = Path.Combine(Path.GetTempPath(), "LanletraServer", "lanletra.sqlite")
        Dim szSettings As String = Path.Combine(ProjectDir(), "LanletraServer.ini")

        Dim i As Integer = 0
        While i < args.Length
            Select Case args(i).ToLowerInvariant()
                Case "--port" : i += 1 : nPort = Integer.Parse(args(i))
                Case "--db" : i += 1 : szDb = Path.GetFullPath(args(i))
                Case "--settings" : i += 1 : szSettings = Path.GetFullPath(args(i))
                Case Else
                    Console.Error.WriteLine("usage: LanletraServer [--port N] [--db file.sqlite] [--settings LanletraServer.ini]")
                    Return 2
            End Select
            i += 1
        End While

        Settings = ServerSettings.Load(szSettings, nPort)
        Db = New Database(szDb, ProjectDir())

        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", nPort))
        listener.Start()
        Console.WriteLine("Lanletra stand-in listening on http://127.0.0.1:{0}/ (database {1})", nPort, szDb)
        Console.Out.Flush()

        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            ThreadPool.QueueUserWorkItem(Sub(state) Handle(ctx))
        Loop
    End Function

    ''' <summary>The folder of the stand-in's project, where its SQL and settings files are.</summary>
    Public Function ProjectDir() As String
        For Each a As Reflection.AssemblyMetadataAttribute In GetType(Program).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyMetadataAttribute), False)
            If a.Key = "ProjectDir" AndAlso Directory.Exists(a.Value) Then Return a.Value
        Next
        Return AppContext.BaseDirectory
    End Function

    Private Sub Handle(ByVal ctx As HttpListenerContext)
        Try
            Dim szPath As String = ctx.Request.Url.AbsolutePath
            Select Case szPath.ToLowerInvariant()
                Case "/lanletrarequest"
                    Dim body As String = Encoding.ASCII.GetString(ReadBody(ctx.Request))
                    ReplyText(ctx, 200, Commands.Execute(body), "text/plain")
                Case "/parsley"
                    ReplyText(ctx, 200, DateTime.UtcNow.ToString("r", Globalization.CultureInfo.InvariantCulture), "text/plain")
                Case "/lanletraweb/webtms.exe", "/lanletraweb/liveupdate.exe"
                    Dim szExe As String = If(szPath.ToLowerInvariant().EndsWith("/webtms.exe"), Settings.ClientExe, Settings.UpdaterExe)
                    If File.Exists(szExe) Then
                        ReplyBytes(ctx, 200, File.ReadAllBytes(szExe), "application/octet-stream")
                    Else
                        ReplyText(ctx, 404, "ERR - File not found", "text/plain")
                    End If
                Case "/lanletraweb/uploadfile.nap"
                    ReplyText(ctx, 200, Attachments.Upload(ctx.Request, ReadBody(ctx.Request)), "text/plain")
                Case "/lanletraweb/lanletradownloadattachment.nap"
                    Attachments.Download(ctx)
                Case "/"
                    ReplyText(ctx, 200, "<html><head><title>Lanletra</title></head><body><h1>Lanletra application server (stand-in)</h1>" &
                              "<p>Reports are listed in WebTMS under Reports.</p></body></html>", "text/html")
                Case Else
                    If szPath.StartsWith("/LanletraWeb/qmz/", StringComparison.OrdinalIgnoreCase) Then
                        Dim png As Byte() = TakeImage(Path.GetFileName(szPath))
                        If png IsNot Nothing Then
                            ReplyBytes(ctx, 200, png, "image/png")
                            Return
                        End If
                    End If
                    ReplyText(ctx, 404, "ERR - Not found", "text/plain")
            End Select
        Catch ex As Exception
            Try
                ReplyText(ctx, 200, "ERR - " & ex.Message, "text/plain")
            Catch
            End Try
        End Try
    End Sub

    Private Function ReadBody(ByVal req As HttpListenerRequest) As Byte()
        Using ms As New MemoryStream()
            req.InputStream.CopyTo(ms)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>Replies are 7-bit ASCII; characters above 127 become '?'.</summary>
    Public Sub ReplyText(ByVal ctx As HttpListenerContext, ByVal nStatus As Integer, ByVal szText As String, ByVal szType As String)
        ReplyBytes(ctx, nStatus, Encoding.ASCII.GetBytes(szText), szType)
    End Sub

    Public Sub ReplyBytes(ByVal ctx As HttpListenerContext, ByVal nStatus As Integer, ByVal data As Byte(), ByVal szType As String)
        ctx.Response.StatusCode = nStatus
        ctx.Response.ContentType = szType
        ctx.Response.Headers.Add("Cache-Control", "no-cache")
        ctx.Response.ContentLength64 = data.Length
        ctx.Response.OutputStream.Write(data, 0, data.Length)
        ctx.Response.OutputStream.Close()
    End Sub

    ''' <summary>Keeps a map image for the client to fetch (the 50 newest are kept).</summary>
    Public Function StoreImage(ByVal png As Byte()) As String
        Dim szName As String = Guid.NewGuid().ToString("N") & ".png"
        SyncLock m_Images
            m_Images(szName) = png
            m_ImageOrder.Enqueue(szName)
            While m_ImageOrder.Count > 50
                m_Images.Remove(m_ImageOrder.Dequeue())
            End While
        End SyncLock
        Return "/LanletraWeb/qmz/" & szName
    End Function

    Private Function TakeImage(ByVal szName As String) As Byte()
        SyncLock m_Images
            Dim png As Byte() = Nothing
            m_Images.TryGetValue(szName, png)
            Return png
        End SyncLock
    End Function

End Module
