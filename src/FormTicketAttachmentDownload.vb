Option Explicit On
Option Strict Off

Imports System.Threading
Imports System.IO

''' <summary>
''' Shows a progress dialog while one ticket attachment downloads on a background thread into
''' m_szFilename, and closes itself once that thread stops. The caller must set m_AppData, m_TA and
''' m_szFilename before the form loads, because Load reads m_TA.m_length straight away.
''' </summary>
Public Class FormTicketAttachmentDownload
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public m_AppData As AppData = Nothing
    Public m_bArchive As Boolean = False
    Public m_TA As CTicket_Attachments = Nothing
    Public m_szFilename As String = String.Empty
    Public m_szDescription As String = "Downloading Attachment"
    Public m_Thread As System.Threading.Thread = Nothing
    ''' <summary>
    ''' Set to True only when every expected byte arrived and the user did not cancel.
    ''' </summary>
    Private m_bSuccess As Boolean = False

    Private Sub FormTicketAttachmentDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = m_szDescription
        Label_Description.Text = m_szDescription
        Label_SIZE.Text = HelperFunc.GetSizeDescription(m_TA.m_length)
        Label_RECV.Text = "Connecting .."
        ' The timer below closes the form by polling this thread, so the thread must exist before
        ' the timer is enabled.
        m_Thread = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf DownloadingThread))
        m_Thread.Start()
        Timer_FormClose.Enabled = True
    End Sub

    ''' <summary>
    ''' Cancellation is signalled by the Cancel button's disabled state. The worker polls this
    ''' between chunks.
    ''' </summary>
    Private Function AbortPosting() As Boolean
        Return (btnCancel.Enabled = False)
    End Function

    ''' <summary>
    ''' The click only disables the button. The worker notices at its next chunk, then stops and
    ''' deletes the partial file.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        btnCancel.Enabled = False
        btnCancel.Text = "Aborting ..."
    End Sub

    Private Sub Timer_FormClose_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_FormClose.Tick
        If m_Thread Is Nothing Then
            Exit Sub
        End If
        ' Reaching Stopped covers success, cancellation and errors alike, because the worker
        ' catches its own exceptions.
        If m_Thread.ThreadState = System.Threading.ThreadState.Stopped Then
            m_Thread = Nothing
            Timer_FormClose.Stop()
            Timer_FormClose.Enabled = False
            Me.Close()
        End If
    End Sub

    Private Sub DownloadingThread()
        Try
            ' The download thread sets the form's controls through Invoke.
            Me.Invoke(New Action(Sub()
                                     btnCancel.Enabled = True
                                     btnCancel.Text = "&Cancel"
                                 End Sub))
            DownloadingThread_WORKER()
        Catch ex As Exception

        Finally

        End Try
    End Sub

    Private Sub DownloadingThread_WORKER()
        ' For example, cid 1, ticket 2 and id 3 give "cid=1&ticket=2&attachment_id=3". Archive
        ' mode appends the archive database name.
        Dim szURL As String = String.Format("cid={0}&ticket={1}&attachment_id={2}", m_TA.m_cid, m_TA.m_ticket, m_TA.m_id)
        If m_bArchive Then
            szURL = szURL & "&archive=" & m_AppData.ArchiveDBNAME
        End If

        ' The query is Base64-encoded and then URL-encoded, so characters such as '+', '/' and '='
        ' survive as the single arg value.
        Dim URL As String = String.Format("http://{0}:{1}/LanletraWeb/LanletraDownloadAttachment.nap?arg={2}", m_AppData.ServerHostname, m_AppData.ServerPort, System.Web.HttpUtility.UrlEncode(CMUtility.Base64Encode(szURL)))

        Dim stream_Down As System.IO.Stream = Nothing
        Dim br_REMOTE As System.IO.BinaryReader = Nothing
        Dim bw_LOCAL As System.IO.BinaryWriter = Nothing
        Dim sSizeDescription As String
        Dim BytesRecv As Integer
        Dim BytesCount As Integer

        sSizeDescription = String.Empty
        BytesRecv = 0
        BytesCount = 0
        Const BufferSize As Integer = 512
        Dim buffer(BufferSize) As Byte
        Me.Invoke(New Action(Sub()
                                 ProgressBar1.Minimum = 0
                                 ' The bar's range is the expected attachment length, and its
                                 ' value tracks BytesCount as chunks arrive.
                                 ProgressBar1.Maximum = m_TA.m_length
                                 ProgressBar1.Value = 0
                             End Sub))
        m_bSuccess = False
        Try
            Dim client As New System.Net.WebClient
            ' The credentials travel in a cookie header rather than in the URL.
            client.Headers.Add("Cookie", HelperFunc.LanletraCookie(m_AppData.ServerUsername, m_AppData.ServerPassword))
            stream_Down = client.OpenRead(URL)
            br_REMOTE = New System.IO.BinaryReader(stream_Down)
            bw_LOCAL = New System.IO.BinaryWriter(System.IO.File.Create(m_szFilename))
            Dim bAbort As Boolean = False
            BytesCount = 0
            Do
                If AbortPosting() = True Then
                    bAbort = True
                    Exit Do
                End If
                Dim nReadSize As Integer = br_REMOTE.Read(buffer, 0, BufferSize)
                ' Read returns 0 at the end of the stream, which ends the loop normally.
                If nReadSize <= 0 Then
                    Exit Do
                End If
                BytesCount = BytesCount + nReadSize
                ' Only nReadSize bytes are written, so a short final chunk adds no stray bytes.
                bw_LOCAL.Write(buffer, 0, nReadSize)
                Me.Invoke(New Action(Sub()
                                         Label_RECV.Text = HelperFunc.GetSizeDescription(BytesCount)
                                         ProgressBar1.Value = BytesCount
                                     End Sub))

                Application.DoEvents()
            Loop

            br_REMOTE.Close()
            bw_LOCAL.Close()
            stream_Down.Close()

            ' The delete happens after the writer is closed, so the file handle has been released.
            If bAbort Then
                Try
                    System.IO.File.Delete(m_szFilename)
                Catch ex As Exception

                End Try
            End If

            ' For example, expecting 2048 bytes and receiving 2048 without cancelling gives True;
            ' a short stream or a cancel gives False.
            m_bSuccess = ((BytesCount = m_TA.m_length) And bAbort = False)
        Catch ex As Exception
            ' After the message the thread ends, and the timer then closes the form.
            MsgBox("Error downloading attachment:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
        End Try
    End Sub
End Class
