''' <summary>
''' Shows progress while a StartupFormThread performs the initial load in the background. Load only
''' enables Timer1. Its first tick turns the timer off, copies the option fields into a
''' WebTMS_STARTUP_PARAM and starts the thread, so the form is on screen before the work begins.
''' Started, StatusUpdate and Stopped are re-posted to the UI thread with BeginInvoke. Stopped
''' stores the result and the error text, then closes the form, which ends the caller's ShowDialog.
''' Callers set m_AppData and the option flags before showing the form.
''' </summary>
Public Class StartupForm

    Public m_StartupInfo As WebTMS_StartupInfo = Nothing
    Public m_LanletraHostInfo As LanletraHostInfo = Nothing
    Public m_AppData As AppData = New AppData()
    Public m_bSuccess As Boolean = False
    Public m_bDoParsley As Boolean = True
    Public m_bLoadTickets As Boolean = True
    Public m_bLoadApplicationDLLs As Boolean = True
    Public m_bCheckVersion As Boolean = True
    Public m_szLastError As String = ""

    Public WithEvents m_RefreshAppThread As StartupFormThread = Nothing

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Timer1.Enabled = True

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Timer1.Enabled = False
        Dim startup_params As New WebTMS_STARTUP_PARAM

        With startup_params
            .m_AppData = m_AppData
            .m_bDoParsley = m_bDoParsley
            .m_bLoadTickets = m_bLoadTickets
            .m_bLoadApplicationDLLs = m_bLoadApplicationDLLs
            .m_bCheckVersion = m_bCheckVersion
        End With

        m_RefreshAppThread = New StartupFormThread()
        m_RefreshAppThread.Start(startup_params)

    End Sub

    Private Sub StartupFormThread_OnStarted() _
        Handles m_RefreshAppThread.Started

        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(AddressOf StartupFormThread_OnStarted))
            Return
        End If

        ' SET THE STATUS TO SAY CONNECTED TO SERVER
        labelStatus.Text = "Connecting ..."

    End Sub

    Private Sub StartupFormThread_OnStopped(ByVal bSuccess As Boolean) _
        Handles m_RefreshAppThread.Stopped

        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of Boolean)(AddressOf StartupFormThread_OnStopped), bSuccess)
            Return
        End If

        m_bSuccess = bSuccess
        m_szLastError = m_RefreshAppThread.GetLastError()
        Me.Close()

    End Sub

    Private Sub StartupFormThread_OnStatusUpdate(ByVal szStatus As String) _
        Handles m_RefreshAppThread.StatusUpdate

        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of String)(AddressOf StartupFormThread_OnStatusUpdate), szStatus)
            Return
        End If

        labelStatus.Text = szStatus

    End Sub

End Class
