''' <summary>
''' Declares plain data holders: startup parameters that pair a connection-check flag with the
''' AppData object, serializable server connection settings with a field-by-field CopyFrom, and a
''' name/value pair for one user option.
''' </summary>
Public Class WebTMS_INIT_PARAMS
    Public m_bDoParsley As Boolean = True

    Public m_AppData As AppData = Nothing

End Class

<Serializable()> Public Class LanletraHostInfo
    Public m_szLanletra_Host As String = ""
    Public m_nLanletra_Port As Integer = 80
    Public m_szLanletra_USER As String = ""
    Public m_szLanletra_PASS As String = ""
    Public m_szLanletra_TIME As String = ""
    Public m_szLanletra_APP As String = ""

    ''' <summary>
    ''' Copies all six fields from obj, which must not be Nothing.
    ''' </summary>
    Public Sub CopyFrom(ByVal obj As LanletraHostInfo)
        Me.m_szLanletra_Host = obj.m_szLanletra_Host
        Me.m_nLanletra_Port = obj.m_nLanletra_Port

        Me.m_szLanletra_USER = obj.m_szLanletra_USER
        Me.m_szLanletra_PASS = obj.m_szLanletra_PASS
        Me.m_szLanletra_TIME = obj.m_szLanletra_TIME
        Me.m_szLanletra_APP = obj.m_szLanletra_APP
    End Sub

End Class

Public Class UserOption
    Public m_szOptionName As String = ""
    Public m_szOptionValue As String = ""
    Public Sub New()

    End Sub
    Public Sub New(ByVal szName As String, ByVal szValue As String)
        m_szOptionName = szName
        m_szOptionValue = szValue
    End Sub
End Class
