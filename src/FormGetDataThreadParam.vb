Option Strict Off
Option Explicit On

''' <summary>
''' Holds one batch for FormGetData: the request strings to run in order, and after the run one
''' DataSet a request in m_SQLDS_COMMANDS_RESULTS, in the same order. m_bSuccess starts False and
''' stays False unless every request returned a DataSet.
''' </summary>
Public Class FormGetDataThreadParam
    Implements IDisposable

    Public m_AppData As AppData = Nothing
    Public m_bAsBulk As Boolean = False
    Public m_SQLDS_COMMANDS As New ArrayList
    Public m_SQLDS_COMMANDS_RESULTS As New ArrayList
    Public m_bSuccess As Boolean = False ' return value.

    Public Sub New()

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dim DS As DataSet
        For Each DS In m_SQLDS_COMMANDS_RESULTS
            If DS IsNot Nothing Then DS.Dispose()
        Next
        m_SQLDS_COMMANDS_RESULTS.Clear()
        m_SQLDS_COMMANDS.Clear()
    End Sub

End Class

''' <summary>
''' Inputs and result of one background map zoom run by FormQuickMapZoom, the same arguments that
''' AppData.LANLETRA_QuickMapZoom takes. The map picture box gets the image, m_MapCoord the new
''' bounds, and m_szQuickMapZoomResult the server's reply ("OK..." or the error).
''' </summary>
Public Class QuickMapZoomData
    Public m_AppData As AppData = Nothing
    Public m_szState As String
    Public m_szCounty As String
    Public m_dblLatitude As Double
    Public m_dblLongitude As Double
    Public m_szAltitude As String
    Public m_PictureBox As PictureBox = Nothing
    Public m_MapCoord As PolyMap.MapCoordinates = Nothing
    Public m_szQuickMapZoomResult As String = ""

    Public Sub New()

    End Sub

End Class
