''' <summary>
''' Shows the queue FormPostResponse computed (m_PARAM.m_QUEUE): one line per ticket response the
''' post would change, with its current stage and locator.
''' </summary>
Public Class FormPostResponseQueue

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' This must be set before the form loads.
    ''' </summary>
    Public m_PARAM As PostResponseParam = Nothing

    Private Sub FormPostResponseQueue_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label_Summary.Text = m_PARAM.m_szSummary
        ListViewQueue.BeginUpdate()
        For Each PRQE As PostResponseQueueEntry In m_PARAM.m_QUEUE
            Dim item As ListViewItem = ListViewQueue.Items.Add(String.Format("{0}-{1}", PRQE.m_DR_TKT("ticket"), PRQE.m_DR_TKT("revision")))
            item.SubItems.Add(CStr(PRQE.m_DR_RESP("member_code")))
            item.SubItems.Add(CStr(PRQE.m_DR_RESP("stage")))
            item.SubItems.Add(CStr(PRQE.m_DR_RESP("locator")))
        Next
        ListViewQueue.EndUpdate()
        CMUtility.ResizeListViewColumnsToFit(ListViewQueue)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
