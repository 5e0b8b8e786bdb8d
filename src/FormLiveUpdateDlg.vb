Public Class FormLiveUpdateDlg
    Inherits System.Windows.Forms.Form

    Public m_AppData As AppData = Nothing
    Public m_bSuccess As Boolean = False
    Public m_szError As String = ""
    Public m_szLocalFilename As String = ""

    Public Sub New()
        Throw New NotImplementedException("FormLiveUpdateDlg: comes with the start issue")
    End Sub

End Class
