''' <summary>
''' Holds startup options as public fields for a caller to fill in; the constructor turns every flag
''' off, sets m_nCID to -1 and leaves m_AppData as Nothing.
''' </summary>
Public Class WebTMS_STARTUP_PARAM
    Public m_bCheckVersion As Boolean
    Public m_bLoadApplicationDLLs As Boolean
    Public m_bDoParsley As Boolean
    Public m_bLoadTickets As Boolean
    Public m_nCID As Integer 'loads directly to this customer InfoStoreID
    Public m_AppData As AppData
    Public Sub New()
        m_AppData = Nothing
        m_bCheckVersion = False
        m_bLoadApplicationDLLs = False
        m_bDoParsley = False
        m_bLoadTickets = False
        m_nCID = -1
        m_AppData = Nothing
    End Sub
End Class
