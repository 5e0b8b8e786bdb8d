' Shows progress while the locator-assignment work runs on a background thread, and mirrors that
' thread's events into labels, a progress bar and a log list. On load it shows the locator, sizes
' the bar to the ticket count and starts the thread with m_PARAM, so m_PARAM must be set before
' the form is shown. Each event handler re-invokes itself on the UI thread. The Stopped event
' switches the form to a finished state where the Cancel button becomes OK.
Imports WebTMS.CMCONST
Imports WebTMS.CMTypedef
Imports WebTMS.CMDB
Imports WebTMS.CMAs400
Imports WebTMS.CMAppData


Public Class FormAssignLocatorProcess

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below bind to its Started, Stopped, StatusUpdate
    ''' and ProcessLog events.
    ''' </summary>
    Public WithEvents m_THREAD As FormAssignLocatorProcessThread = Nothing

    ''' <summary>
    ''' Load reads m_LOC, m_TICKETS and m_AppData from this without a null check, so the caller must
    ''' fill it first.
    ''' </summary>
    Public m_PARAM As AssignLocatorParam = Nothing
    ''' <summary>
    ''' Set only by OnThread_Stopped; it decides whether the button closes the form or asks the
    ''' thread to cancel.
    ''' </summary>
    Private m_bFinished As Boolean = False

    '******************************************************************************
    '******************************************************************************
    '******************************************************************************
    Private Sub FormAssignLocatorProcess_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Label_Locator.Text = String.Format("{0}: {1}", m_PARAM.m_LOC.m_account, m_PARAM.m_LOC.m_name)

        ProgressBar1.Minimum = 0
        ' One step per ticket; with 5 tickets the bar runs from 0 to 5.
        ProgressBar1.Maximum = m_PARAM.m_TICKETS.Count
        ProgressBar1.Value = 0

        m_THREAD = New FormAssignLocatorProcessThread
        m_THREAD.Start(m_PARAM)

    End Sub

    '******************************************************************************
    '******************************************************************************
    Private Sub OnThread_Started() Handles m_THREAD.Started
    End Sub
    '******************************************************************************
    Private Sub OnThread_Stopped(ByVal bSuccess As Boolean) Handles m_THREAD.Stopped
        ' The thread raises its events off the UI thread, so the call is marshalled back and this
        ' pass returns.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Boolean)(AddressOf OnThread_Stopped), bSuccess)
            Return
        End If

        m_bFinished = True
        btnCancel.Text = "&OK"
        btnCancel.Enabled = True

        Label_Processing.Text = ""
        Label_Status.Text = "Done"

        ' Fills the bar, since StatusUpdate only ever reaches one less than the current item.
        ProgressBar1.Value = ProgressBar1.Maximum

        CMUtility.ResizeListViewColumnsToFit(Me.ListViewLog)

        ' The form closes automatically only when the run succeeded and the user option is exactly
        ' "1". Otherwise it stays open so the log can be read.
        If bSuccess = True AndAlso m_PARAM.m_AppData.USER_OPTION_GET(UserOptionEnum.CLOSE_ASSIGNDLG_ON_SUCCESS) = "1" Then
            Me.Close()
        End If

    End Sub
    '******************************************************************************
    Private Sub OnThread_StatusUpdate(ByVal nItem As Integer, ByVal nItemsTotal As Integer, ByVal szStatus As String) Handles m_THREAD.StatusUpdate
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Integer, Integer, String)(AddressOf OnThread_StatusUpdate), nItem, nItemsTotal, szStatus)
            Return
        End If
        Me.Label_Processing.Text = String.Format("{0} of {1}", nItem, nItemsTotal)
        ' Shows the items before the current one as done. For item 3 of 5, the bar sits at 2.
        Me.ProgressBar1.Value = nItem - 1
        Me.Label_Status.Text = szStatus
    End Sub
    '******************************************************************************
    Private Sub OnThread_ProcessLog(ByVal nCode As Integer, ByVal szTicket As String, ByVal szMemberCode As String, ByVal szLogString As String) Handles m_THREAD.ProcessLog
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of Integer, String, String, String)(AddressOf OnThread_ProcessLog), nCode, szTicket, szMemberCode, szLogString)
            Return
        End If
        ' The code is used as the row's image index. The ticket goes in the first column, then the
        ' member code and the message.
        Dim item As ListViewItem = ListViewLog.Items.Add(szTicket, nCode)
        item.SubItems.Add(szMemberCode)
        item.SubItems.Add(szLogString)
        ' Columns are fitted once, on the first row, rather than on every added row.
        If Me.ListViewLog.Items.Count = 1 Then
            CMUtility.ResizeListViewColumnsToFit(Me.ListViewLog)
        End If
    End Sub

    '******************************************************************************
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If m_bFinished Then
            Me.Close()
        Else
            ' Disabled so cancel is requested only once. The thread reads m_bCancel, and its
            ' Stopped event re-enables the button as OK.
            btnCancel.Enabled = False
            m_THREAD.m_bCancel = True
        End If
    End Sub
End Class
