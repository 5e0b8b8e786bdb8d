''' <summary>
''' Modal progress dialog: on a worker thread it runs each request of m_PARAM.m_SQLDS_COMMANDS
''' through AppData.LANLETRA_GetDataSet, fills m_PARAM.m_SQLDS_COMMANDS_RESULTS in order, and
''' closes itself. m_bSuccess is True only when every request returned a DataSet; otherwise
''' m_szLastError (and AppData.m_szLastError) holds the error of the first request that failed.
''' </summary>
Public Class FormGetData

    Public m_PARAM As FormGetDataThreadParam = Nothing
    Public m_szOperationText As String = ""
    Public m_bSuccess As Boolean = False
    Public m_szLastError As String = ""

    Private m_Thread As System.Threading.Thread

    Private Sub FormGetData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label_Operation.Text = m_szOperationText
        m_Thread = New System.Threading.Thread(AddressOf Run)
        m_Thread.Name = "FormGetDataThread"
        m_Thread.IsBackground = True
        m_Thread.Start()
    End Sub

    Private Sub Run()
        Dim szError As String = ""
        Dim szCommand As String
        Dim DS As DataSet
        Try
            m_PARAM.m_SQLDS_COMMANDS_RESULTS.Clear()
            For Each szCommand In m_PARAM.m_SQLDS_COMMANDS
                DS = m_PARAM.m_AppData.LANLETRA_GetDataSet(szCommand, m_PARAM.m_bAsBulk, szError)
                If DS Is Nothing Then Exit Try
                m_PARAM.m_SQLDS_COMMANDS_RESULTS.Add(DS)
            Next
            m_bSuccess = True
        Catch ex As Exception
            szError = ex.Message
        End Try

        m_PARAM.m_bSuccess = m_bSuccess
        If Not m_bSuccess Then
            m_szLastError = szError
            m_PARAM.m_AppData.m_szLastError = szError
        End If
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
    End Sub

End Class
