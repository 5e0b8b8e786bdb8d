' Bundles the inputs of one assignment request into a single object: a user, a note, option flags,
' three stage switches and three lists, plus m_bSuccess for the outcome.
Option Strict Off
Option Explicit On 

Public Class AssignLocatorParam
    Public m_AppData As AppData = Nothing
    Public m_LOC As CUsers
    Public m_szNote As String
    Public m_bReassignOtherLocators As Boolean
    Public m_bIgnoreLocatorRules As Boolean
    Public m_bProcessStage_IR As Boolean
    Public m_bProcessStage_AL As Boolean
    Public m_bProcessStage_CT As Boolean
    ''' <summary>
    ''' The three lists start as Nothing, not as empty lists, so reading one that was never assigned
    ''' gives Nothing.
    ''' </summary>
    Public m_MEMBERS As ArrayList = Nothing
    Public m_LOCATORS_FROM As ArrayList = Nothing
    Public m_TICKETS As ArrayList = Nothing
    Public m_bSuccess As Boolean = False ' return value.

    Public Sub New()

    End Sub

End Class
