' Holds grid counts per county FIPS code, grouped either by account or by area ID, optionally
' split further by member code. Each class builds a colon-separated key from its identifying
' fields so counts can be stored and looked up under that key.
Imports System.Data.SqlClient

''' <summary>
''' The constructor takes FIPS first, and GetHashKey puts FIPS first as well.
''' </summary>
Public Class CAutoAssignCountyMemberGridStats
    Public m_szAccount As String = ""
    Public m_szFIPS As String = ""
    Public m_szMemberCode As String = ""
    Public m_nGrids As Integer = 0

    Public Sub New()
    End Sub

    Public Sub New(ByVal szFIPS As String, ByVal szAccount As String, ByVal szMemberCode As String, ByVal nGrids As Integer)
        m_szAccount = szAccount
        m_szFIPS = szFIPS
        m_szMemberCode = szMemberCode
        m_nGrids = nGrids
    End Sub

    ''' <summary>
    ''' Joins FIPS, account and member code, e.g. "12345:ACC:M1"; the fields are public, so changing
    ''' one after storing produces a different key.
    ''' </summary>
    Public Function GetHashKey() As String
        Return String.Format("{0}:{1}:{2}", m_szFIPS, m_szAccount, m_szMemberCode)
    End Function
End Class

''' <summary>
''' The key omits member code, giving two parts instead of three.
''' </summary>
Public Class CAutoAssignLocatorCountyGridStats
    Public m_szAccount As String = ""
    Public m_szFIPS As String = ""
    Public m_nGrids As Integer = 0

    Public Sub New()
    End Sub

    Public Sub New(ByVal szFIPS As String, ByVal szAccount As String, ByVal nGrids As Integer)
        m_szAccount = szAccount
        m_szFIPS = szFIPS
        m_nGrids = nGrids
    End Sub

    Public Function GetHashKey() As String
        Return String.Format("{0}:{1}", m_szFIPS, m_szAccount)
    End Function
End Class


Public Class CAreaAssignCountyMemberGridStats
    Public m_nAreaID As Integer = 0
    Public m_szFIPS As String = ""
    Public m_szMemberCode As String = ""
    Public m_nGrids As Integer = 0

    Public Sub New()
    End Sub

    Public Sub New(ByVal szFIPS As String, ByVal nAreaID As Integer, ByVal szMemberCode As String, ByVal nGrids As Integer)
        m_nAreaID = nAreaID
        m_szFIPS = szFIPS
        m_szMemberCode = szMemberCode
        m_nGrids = nGrids
    End Sub

    ''' <summary>
    ''' Area ID is formatted as a number, e.g. FIPS "12345", area 7, member "M1" gives "12345:7:M1".
    ''' </summary>
    Public Function GetHashKey() As String
        Return String.Format("{0}:{1}:{2}", m_szFIPS, m_nAreaID, m_szMemberCode)
    End Function
End Class

Public Class CAreaAssignLocatorCountyGridStats
    Public m_nAreaID As Integer = 0
    Public m_szFIPS As String = ""
    Public m_nGrids As Integer = 0

    Public Sub New()
    End Sub

    Public Sub New(ByVal szFIPS As String, ByVal nAreaID As Integer, ByVal nGrids As Integer)
        m_nAreaID = nAreaID
        m_szFIPS = szFIPS
        m_nGrids = nGrids
    End Sub

    Public Function GetHashKey() As String
        Return String.Format("{0}:{1}", m_szFIPS, m_nAreaID)
    End Function
End Class
