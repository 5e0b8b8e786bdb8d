''' <summary>
''' Switches between working offline and online. Going online first asks the server for its time;
''' only when it answers does the form clear WORK_OFFLINE and return OK. The caller then runs the
''' offline initial startup if it was never done, and posts the queued offline responses. Going
''' offline only sets WORK_OFFLINE.
''' </summary>
Public Class FormOnline

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public m_AppData As AppData = Nothing

    Private Sub FormOnline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If m_AppData.WORK_OFFLINE Then
            Label_Status.Text = "WebTMS is working OFFLINE."
            Label_Info.Text = String.Format("Go online with {0}:{1}? Responses queued while offline ({2}) are posted once the server answers.", m_AppData.ServerHostname, m_AppData.ServerPort, m_AppData.m_OFFLINE_RESPONSE_QUEUE.Count)
            btnOK.Text = "Go &Online"
        Else
            Label_Status.Text = "WebTMS is ONLINE."
            Label_Info.Text = "Work offline? Responses posted while offline are queued on this computer until you go online again."
            btnOK.Text = "Work &Offline"
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not m_AppData.WORK_OFFLINE Then
            m_AppData.WORK_OFFLINE = True
            Me.DialogResult = DialogResult.OK
            Exit Sub
        End If

        ' The connection flag is forced on for the check, as the initial startup does, and put
        ' back when the server does not answer.
        Dim bSaveOnline As Boolean = m_AppData.m_bONLINE
        Dim szReply As String
        Me.Cursor = Cursors.WaitCursor
        Label_Status.Text = "Checking the server ..."
        Label_Status.Refresh()
        m_AppData.m_bONLINE = True
        Try
            szReply = m_AppData.LANLETRA_GetCommand("time")
            If szReply.Length < 3 OrElse szReply.StartsWith("ERR") Then Throw New Exception(szReply)
        Catch ex As Exception
            m_AppData.m_bONLINE = bSaveOnline
            Me.Cursor = Cursors.Default
            Label_Status.Text = "WebTMS is working OFFLINE."
            MsgBox(String.Format("The server {0}:{1} does not answer; WebTMS stays offline.{2}{2}{3}", m_AppData.ServerHostname, m_AppData.ServerPort, vbCrLf, ex.Message), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Go Online")
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default
        m_AppData.WORK_OFFLINE = False
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
