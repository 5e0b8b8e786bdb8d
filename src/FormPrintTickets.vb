' Runs ticket printing through a FormPrintTicketsThread while this form shows progress and offers
' cancellation. Callers set the public fields before the form loads, and Load passes them to the
' worker's Start. Worker events arrive off the UI thread and are re-posted with BeginInvoke.
' Status text goes to the label; on stop, the result and the worker's last error are stored and
' the form closes.
Imports System.Threading

Public Class FormPrintTickets

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public m_AppData As AppData = Nothing
    Public m_bArchive As Boolean = False
    Public m_szSource As String = ""
    Public m_PrinterSettings As Drawing.Printing.PrinterSettings = Nothing
    Public m_TicketData As ArrayList = Nothing

    Public WithEvents m_Thread As FormPrintTicketsThread = Nothing
    Public m_bSuccess As Boolean = False
    Public m_szLastError As String = ""

    Private Sub FormPrintTickets_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_Thread = New FormPrintTicketsThread
        m_Thread.Start(m_AppData, m_PrinterSettings, m_TicketData, m_szSource, m_bArchive)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        btnCancel.Enabled = False
        ' Only sets the worker's m_bCancel flag; the form stays open until the Stopped event
        ' closes it.
        m_Thread.m_bCancel = True
    End Sub

#Region " Thread Events "

    Private Delegate Sub StoppedDelegate(ByVal bSuccess As Boolean)
    Private Delegate Sub StatusUpdateDelegate(ByVal szStatus As String)

    Private Sub FormThread_OnStarted() Handles m_Thread.Started
    End Sub

    Private Sub FormThread_OnStopped(ByVal bSuccess As Boolean) Handles m_Thread.Stopped
        If InvokeRequired Then
            Try
                ' Re-enters this handler on the UI thread; failures from a disposed or handleless
                ' form are ignored, leaving nothing to update.
                BeginInvoke(New StoppedDelegate(AddressOf FormThread_OnStopped), bSuccess)
            Catch ex As ObjectDisposedException
            Catch ex As InvalidOperationException
            End Try
            Return
        End If
        ' A queued call may run after the form closed.
        If IsDisposed Then Return
        m_bSuccess = bSuccess
        m_szLastError = m_Thread.GetLastError()
        Close()
    End Sub

    Private Sub FormThread_OnStatusUpdate(ByVal szStatus As String) Handles m_Thread.StatusUpdate
        If InvokeRequired Then
            Try
                BeginInvoke(New StatusUpdateDelegate(AddressOf FormThread_OnStatusUpdate), szStatus)
            Catch ex As ObjectDisposedException
            Catch ex As InvalidOperationException
            End Try
            Return
        End If
        If IsDisposed Then Return
        labelStatus.Text = szStatus
    End Sub

#End Region

End Class
