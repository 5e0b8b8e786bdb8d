' A progress dialog that posts a set of grid selection changes. On load it starts a
' FormAssignmentGridPolyPostThread with m_PARAM, then mirrors that worker's progress and
' completion events in the progress bar. It closes itself with OK or Cancel depending on whether
' the post succeeded.
Imports System.Windows.Forms

Public Class FormAssignmentGridPolyPost

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public m_PARAM As FormAssignmentPostParam = Nothing
    Public WithEvents m_THREAD As FormAssignmentGridPolyPostThread = Nothing

    Private Sub FormAssignmentGridPolyPost_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ProgressBar1.Minimum = 0
        ' The bar counts grids, so m_PARAM and its m_GRIDS must be set before the form loads.
        ProgressBar1.Maximum = m_PARAM.m_GRIDS.Count
        ProgressBar1.Value = 0

        m_THREAD = New FormAssignmentGridPolyPostThread
        m_THREAD.Start(m_PARAM)

    End Sub

    Private Sub OnThread_Started() Handles m_THREAD.Started

    End Sub

    Private Sub OnThread_Stopped(ByVal bSuccess As Boolean) Handles m_THREAD.Stopped

        If Me.InvokeRequired Then
            ' The worker raises its events on its own thread, so each handler re-posts itself onto
            ' the UI thread before touching controls.
            Me.BeginInvoke(New Action(Of Boolean)(AddressOf OnThread_Stopped), bSuccess)
            Return
        End If

        ProgressBar1.Value = ProgressBar1.Maximum

        If (Not bSuccess) Then
            MsgBox(String.Format("Error Posting Grid Selection Changes:{0}{0}{1}", vbNewLine, m_PARAM.m_AppData.m_szLastError), MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

        Me.Close()

    End Sub

    Private Sub OnThread_StatusUpdate(ByVal nItem As Integer) Handles m_THREAD.StatusUpdate

        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of Integer)(AddressOf OnThread_StatusUpdate), nItem)
            Return
        End If

        ' nItem is the running total of grids posted. With 250 grids the updates 100, 200 and 250
        ' show as 99, 199 and 249, and Stopped then fills the bar to 250.
        ProgressBar1.Value = nItem - 1

    End Sub

End Class
