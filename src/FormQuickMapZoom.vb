''' <summary>
''' Wait dialog for a map zoom: runs AppData.LANLETRA_QuickMapZoom with m_PARAM on a worker thread,
''' writes the reply (or "ERR - " and the error) into m_PARAM.m_szQuickMapZoomResult, and closes.
''' </summary>
Public Class FormQuickMapZoom

    Public m_PARAM As QuickMapZoomData = Nothing

    Private m_Thread As System.Threading.Thread

    Private Sub FormQuickMapZoom_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_Thread = New System.Threading.Thread(AddressOf Run)
        m_Thread.Name = "FormQuickMapZoomThread"
        m_Thread.IsBackground = True
        m_Thread.Start()
    End Sub

    Private Sub Run()
        With m_PARAM
            Try
                .m_szQuickMapZoomResult = .m_AppData.LANLETRA_QuickMapZoom(.m_szState, .m_szCounty, .m_dblLatitude, .m_dblLongitude, .m_szAltitude, .m_PictureBox, .m_MapCoord)
            Catch ex As Exception
                .m_szQuickMapZoomResult = "ERR - " & ex.Message
            End Try
        End With
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
    End Sub

End Class
