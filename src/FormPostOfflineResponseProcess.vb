''' <summary>
''' Replays the queued offline responses (m_AppData.m_OFFLINE_RESPONSE_QUEUE) through the same
''' posting worker as FormPostResponseProcess. Each response the server takes is marked posted
''' with its post time and the new ticket and response stages; the caller (POST_OFFLINE_RESPONSES)
''' then applies those to its rows and dequeues them. Unposted ones stay queued.
''' </summary>
Public Class FormPostOfflineResponseProcess

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Protected Overrides Function GET_RESPONSES() As ArrayList
        Return New ArrayList(m_AppData.m_OFFLINE_RESPONSE_QUEUE.GET_RESP_LIST())
    End Function

    Protected Overrides Sub APPLY_RESULTS()
    End Sub

End Class
