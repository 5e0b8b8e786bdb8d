Imports System.Threading.Thread
Imports System.Net
Imports System.IO
Imports System.Text


''' <summary>
''' Uploads each queued ticket attachment to the server on a background thread, while the form shows
''' progress and a log of results. The Load handler builds the log's image list, starts
''' PostingThread and enables a timer. The thread reads the queue from m_AppData, builds commit
''' fields for each entry, sends the file through a BEGIN, UPLOAD and COMMIT exchange, and deletes
''' the entry's local files on success. Every control change made by the worker goes through
''' SetProperty, GetProperty or AddLog, which hand the work to the UI thread with Invoke. The worker
''' and the UI share m_bAnyErrors and m_bCancelUpload; the timer watches the thread, then either
''' closes the form or turns Cancel into Close when errors occurred.
''' </summary>
Public Class FormQueueAttachmentsUpload

    ''' <summary>
    ''' Supplies the queue and the server host, port, username and password. It must be set before
    ''' the form loads, because the thread started in Load reads it at once.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Polled by Timer_FormClose_Tick and set to Nothing once the thread has stopped, which ends
    ''' the polling.
    ''' </summary>
    Public m_Thread As Threading.Thread = Nothing
    ''' <summary>
    ''' Set by the worker on any failed upload or escaped exception, and read by the timer to decide
    ''' whether the form closes itself or waits for the user.
    ''' </summary>
    Private m_bAnyErrors As Boolean = False
    ''' <summary>
    ''' Set by the timer only when the run ended with errors, so that the same button then closes
    ''' the form.
    ''' </summary>
    Private m_bCancelButtonIsCloseButton As Boolean = False
    ''' <summary>
    ''' Written by the Cancel button on the UI thread and read by the worker between attachments and
    ''' after each chunk, so a cancel takes effect only at those points.
    ''' </summary>
    Private m_bCancelUpload As Boolean = False
    ''' <summary>
    ''' Index 0 holds not_found.ico for failures and index 1 holds found.ico for successes, which
    ''' matches the image numbers AddLog is called with.
    ''' </summary>
    Private m_ImageList As ImageList = Nothing

    Private Sub FormQueueAttachmentsUpload_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListViewLog.Columns.Add("Posting Status", 80, HorizontalAlignment.Left)

        Dim col As ColumnHeader
        ' A width of -2 sizes each column to fit its header text.
        For Each col In ListViewLog.Columns
            col.Width = -2
        Next


        m_ImageList = New ImageList
        m_ImageList.ImageSize = New System.Drawing.Size(16, 16)
        ' Icons are loaded as manifest resources scoped to the namespace of this form's type.
        m_ImageList.Images.Add(New Icon(Me.GetType(), "not_found.ico"))
        m_ImageList.Images.Add(New Icon(Me.GetType(), "found.ico"))
        ListViewLog.SmallImageList = m_ImageList

        ' start the posting thread
        m_Thread = New Threading.Thread(AddressOf Me.PostingThread)
        ' The uploads block on network calls, so running them on their own thread keeps the form
        ' responsive.
        m_Thread.Start()

        ' show the form
        Timer_FormClose.Enabled = True
    End Sub

    ''' <summary>
    ''' The flag is only ever set and never cleared, so once it is set the rest of the queue is
    ''' skipped.
    ''' </summary>
    Private Function AbortPosting() As Boolean
        Return m_bCancelUpload
    End Function

    Private Delegate Sub SetPropertyDelegate(ByVal target As Object, ByVal szProp As String, ByVal value As Object)
    Private Delegate Function GetPropertyDelegate(ByVal target As Object, ByVal szProp As String) As Object
    Private Delegate Sub AddLogDelegate(ByVal szText As String, ByVal nImage As Integer)

    ''' <summary>
    ''' Sets a property by name through late binding. When called off the UI thread it calls itself
    ''' again through Invoke, which blocks until the UI thread has applied the value.
    ''' </summary>
    Private Sub SetProperty(ByVal target As Object, ByVal szProp As String, ByVal value As Object)
        If Me.InvokeRequired Then
            Me.Invoke(New SetPropertyDelegate(AddressOf SetProperty), target, szProp, value)
        Else
            CallByName(target, szProp, CallType.Let, value)
        End If
    End Sub

    Private Function GetProperty(ByVal target As Object, ByVal szProp As String) As Object
        ' Marshals the same way as SetProperty and returns the value read on the UI thread.
        If Me.InvokeRequired Then Return Me.Invoke(New GetPropertyDelegate(AddressOf GetProperty), target, szProp)
        Return CallByName(target, szProp, CallType.Get)
    End Function

    ''' <summary>
    ''' nImage selects the icon, and -1 is passed for detail lines so they show no icon.
    ''' </summary>
    Private Sub AddLog(ByVal szText As String, ByVal nImage As Integer)
        If Me.InvokeRequired Then
            Me.Invoke(New AddLogDelegate(AddressOf AddLog), szText, nImage)
        Else
            ListViewLog.Items.Add(szText, nImage)
        End If
    End Sub


    ''' <summary>
    ''' Enables the button as Cancel, then runs the worker. An exception that escapes the worker
    ''' marks the run as failed instead of ending the thread with an unhandled error.
    ''' </summary>
    Private Sub PostingThread()
        Try
            SetProperty(btnCancel, "Enabled", True) : SetProperty(btnCancel, "Text", "&Cancel")
            PostingThread_WORKER()
            Exit Sub
        Catch ex As System.Exception
            m_bAnyErrors = True
        Finally
            ' NOP
        End Try
    End Sub

    Private Sub PostingThread_WORKER()
        Dim arrQueue As ArrayList = m_AppData.QueueFileAttachment_GetQ("", False)

        ' With an empty queue the thread ends at once; the timer then sees no errors and closes
        ' the form.
        If arrQueue.Count = 0 Then Exit Sub

        SetProperty(ProgressBar_Queue, "Minimum", 0)
        SetProperty(ProgressBar_Queue, "Maximum", arrQueue.Count)


        ' iterate through list of files
        Dim nFile As Integer = 0
        Dim TA As CTicket_Attachments
        For Each TA In arrQueue
            ' Value is set before the increment, so the bar counts finished files: with 3 files it
            ' shows 0, 1 and 2 while each is sent, then 3 after the loop.
            SetProperty(ProgressBar_Queue, "Value", nFile)
            nFile += 1

            SetProperty(Label_Queue, "Text", String.Format("Posting Attachment {0} of {1}", nFile, arrQueue.Count))
            SetProperty(Label_File, "Text", TA.m_filename)

            ' On success, the info, binary and thumbnail files are removed. On failure they stay
            ' on disk, and deletion errors are ignored so they don't stop the queue.
            If PostingThread_WORKER_WTM_POST_ATTACHMENT(TA) Then
                ' success.
                ' delete the binary file and queue file becasue we've uploaded it to the server.
                Try
                    If File.Exists(TA.m_szLOCAL_FileQ_info) Then File.Delete(TA.m_szLOCAL_FileQ_info)
                    If File.Exists(TA.m_szLOCAL_FileQ_bin) Then File.Delete(TA.m_szLOCAL_FileQ_bin)
                    If File.Exists(TA.m_szLOCAL_FileQ_thumb) Then File.Delete(TA.m_szLOCAL_FileQ_thumb)
                Catch ex As System.Exception
                    ' NOP
                End Try
            End If

            ' Checked only after the current attachment has finished, so a cancel never cuts off
            ' the cleanup of a file that was already uploaded.
            If AbortPosting() Then
                GoTo EndOfFor
            End If
        Next
EndOfFor:

        Try
            ' After a cancel, nFile counts the attachments that were started, not every entry in
            ' the queue.
            SetProperty(ProgressBar_Queue, "Value", nFile)              ' assume complete
        Catch ex As System.Exception
            ' NOP
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the chunked upload and its commit both succeed. Every outcome is
    ''' logged, and any failure sets m_bAnyErrors.
    ''' </summary>
    Private Function PostingThread_WORKER_WTM_POST_ATTACHMENT(ByVal TA As CTicket_Attachments) As Boolean
        PostingThread_WORKER_WTM_POST_ATTACHMENT = False

        Dim fi As FileInfo = Nothing
        Dim szError As String = String.Empty

        Try
            fi = New FileInfo(TA.m_szLOCAL_FileQ_bin)
            ' The queued binary must be exactly the recorded length. A mismatch counts as a failed
            ' upload, and the server is never contacted.
            If fi.Length <> TA.m_length Then Throw New Exception("File length mismatch.")

            Dim sb As New System.Text.StringBuilder

            ' Each field is a name=value line appended after the COMMIT header. Free-text values
            ' are Base64 encoded so their line breaks can't split fields; mimetype and
            ' attachment_type are sent as they are.
            sb.Append("cid=" + TA.m_cid.ToString + vbCrLf)
            sb.Append("tid=" + TA.m_tid.ToString + vbCrLf)
            sb.Append("account=" + m_AppData.ServerUsername + vbCrLf)
            ' Uses a 12-hour clock with an AM/PM marker, so a 14:05 time is written as 02:05:00
            ' PM.
            sb.Append("queued=" + TA.m_queued.ToString("yyyy-MM-dd hh:mm:ss tt") + vbCrLf)
            sb.Append("length=" + fi.Length.ToString + vbCrLf)
            sb.Append("filetype=" + CMUtility.Base64Encode(TA.m_filetype) + vbCrLf)
            sb.Append("client_filename=" + CMUtility.Base64Encode(TA.m_client_filename) + vbCrLf)
            sb.Append("filename=" + CMUtility.Base64Encode(TA.m_filename) + vbCrLf)
            sb.Append("mimetype=" + TA.m_mimetype + vbCrLf)
            sb.Append("attachment_type=" + TA.m_attachment_type + vbCrLf)
            sb.Append("comment=" + CMUtility.Base64Encode(TA.m_comment) + vbCrLf)

            ' When this returns False, szError holds the message that is logged below.
            PostingThread_WORKER_WTM_POST_ATTACHMENT = PostingThread_WORKER_LanletraUploadFile(fi, sb.ToString, 300, szError)

            If PostingThread_WORKER_WTM_POST_ATTACHMENT Then
                AddLog("OK: " + TA.m_client_filename, 1)
            Else
                AddLog("FAILED: " + TA.m_client_filename, 0)
                ' Image -1 shows no icon, so the error text reads as a detail under the FAILED
                ' line.
                AddLog("    " + szError, -1)
                m_bAnyErrors = True
            End If

        Catch ex As System.Exception
            m_bAnyErrors = True
            AddLog("FAILED: " + TA.m_client_filename, 0)
            AddLog("    Error: " + ex.Message, -1)
        End Try
    End Function

    ''' <summary>
    ''' Before the worker ends, this requests a cancel; once the timer has marked the run as failed,
    ''' it closes the form.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If m_bCancelButtonIsCloseButton Then
            Me.Close()
        Else
            ' The button is disabled so a cancel is requested only once; the worker notices it at
            ' its next check.
            btnCancel.Enabled = False : btnCancel.Text = "Aborting ..."
            m_bCancelUpload = True
        End If
    End Sub

    Private Sub Timer_FormClose_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_FormClose.Tick
        If m_Thread Is Nothing Then Exit Sub

        ' Acts only after the worker has finished, so the form never closes while an upload is
        ' still running.
        If m_Thread.ThreadState = Threading.ThreadState.Stopped Then
            m_Thread = Nothing
            Timer_FormClose.Stop()
            Timer_FormClose.Enabled = False
            ' A clean run closes the form on its own. With errors the form stays open so the log
            ' can be read.
            If m_bAnyErrors = False Then
                Me.Close()
            Else
                btnCancel.Text = "&Close" : btnCancel.Enabled = True
                m_bCancelButtonIsCloseButton = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the whole file as one POST body in reads of up to 4096 bytes, with the fields in the
    ''' query string. It succeeds only on a 200 response whose body starts with OK, and it shows any
    ''' other body in a message box.
    ''' </summary>
    Private Function PostingThread_WORKER_LanletraUploadFile_OLD(ByVal FI As FileInfo, ByVal szArgs As String, Optional ByVal nTimeoutSec As Integer = 60) As Boolean
        Dim fileReader As New BinaryReader(File.OpenRead(FI.FullName))
        Dim nFileByteCount As Integer = 0
        Dim nCopied As Integer = 0
        Dim szHttpUri As String
        Dim streamRequest As IO.Stream
        Dim buffer() As Byte

        ' The fields are passed through Crypto.f with "lanletra" and then hex-encoded, so the
        ' result can travel in the URL query string.
        szArgs = Crypto.HexEncode(Crypto.f("lanletra", True, szArgs))
        szHttpUri = "http://" + m_AppData.ServerHostname + ":" + m_AppData.ServerPort.ToString + "/LanletraWeb/LanletraUpload.nap?arg=" + szArgs
        Dim WebReq As HttpWebRequest = CType(WebRequest.Create(szHttpUri), HttpWebRequest)
        WebReq.Method = "POST"                              ' must be POST to be a file upload
        WebReq.Timeout = nTimeoutSec * 1000
        WebReq.ContentLength = FI.Length

        WebReq.Headers.Add("Cookie", HelperFunc.LanletraCookie(m_AppData.ServerUsername, m_AppData.ServerPassword))
        ' With write buffering off, the body is streamed as it is written. That is why
        ' ContentLength is set beforehand from FI.Length.
        WebReq.AllowWriteStreamBuffering = False

        streamRequest = WebReq.GetRequestStream()
        Dim dwLastTransferBegin As DateTime = DateTime.Now
        buffer = New [Byte](4096) {}
        nFileByteCount = 0

        ProgressBar_File.Minimum = 0
        ProgressBar_File.Maximum = CInt(FI.Length)
        ProgressBar_File.Value = 0

        Do
            nCopied = fileReader.Read(buffer, 0, 4096)
            If nCopied > 0 Then
                streamRequest.Write(buffer, 0, nCopied)
                streamRequest.Flush()
                nFileByteCount = nFileByteCount + nCopied

                Dim dwNow = Now()
                Dim tsElapsed As TimeSpan = dwNow.Subtract(dwLastTransferBegin)

                ProgressBar_File.Value = nFileByteCount
                Label_XMIT_Bytes.Text = Format(nFileByteCount, "###,###,##0") + " bytes"
            End If
        Loop While nCopied > 0
        fileReader.Close()
        fileReader = Nothing

        Dim dwLastTransferEnd As DateTime = DateTime.Now
        streamRequest.Flush()
        streamRequest.Close()
        ProgressBar_File.Value = 0
        Dim dwNow2 = Now()
        Dim tsElapsed2 As TimeSpan = dwNow2.Subtract(dwLastTransferBegin)

        Label_File.Text = "Waiting for server response ..."
        ' A status other than 200 leaves the result False without reading the body.
        Dim HttpWebResp As HttpWebResponse = CType(WebReq.GetResponse(), HttpWebResponse)
        PostingThread_WORKER_LanletraUploadFile_OLD = False
        If HttpWebResp.StatusCode = 200 Then
            Dim s As New StreamReader(HttpWebResp.GetResponseStream)
            Dim szResp As String = s.ReadToEnd
            s.Close()
            HttpWebResp.Close()
            If szResp.StartsWith("OK") Then
                PostingThread_WORKER_LanletraUploadFile_OLD = True
            Else
                MsgBox(szResp, MsgBoxStyle.Information, "HTTP Response")
            End If
        End If
    End Function

    ''' <summary>
    ''' BEGIN opens a transfer and returns fid, chunksize, chunkcount and chunknext. UPLOAD calls
    ''' then send chunks until the server reports a negative next index, and COMMIT sends
    ''' szCommitArgs with the fid. The function returns True only after the commit gets an OK reply;
    ''' otherwise szError holds the message.
    ''' </summary>
    Private Function PostingThread_WORKER_LanletraUploadFile(ByVal FI As FileInfo, ByVal szCommitArgs As String, ByVal nTimeoutSec As Integer, ByRef szError As String) As Boolean
        Dim SB As New StringBuilder
        ' Never set to True here, so every call starts a new transfer with BEGIN and proposes a
        ' chunk size.
        Dim bResumeMode As Boolean = False
        Dim fldsResponse As Hashtable
        Dim fileReader As FileStream = Nothing
        Dim N As New LanletraCommands(m_AppData.ServerHostname, CShort(m_AppData.ServerPort), m_AppData.ServerUsername, m_AppData.ServerPassword, Now)
        Dim bSuccess As Boolean = False
        ' The proposed size is 32 × 1024 = 32768 bytes. The chunksize returned by the server
        ' replaces it.
        Dim nChunkSizeKB As Integer = 32                            ' Chunk size in KB.
        Dim nChunkSize As Integer = nChunkSizeKB * 1024             ' Chunk size in bytes.
        Dim szFID As String = String.Empty
        Dim sFields As String
        Dim sMessage As String
        Dim nChunkCount As Integer = 0
        Dim nChunkNext As Integer = 0
        Dim szSRV_FILE_PATH As String
        Dim szURI As String

        szSRV_FILE_PATH = "/LanletraWeb/UploadFile.nap"
        fldsResponse = New Hashtable
        szFID = String.Empty

        Try

            SB.Length = 0
            If bResumeMode Then SB.Append("RESUME" + vbCrLf) Else SB.Append("BEGIN" + vbCrLf)
            SB.AppendFormat("filename={0}{1}", FI.Name, vbCrLf)
            SB.AppendFormat("length={0}{1}", FI.Length, vbCrLf)
            If bResumeMode = False Then SB.Append("chunksize=" + nChunkSize.ToString + vbCrLf)
            sFields = SB.ToString()
            sMessage = Crypto.HexEncode(Crypto.f("lanletra", True, sFields))
            szURI = String.Format("http://{0}:{1}{2}?arg={3}", N.web_host, N.web_port, szSRV_FILE_PATH, sMessage)

            LanletraUploadFile_DoWebRequest_GetResponse(szURI, "GET", m_AppData.ServerUsername, m_AppData.ServerPassword, fldsResponse)

            szFID = CStr(fldsResponse("fid"))
            ' The server's values override the proposal. If a field is missing, the parse throws
            ' and the catch below reports it.
            nChunkSize = Integer.Parse(CStr(fldsResponse("chunksize")))
            nChunkCount = Integer.Parse(CStr(fldsResponse("chunkcount")))
            nChunkNext = Integer.Parse(CStr(fldsResponse("chunknext")))


            ' Sized by the formula shown: with chunkcount 10, chunknext 0 and chunksize 32768, it
            ' expects 11 × 32768 = 360448 bytes.
            Dim trc As TransferRateCalculator = New TransferRateCalculator((nChunkCount - nChunkNext + 1) * nChunkSize)
            ' The server drives this loop. Each chunk call overwrites nChunkNext by reference from
            ' its reply, and a negative value ends the loop.
            While nChunkNext >= 0

                ' The byte count shown is the chunk index times the chunk size, which is the
                ' offset of the chunk about to be sent.
                SetProperty(Label_XMIT_Bytes, "Text", Format(nChunkSize * nChunkNext, "###,###,##0") + " bytes")
                SetProperty(Label_XMIT_Speed, "Text", String.Format("{0}k/sec", Math.Round(trc.GetCurrentRate / 1024, 1)))
                SetProperty(ProgressBar_File, "Value", CInt((trc.GetPercentDone * 100)))

                ' fileReader is passed by reference, so the first chunk call opens the file and
                ' later calls reuse the same stream.
                LanletraUploadFileChunk(N, szSRV_FILE_PATH, FI, fileReader, szFID, nChunkNext, nChunkSize)
                trc.AddToPosition(nChunkSize)
                ' Checked after each chunk. Throwing here skips the commit, and the catch turns
                ' the message into szError.
                If m_bCancelUpload Then Throw New Exception("Cancelled by user.")
            End While
            SetProperty(ProgressBar_File, "Value", GetProperty(ProgressBar_File, "Maximum"))
            SetProperty(Label_XMIT_Bytes, "Text", String.Empty)
            SetProperty(Label_XMIT_Speed, "Text", "Committing ..")

            SB.Length = 0
            SB.Append("COMMIT" + vbCrLf)
            SB.Append("method=WEBTMS_TICKET_ATTACHMENT" + vbCrLf)
            SB.Append("fid=" + szFID + vbCrLf)
            SB.Append(szCommitArgs)
            sFields = SB.ToString
            sMessage = Crypto.HexEncode(Crypto.f("lanletra", True, sFields))
            szURI = String.Format("http://{0}:{1}{2}?arg={3}", N.web_host, N.web_port, szSRV_FILE_PATH, sMessage)

            ' The COMMIT reply goes through the same result check, so bSuccess is set only when
            ' the server answers OK.
            LanletraUploadFile_DoWebRequest_GetResponse(szURI, "GET", m_AppData.ServerUsername, m_AppData.ServerPassword, fldsResponse)
            bSuccess = True

        Catch ex As System.Exception
            szError = "Error: " + ex.Message

        Finally
            ' Closes the stream opened by the first chunk call, whether the upload succeeded,
            ' failed or was cancelled.
            If fileReader Is Nothing = False Then
                fileReader.Close()
                fileReader = Nothing
            End If

            SetProperty(Label_XMIT_Bytes, "Text", String.Empty)
            SetProperty(Label_XMIT_Speed, "Text", String.Empty)
        End Try


        Return bSuccess
    End Function

    ''' <summary>
    ''' Sends one request with Basic authorization and fills fldsResponse from name=value lines in
    ''' the body. It throws when result is missing, when it is ERR (using the server's error text)
    ''' or when it has any other value.
    ''' </summary>
    Private Sub LanletraUploadFile_DoWebRequest_GetResponse(ByVal szURI As String, ByVal szMethod As String, _
        ByVal szAccount As String, ByVal szPassword As String, ByVal fldsResponse As Hashtable)
        Dim w As HttpWebRequest = CType(Net.WebRequest.Create(szURI), HttpWebRequest)
        w.Method = szMethod
        ' The header carries "account:password" encoded in Base64.
        w.Headers.Add("Authorization", String.Format("BASIC {0}", CMUtility.Base64Encode(String.Format("{0}:{1}", szAccount, szPassword))))
        Dim r As Net.HttpWebResponse = CType(w.GetResponse, HttpWebResponse)
        Dim responseStream As IO.Stream
        Dim reader As IO.StreamReader = Nothing
        Dim szLine As String
        Dim n As Integer
        Dim szResult As String

        ' The same table is reused for BEGIN and COMMIT, so it is cleared to drop fields left from
        ' the previous call.
        fldsResponse.Clear()

        Try
        responseStream = r.GetResponseStream()
        reader = New IO.StreamReader(responseStream)
        szLine = reader.ReadLine
        While Not szLine Is Nothing
            n = szLine.IndexOf("=")
            ' The value keeps everything after the first '=', and lines without one, or starting
            ' with one, are skipped. A repeated name makes Add throw, which fails the request.
            If n > 0 Then fldsResponse.Add(szLine.Substring(0, n), szLine.Substring(n + 1))
            szLine = reader.ReadLine
        End While
        reader.Close()
        ' These are set to Nothing so the Finally block doesn't close them a second time.
        reader = Nothing : responseStream.Close() : responseStream = Nothing
        r.Close() : r = Nothing
        Finally
            If Not reader Is Nothing Then reader.Close()
            If Not r Is Nothing Then r.Close()
        End Try

        ' The result check runs only after the whole body has been read and the response closed.
        If fldsResponse.ContainsKey("result") = False Then Throw New Exception("Unexpected response returned from server.")
        szResult = CStr(fldsResponse("result"))

        Select Case szResult
            Case "OK"
                ' NOP.
            Case "ERR"
                Throw New Exception(CStr(fldsResponse("error")))
            Case Else
                Throw New Exception("Unexpected result code returned from server (" + CStr(fldsResponse("result")) + ")")
        End Select
    End Sub

    ''' <summary>
    ''' Sends the chunk at index nChunkNext and replaces nChunkNext with the next index the server
    ''' asks for.
    ''' </summary>
    Private Sub LanletraUploadFileChunk(ByVal N As LanletraCommands, ByVal szNAP As String, ByVal FI As FileInfo, _
        ByRef fileReader As FileStream, ByVal szFID As String, ByRef nChunkNext As Integer, _
        ByVal nChunkSizeBytes As Integer)

        Dim SB As System.Text.StringBuilder
        Dim buff() As Byte
        Dim nChunkSizeActual As Integer
        Dim htParams As Hashtable
        Dim nResultLength As Integer
        Dim streamRequest As System.IO.Stream
        Dim szFields As String = Nothing
        Dim szEncryptedArgs As String = Nothing
        Dim szArgs As String
        Dim szPassword As String
        Dim w2 As HttpWebRequest = Nothing

        ' Opens the file only on the first call; the caller owns the stream and closes it.
        If fileReader Is Nothing Then fileReader = System.IO.File.OpenRead(FI.FullName)
        ' The offset is computed as a Long so large files don't overflow an Integer: chunk 3 at
        ' 32768 bytes starts at 98304.
        fileReader.Seek(CLng(nChunkSizeBytes) * nChunkNext, System.IO.SeekOrigin.Begin)
        ReDim buff(nChunkSizeBytes)
        ' The last chunk is usually shorter, so the count actually read is used for the length,
        ' the CRC and the body.
        nChunkSizeActual = fileReader.Read(buff, 0, nChunkSizeBytes)
        SB = New System.Text.StringBuilder

        SB.Length = 0
        SB.Append("UPLOAD" + vbCrLf)
        SB.Append("fid=" + szFID + vbCrLf)
        SB.Append("chunk=" + nChunkNext.ToString + vbCrLf)
        SB.Append("length=" + nChunkSizeActual.ToString + vbCrLf)
        ' The CRC covers only the bytes read, matching the length field and the bytes posted.
        SB.Append("crc=" + WebTMS.CRC32.CalcCRC32(buff, nChunkSizeActual).ToString + vbCrLf)
        szFields = SB.ToString
        szEncryptedArgs = Crypto.HexEncode(Crypto.f("lanletra", True, szFields))
        szArgs = String.Format("http://{0}:{1}{2}?arg={3}", N.web_host, N.web_port, szNAP, szEncryptedArgs)
        szPassword = Crypto.Password(6)
        htParams = New Hashtable
        nResultLength = 0

        w2 = CType(System.Net.WebRequest.Create(szArgs), HttpWebRequest)
        w2.Method = "POST"                              ' must be POST to be a file attachment
        w2.Headers.Add("Authorization", String.Format("BASIC {0}", CMUtility.Base64Encode(String.Format("{0}:{1}", N.account, N.password))))
        w2.Timeout = 30000
        ' ContentLength must equal the bytes written to the request stream below.
        w2.ContentLength = nChunkSizeActual

        streamRequest = w2.GetRequestStream()
        streamRequest.Write(buff, 0, nChunkSizeActual)
        streamRequest.Close()
        streamRequest = Nothing


        Dim r2 As HttpWebResponse = CType(w2.GetResponse, HttpWebResponse)
        Try
        If r2.StatusCode = 200 Then
            Dim reader As New IO.StreamReader(r2.GetResponseStream)
            Dim szLine As String
            Dim nPos As Integer
            Dim szResult As String

            'p["msg"]="200 OK"
            'p["ver"]="1.0"
            'p["reqlen"]="16384"
            'p["chunknext"]="-1"
            'p["result"]="OK"
            szLine = reader.ReadLine
            While Not szLine Is Nothing
                nPos = szLine.IndexOf("=")
                If nPos > 0 Then htParams.Add(szLine.Substring(0, nPos), szLine.Substring(nPos + 1))
                szLine = reader.ReadLine
            End While
            reader.Close() : reader = Nothing


            If htParams.ContainsKey("result") = False Then Throw New Exception("Unexpected response returned from server.")
            szResult = CStr(htParams("result"))

            Select Case szResult
                Case "OK"
                    ' The server's chunknext becomes the caller's loop variable; a value of -1, as
                    ' in the sample reply above, ends the upload loop.
                    nChunkNext = Integer.Parse(CStr(htParams("chunknext")))
                Case "ERR"
                    Throw New Exception(CStr(htParams("error")))
                Case Else
                    Throw New Exception("Unexpected result code returned from server (" + CStr(htParams("result")) + ")")
            End Select
        Else
            Throw New Exception(r2.StatusDescription)
        End If
        Finally
            ' The response is closed on every path, including when a result error is thrown.
            r2.Close()
        End Try
    End Sub
End Class
