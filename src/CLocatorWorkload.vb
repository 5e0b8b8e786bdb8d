''' <summary>
''' Provides an interface to the data returned for each Locator entry after
''' refreshing their workload.
''' </summary>
Public Class CLocatorWorkload
    Public m_name As String      ' Full name of the locator
    Public m_account As String      ' The URL account accessor of the locator
    Public m_area_id As Integer   ' References an AREAS table entry (used for jurisdiction testing)
    Public m_loc_limit As Integer   ' Maximum limit for tickets allowed in the locators rotation before the next locator is assigned
    Public m_loc_alternate As String      ' Next locator to rotate to after the loc_limit is reached
    Public m_loc_on_hold As Boolean       ' Prevents rotating to any TICKET_ROUTING.loc_alternate, if any TICKET_ROUTING.loc_on_hold == 1
    Public m_loc_force_alternate As Boolean       ' Forces all tickets to override the loc_limit to TICKET_ROUTING.loc_alternate
    Public m_loc_vacation As Boolean       ' Flag used to specify vacation override.
    Public m_loc_vacation_from As DateTime    ' Date range use in conjunction with the loc_vacation flag.
    Public m_loc_vacation_to As DateTime      ' Date range use in conjunction with the loc_vacation flag.
    Public m_last_refresh As DateTime    ' Last time the queried-count was poled.
    Public m_open_ticket_count As Integer      ' Number of assigned non-closed tickets on the system.

    Public Sub New()
        ResetData()
    End Sub
    ''' <summary>
    ''' Resets all data members to default values.
    ''' </summary>
    Public Sub ResetData()
        m_name = ""
        m_account = ""
        m_area_id = 0
        m_loc_limit = 0
        m_loc_alternate = ""
        m_loc_on_hold = False
        m_loc_force_alternate = False
        m_loc_vacation = False
        ' The default vacation range is the single day 2000-01-01, from 00:00:00 to 23:59:59.
        m_loc_vacation_from = New DateTime(2000, 1, 1, 0, 0, 0)
        m_loc_vacation_to = New DateTime(2000, 1, 1, 23, 59, 59)
        m_last_refresh = New DateTime(2000, 1, 1, 23, 59, 59)
        m_open_ticket_count = 0
    End Sub
    ''' <summary>
    ''' Loads the public members with the data provided in the DataRow instance
    ''' </summary>
    ''' <param name="DR">Data row holding the locator's workload columns.</param>
    Public Sub Load(ByRef DR As DataRow)
        ' Resetting first means a DBNull date column leaves the 2000-01-01 default rather than a
        ' value from a previously loaded row.
        ResetData()
        ' These columns have no DBNull check, and CType throws on DBNull, so each must hold a
        ' value.
        m_name = CType(DR("name"), String)
        m_account = CType(DR("account"), String)
        m_area_id = CType(DR("area_id"), Integer)
        m_loc_limit = CType(DR("loc_limit"), Integer)
        m_loc_alternate = CType(DR("loc_alternate"), String)
        m_loc_on_hold = CType(DR("loc_on_hold"), Boolean)
        m_loc_force_alternate = CType(DR("loc_force_alternate"), Boolean)
        m_loc_vacation = CType(DR("loc_vacation"), Boolean)
        If (Not IsDBNull(DR("loc_vacation_from"))) Then
            m_loc_vacation_from = CType(DR("loc_vacation_from"), DateTime)
        End If
        If (Not IsDBNull(DR("loc_vacation_to"))) Then
            m_loc_vacation_to = CType(DR("loc_vacation_to"), DateTime)
        End If
        If (Not IsDBNull(DR("last_refresh"))) Then
            m_last_refresh = CType(DR("last_refresh"), DateTime)
        End If
        ' The query column is named "count".
        m_open_ticket_count = CType(DR("count"), Integer)
    End Sub
End Class
