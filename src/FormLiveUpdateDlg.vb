''' <summary>
''' Downloads the Live Update program from the server (/LanletraWeb/LiveUpdate.exe, beside the
''' WebTMS.exe it updates) for STARTUP.LIVE_UPDATE, which starts it. On closing, m_bSuccess tells
''' whether m_szLocalFilename holds it; otherwise m_szError says why not.
''' </summary>
Public Class FormLiveUpdateDlg

    Public m_AppData As AppData = Nothing
    Public m_bSuccess As Boolean = False
    Public m_szError As String = ""
    Public m_szLocalFilename As String = ""

    Private WithEvents m_WebClient As System.Net.WebClient = Nothing

    Private Sub FormLiveUpdateDlg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim szURL As String = String.Format("http://{0}:{1}/LanletraWeb/LiveUpdate.exe", m_AppData.ServerHostname, m_AppData.ServerPort)
        m_szLocalFilename = IO.Path.Combine(IO.Path.GetTempPath(), "LiveUpdate.exe")
        labelURL.Text = szURL

        m_WebClient = New System.Net.WebClient
        m_WebClient.Headers.Add("Cache-Control", "no-cache")
        m_WebClient.DownloadFileAsync(New Uri(szURL), m_szLocalFilename)
    End Sub

    Private Sub m_WebClient_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles m_WebClient.DownloadProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub m_WebClient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles m_WebClient.DownloadFileCompleted
        If e.Cancelled Then
            m_szError = "The download was cancelled."
        ElseIf e.Error IsNot Nothing Then
            m_szError = e.Error.Message
        Else
            m_bSuccess = True
        End If
        m_WebClient.Dispose()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_WebClient.CancelAsync()
    End Sub

End Class
