Public Class FormLogin
    Inherits System.Windows.Forms.Form

    Public m_AppData As AppData = Nothing
    Public m_bOFFLINE As Boolean = False
    Public m_LanletraHostInfo As New LanletraHostInfo
    Public m_AppData_OFFLINE As AppData = Nothing

    Public Sub New()
        Throw New NotImplementedException("FormLogin: comes with the start issue")
    End Sub

End Class
