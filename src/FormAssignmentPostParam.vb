Option Strict Off
Option Explicit On

''' <summary>
''' Holds the inputs for one post of grid selections from the assignment grid editor: the target
''' (area or auto assignment), the county, the changed grids and the area or account they belong to.
''' m_bSuccess starts False and stays False unless the post sets it.
''' </summary>
Public Class FormAssignmentPostParam
    Public m_AppData As AppData = Nothing
    Public m_Target As AssignmentEditTarget
    Public m_nCID As Integer
    Public m_szST As String
    Public m_szCO As String
    Public m_GRIDS As ArrayList = Nothing
    Public m_nAreaID As Integer
    Public m_szAccount As String
    Public m_bSuccess As Boolean = False ' return value.

    Public Sub New(ByVal theTarget As AssignmentEditTarget, ByVal nCID As Integer, ByVal szST As String, ByVal szCO As String, ByVal theAppData As AppData)
        m_Target = theTarget
        m_nCID = nCID
        m_szST = szST
        m_szCO = szCO
        m_AppData = theAppData
    End Sub

End Class
