''' <summary>
''' Lists the ticket rows in m_TICKETS (several tickets under one map click, or the map's
''' selection) and hands back the chosen row in m_SELECTED_TICKET when the dialog ends with OK.
''' </summary>
Public Class FormMapSelectTicket

    Public m_AppData As AppData = Nothing
    Public m_TICKETS As ArrayList = Nothing
    Public m_SELECTED_TICKET As DataRow = Nothing

    Private Sub FormMapSelectTicket_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DR As DataRow
        For Each DR In m_TICKETS
            Dim lvi As ListViewItem = ListViewTickets.Items.Add(String.Format("{0}-{1}", DR("ticket"), DR("revision")))
            lvi.SubItems.Add(Convert.ToString(DR("type")))
            lvi.SubItems.Add(Convert.ToString(DR("priority")))
            lvi.SubItems.Add(String.Format("{0} {1}, {2}", DR("address"), DR("street"), DR("place")).Trim())
            lvi.Tag = DR
        Next

        If ListViewTickets.Items.Count > 0 Then
            ListViewTickets.Items(0).Selected = True
        End If
        UpdateUI()
    End Sub

    Private Sub UpdateUI()
        btnOK.Enabled = (ListViewTickets.SelectedItems.Count = 1)
    End Sub

    Private Sub ListViewTickets_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewTickets.SelectedIndexChanged
        UpdateUI()
    End Sub

    Private Sub ListViewTickets_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewTickets.DoubleClick
        If ListViewTickets.SelectedItems.Count = 1 Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub FormMapSelectTicket_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.DialogResult = DialogResult.OK AndAlso ListViewTickets.SelectedItems.Count = 1 Then
            m_SELECTED_TICKET = CType(ListViewTickets.SelectedItems(0).Tag, DataRow)
        End If
    End Sub

End Class
