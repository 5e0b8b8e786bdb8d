' Wraps one ticket DataRow for a map view, copying its id, county, property flags and geo grid
' into typed fields and building a point and a bounding box from its coordinate columns. The
' constructor keeps a reference to the row and calls RefreshFields, which can be called again to
' re-read the same row after it changes. Selected is a separate flag that is not taken from the
' row.
Option Strict On

Imports WebTMS.PolyMap

Public Class CMapViewDisplayData
    Public m_DataRow As DataRow = Nothing
    Public m_nTID As Integer = 0
    Public m_szCounty As String = ""
    Public m_bEmergency As Boolean = False
    Public m_bDamage As Boolean = False
    Public m_bShort As Boolean = False
    Public m_bRush As Boolean = False
    Public m_bLate As Boolean = False
    Public m_szGeoGrid As String = ""

    Public m_GeoPoint As MapPoint = Nothing
    Public m_GeoBoundingBox As MapRect = Nothing

    Public Sub New(ByRef DR_Ticket As DataRow)
        m_DataRow = DR_Ticket
        RefreshFields()
    End Sub

    Public Sub RefreshFields()
        ' CInt, CStr and CBool throw on DBNull, so every column read here must hold a value. The
        ' coordinate columns are read only when geo_grid is non-empty.
        m_nTID = CInt(m_DataRow("tid"))
        m_szCounty = CStr(m_DataRow("county"))
        m_bEmergency = CBool(m_DataRow("prop_emer"))
        m_bDamage = CBool(m_DataRow("prop_damage"))
        m_bShort = CBool(m_DataRow("prop_short"))
        m_bRush = CBool(m_DataRow("prop_rush"))
        m_bLate = CBool(m_DataRow("prop_late"))
        m_szGeoGrid = CStr(m_DataRow("geo_grid"))

        ' The point and box are set only when geo_grid is non-empty. If it later becomes empty,
        ' the earlier values are cleared.
        If (m_szGeoGrid.Length > 0) Then
            ' The point is given longitude before latitude. The box is given lat_max, lat_min,
            ' long_min and long_max in that order, and each call takes an empty string as its last
            ' argument.
            m_GeoPoint = New MapPoint(CType(m_DataRow("geo_long"), Decimal), _
                                      CType(m_DataRow("geo_lat"), Decimal), "")
            m_GeoBoundingBox = New MapRect(CType(m_DataRow("lat_max"), Decimal), _
                                           CType(m_DataRow("lat_min"), Decimal), _
                                           CType(m_DataRow("long_min"), Decimal), _
                                           CType(m_DataRow("long_max"), Decimal), "")

        Else
            m_GeoPoint = Nothing
            m_GeoBoundingBox = Nothing
        End If

    End Sub


    Private m_bSelected As Boolean = False
    Public Property Selected() As Boolean
        Get
            Return m_bSelected
        End Get
        Set(ByVal value As Boolean)
            m_bSelected = value
        End Set
    End Property
End Class
