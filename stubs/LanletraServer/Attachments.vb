' Stand-in for the Lanletra application server, which can't be had: ticket attachment upload and download (".nap" pages).
Imports System.Net
Imports System.Text
Imports Microsoft.Data.Sqlite

Public Module Attachments

    Private Class UploadState
        Public Cid As Integer
        Public Account As String
        Public FileName As String
        Public Data As Byte()
        Public ChunkSize As Integer
        Public Received As Boolean()
    End Class

    Private ReadOnly m_Uploads As New Dictionary(Of String, UploadState)

    ''' <summary>
    ''' UploadFile.nap: arg = Hex(Crypto.f("lanletra", fields)), fields are CRLF lines (BEGIN / RESUME / UPLOAD /
    ''' COMMIT then key=value); credentials in "Authorization: BASIC base64(account:password)". Replies key=value
    ''' lines with result=OK or result=ERR and error=text.
    ''' </summary>
    Public Function Upload(ByVal req As HttpListenerRequest, ByVal body As Byte()) As String
        Try
            Dim S As Session = BasicAuth(req.Headers("Authorization"))
            Dim lines() As String = Crypto.f("lanletra", False, Crypto.HexDecode(If(req.QueryString("arg"), ""))).Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            If lines.Length = 0 Then Throw New LanletraException("Missing request")
            Dim fields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For i As Integer = 1 To lines.Length - 1
                Dim n As Integer = lines(i).IndexOf("="c)
                If n > 0 Then fields(lines(i).Substring(0, n)) = lines(i).Substring(n + 1)
            Next
            Dim U As UploadState = Nothing
            Select Case lines(0).Trim().ToUpperInvariant()
                Case "BEGIN"
                    Dim nLength As Long = Long.Parse(Field(fields, "length"))
                    U = New UploadState()
                    U.Cid = S.Cid : U.Account = S.Account : U.FileName = Field(fields, "filename")
                    U.ChunkSize = Integer.Parse(If(fields.ContainsKey("chunksize"), fields("chunksize"), "32768"))
                    U.Data = New Byte(CInt(nLength) - 1) {}
                    U.Received = New Boolean(CInt((nLength + U.ChunkSize - 1) \ U.ChunkSize) - 1) {}
                    Dim szFid As String = Guid.NewGuid().ToString("N")
                    SyncLock m_Uploads
                        m_Uploads(szFid) = U
                    End SyncLock
                    Return Reply("OK", "fid=" & szFid, "chunksize=" & U.ChunkSize, "chunkcount=" & U.Received.Length, "chunknext=" & NextChunk(U))
                Case "RESUME"
                    U = Find(S, Field(fields, "fid"))
                    Return Reply("OK", "fid=" & Field(fields, "fid"), "chunksize=" & U.ChunkSize, "chunkcount=" & U.Received.Length, "chunknext=" & NextChunk(U))
                Case "UPLOAD"
                    U = Find(S, Field(fields, "fid"))
                    Dim nChunk As Integer = Integer.Parse(Field(fields, "chunk"))
                    Dim nLength As Integer = Integer.Parse(Field(fields, "length"))
                    If nChunk < 0 OrElse nChunk >= U.Received.Length Then Throw New LanletraException("Invalid chunk " & nChunk)
                    Dim nExpected As Integer = CInt(Math.Min(U.ChunkSize, U.Data.Length - CLng(nChunk) * U.ChunkSize))
                    If nLength <> nExpected OrElse body.Length <> nLength Then Throw New LanletraException("Chunk length mismatch")
                    If ClientCrc(body) <> Integer.Parse(Field(fields, "crc")) Then Throw New LanletraException("Chunk CRC mismatch")
                    Buffer.BlockCopy(body, 0, U.Data, nChunk * U.ChunkSize, nLength)
                    U.Received(nChunk) = True
                    Return Reply("OK", "chunknext=" & NextChunk(U))
                Case "COMMIT"
                    Dim szFid As String = Field(fields, "fid")
                    U = Find(S, szFid)
                    If NextChunk(U) >= 0 Then Throw New LanletraException("Upload is not complete")
                    If Field(fields, "method") <> "WEBTMS_TICKET_ATTACHMENT" Then Throw New LanletraException("Unknown method")
                    If Integer.Parse(Field(fields, "cid")) <> S.Cid Then Throw New LanletraException("Access denied")
                    If Long.Parse(Field(fields, "length")) <> U.Data.Length Then Throw New LanletraException("File length mismatch")
                    Dim szMime As String = If(fields.ContainsKey("mimetype"), fields("mimetype"), "application/octet-stream")
                    ' A small picture is its own thumbnail; there is no renderer to make one.
                    Dim thumb As Object = If(szMime.StartsWith("image/", StringComparison.OrdinalIgnoreCase) AndAlso U.Data.Length <= 65536, U.Data, DBNull.Value)
                    Dim extra As New Dictionary(Of String, Object) From {
                        {"cid", CLng(S.Cid)}, {"tid", CLng(Field(fields, "tid"))}, {"uid", szFid}, {"account", S.Account}, {"queued", Field(fields, "queued")},
                        {"client_filename", B64(fields, "client_filename")}, {"filename", B64(fields, "filename")}, {"filetype", B64(fields, "filetype")},
                        {"mimetype", szMime}, {"length", U.Data.Length}, {"comment", B64(fields, "comment")},
                        {"attachment_type", If(fields.ContainsKey("attachment_type"), fields("attachment_type"), "")}, {"thumbnail", thumb}, {"data", U.Data}}
                    Dim T As DataTable
                    SyncLock Program.Db.Lock
                        Using tx As SqliteTransaction = Program.Db.Conn.BeginTransaction()
                            T = Program.Db.Procs.Exec(S, "NAP_TicketAttachment_COMMIT", tx, True, extra)
                            tx.Commit()
                        End Using
                    End SyncLock
                    If CInt(T.Rows(0)("result_code")) <> 1 Then Throw New LanletraException(CStr(T.Rows(0)("result_text")))
                    SyncLock m_Uploads
                        m_Uploads.Remove(szFid)
                    End SyncLock
                    Return Reply("OK", "id=" & CStr(T.Rows(0)("id")))
            End Select
            Throw New LanletraException("Unknown request " & lines(0))
        Catch ex As Exception
            Return "result=ERR" & vbCrLf & "error=" & ex.Message.Replace(vbCr, " ").Replace(vbLf, " ") & vbCrLf
        End Try
    End Function

    ''' <summary>
    ''' LanletraDownloadAttachment.nap: arg = Base64("cid=..&amp;ticket=..&amp;attachment_id=..[&amp;archive=db]"),
    ''' credentials in the cookie lanletra=AscToHex(salt + Crypto.f(salt, "time GMT,account,password")).
    ''' </summary>
    Public Sub Download(ByVal ctx As HttpListenerContext)
        Dim S As Session
        Dim q As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Try
            S = CookieAuth(ctx.Request.Headers("Cookie"))
            Dim szArg As String = Encoding.ASCII.GetString(Convert.FromBase64String(If(ctx.Request.QueryString("arg"), "")))
            For Each kv As String In szArg.Split("&"c)
                Dim n As Integer = kv.IndexOf("="c)
                If n > 0 Then q(kv.Substring(0, n)) = kv.Substring(n + 1)
            Next
        Catch ex As Exception
            Program.ReplyText(ctx, 403, "ERR - " & ex.Message, "text/plain")
            Return
        End Try
        If Not q.ContainsKey("cid") OrElse Not q.ContainsKey("ticket") OrElse Not q.ContainsKey("attachment_id") OrElse CStr(S.Cid) <> q("cid") OrElse
           (q.ContainsKey("archive") AndAlso Not String.Equals(q("archive"), Program.Settings.DatabaseName, StringComparison.OrdinalIgnoreCase)) Then
            Program.ReplyText(ctx, 404, "ERR - Attachment not found", "text/plain")
            Return
        End If
        Dim T As DataTable
        SyncLock Program.Db.Lock
            Using tx As SqliteTransaction = Program.Db.Conn.BeginTransaction()
                T = Program.Db.Procs.Exec(S, "NAP_TicketAttachment_GET", tx, True,
                                          New Dictionary(Of String, Object) From {{"cid", CLng(S.Cid)}, {"ticket", q("ticket")}, {"id", CLng(q("attachment_id"))}})
                tx.Commit()
            End Using
        End SyncLock
        If T.Rows.Count = 0 OrElse IsDBNull(T.Rows(0)("data")) Then
            Program.ReplyText(ctx, 404, "ERR - Attachment not found", "text/plain")
            Return
        End If
        ctx.Response.Headers.Add("Content-Disposition", "attachment; filename=""" & CStr(T.Rows(0)("client_filename")).Replace("""", "") & """")
        Program.ReplyBytes(ctx, 200, CType(T.Rows(0)("data"), Byte()), CStr(T.Rows(0)("mimetype")))
    End Sub

    Private Function BasicAuth(ByVal szHeader As String) As Session
        If szHeader Is Nothing OrElse Not szHeader.StartsWith("BASIC ", StringComparison.OrdinalIgnoreCase) Then Throw New LanletraException("Authorization required")
        Dim szPair As String = Encoding.ASCII.GetString(Convert.FromBase64String(szHeader.Substring(6).Trim()))
        Dim n As Integer = szPair.IndexOf(":"c)
        If n < 0 Then Throw New LanletraException("Authorization required")
        Return Program.Db.Authenticate(szPair.Substring(0, n), szPair.Substring(n + 1))
    End Function

    Private Function CookieAuth(ByVal szCookies As String) As Session
        Dim szValue As String = Nothing
        For Each c As String In If(szCookies, "").Split(";"c)
            Dim t As String = c.Trim()
            If t.StartsWith("lanletra=", StringComparison.OrdinalIgnoreCase) Then szValue = t.Substring(9)
        Next
        If String.IsNullOrEmpty(szValue) OrElse szValue.Length < 14 Then Throw New LanletraException("Login required")
        Dim szRaw As String = Crypto.HexToAsc(szValue)
        Dim szPlain As String = Crypto.f(szRaw.Substring(0, 6), False, szRaw.Substring(6))
        Dim n1 As Integer = szPlain.IndexOf(","c)
        Dim n2 As Integer = If(n1 < 0, -1, szPlain.IndexOf(","c, n1 + 1))
        If n2 < 0 Then Throw New LanletraException("Login required")
        Database.CheckClock(szPlain.Substring(0, n1))
        Return Program.Db.Authenticate(szPlain.Substring(n1 + 1, n2 - n1 - 1), szPlain.Substring(n2 + 1))
    End Function

    Private Function Find(ByVal S As Session, ByVal szFid As String) As UploadState
        Dim U As UploadState = Nothing
        SyncLock m_Uploads
            If Not m_Uploads.TryGetValue(szFid, U) OrElse U.Cid <> S.Cid OrElse U.Account <> S.Account Then Throw New LanletraException("Unknown upload " & szFid)
        End SyncLock
        Return U
    End Function

    Private Function NextChunk(ByVal U As UploadState) As Integer
        Return Array.IndexOf(U.Received, False)
    End Function

    Private Function Field(ByVal fields As Dictionary(Of String, String), ByVal szKey As String) As String
        If Not fields.ContainsKey(szKey) Then Throw New LanletraException("Missing " & szKey)
        Return fields(szKey)
    End Function

    Private Function B64(ByVal fields As Dictionary(Of String, String), ByVal szKey As String) As String
        If Not fields.ContainsKey(szKey) OrElse fields(szKey).Length = 0 Then Return ""
        Return Encoding.ASCII.GetString(Convert.FromBase64String(fields(szKey)))
    End Function

    Private Function Reply(ByVal szResult As String, ParamArray lines() As String) As String
        Return "result=" & szResult & vbCrLf & String.Join(vbCrLf, lines) & vbCrLf
    End Function

    ''' <summary>The client's CRC-32 (reflected 0xEDB88320, start -1, no final inversion), as a signed Int32.</summary>
    Public Function ClientCrc(ByVal data As Byte()) As Integer
        Dim crc As UInteger = &HFFFFFFFFUI
        For Each b As Byte In data
            crc = crc Xor b
            For k As Integer = 0 To 7
                crc = If((crc And 1UI) <> 0, (crc >> 1) Xor &HEDB88320UI, crc >> 1)
            Next
        Next
        Return BitConverter.ToInt32(BitConverter.GetBytes(crc), 0)
    End Function

End Module
