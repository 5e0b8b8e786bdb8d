''' <summary>
''' Lists the responses queued while offline (m_AppData.m_OFFLINE_RESPONSE_QUEUE) and lets the user
''' remove one. The queue file is saved after each removal, and the ticket ids whose queued
''' response went away are handed back in m_ARR_RefreshTickets for the lists to refresh.
''' </summary>
Public Class FormOfflineResponses

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public m_AppData As AppData = Nothing
    Public m_FormWEBTMSUI As WebTMSUI4 = Nothing
    Public m_ARR_RefreshTickets As New ArrayList

    Private Sub FormOfflineResponses_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        REFRESH_LIST()
    End Sub

    Private Sub REFRESH_LIST()
        ListViewResponses.BeginUpdate()
        ListViewResponses.Items.Clear()
        For Each R As COfflineResponse In m_AppData.m_OFFLINE_RESPONSE_QUEUE.GET_RESP_LIST()
            Dim item As ListViewItem = ListViewResponses.Items.Add(R.TicketNumber)
            item.SubItems.Add(R.MemberCode)
            item.SubItems.Add(R.m_szResponseCode)
            item.SubItems.Add(R.m_dtDateLocated.ToString("g"))
            item.SubItems.Add(R.m_szLocator)
            item.SubItems.Add(R.m_szWorkDone)
            item.SubItems.Add(R.m_dtResponseDate.ToString("g"))
            item.Tag = R
        Next
        ListViewResponses.EndUpdate()
        Label_Count.Text = String.Format("{0} Queued Response{1}", ListViewResponses.Items.Count, IIf(ListViewResponses.Items.Count = 1, "", "s"))
        UpdateUI()
    End Sub

    Private Sub UpdateUI()
        btnRemove.Enabled = ListViewResponses.SelectedItems.Count = 1
    End Sub

    Private Sub ListViewResponses_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewResponses.SelectedIndexChanged
        UpdateUI()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If ListViewResponses.SelectedItems.Count <> 1 Then Exit Sub
        Dim R As COfflineResponse = CType(ListViewResponses.SelectedItems(0).Tag, COfflineResponse)
        If MsgBox(String.Format("Remove the queued response for Ticket {0} Member Code {1}?", R.TicketNumber, R.MemberCode), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Offline Responses") <> MsgBoxResult.Yes Then Exit Sub
        m_AppData.m_OFFLINE_RESPONSE_QUEUE.REMOVE_RESPONSE(R.Response_ID)
        m_AppData.OFFLINE_QUEUE_SAVE_MDB()
        If Not m_ARR_RefreshTickets.Contains(R.TID) Then m_ARR_RefreshTickets.Add(R.TID)
        REFRESH_LIST()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
