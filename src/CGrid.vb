' Holds one grid record: a weight, a member code and a grid value, loadable from another CGrid or
' from a DataRow. Three flags, Modified, Deleted and NewGrid, are set by callers and start False
' after Reset. Copying and Identical cover only the three data fields, never the flags. GetHashKey
' joins grid and member code, e.g. "A1" and "XYZ" give "A1:XYZ".
Option Strict On
Option Explicit On 

Public Class CGrid

    Private m_bModified As Boolean
    Private m_bNewGridSelection As Boolean
    Private m_bDeleted As Boolean

    Public m_weight As Integer
    Public m_member_code As String
    Public m_grid As String

    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' The copy starts with all flags False, because Reset clears them and CopyFrom does not copy
    ''' them.
    ''' </summary>
    Public Sub New(ByRef T As CGrid)
        Reset()
        CopyFrom(T)
    End Sub

    Public Sub New(ByRef DR As DataRow)
        Reset()
        CopyFrom(DR)
    End Sub

    Public Property Deleted() As Boolean
        Get
            Return m_bDeleted
        End Get
        Set(ByVal Value As Boolean)
            m_bDeleted = Value
        End Set
    End Property

    Public Property NewGrid() As Boolean
        Get
            Return m_bNewGridSelection
        End Get
        Set(ByVal Value As Boolean)
            m_bNewGridSelection = Value
        End Set
    End Property

    Public Property Modified() As Boolean
        Get
            Return m_bModified
        End Get
        Set(ByVal Value As Boolean)
            m_bModified = Value
        End Set
    End Property

    Public Function GetHashKey() As String

        Return String.Format("{0}:{1}", m_grid, m_member_code)

    End Function

    Public Sub Reset()
        m_bModified = False
        m_bDeleted = False
        m_bNewGridSelection = False
        m_weight = 0

        m_member_code = ""
        m_grid = ""

    End Sub

    Public Sub CopyFrom(ByRef T As CGrid)
        m_weight = T.m_weight
        m_member_code = T.m_member_code
        m_grid = T.m_grid
    End Sub

    Public Sub CopyFrom(ByRef DR As DataRow)
        ' The columns weight, member_code and grid must exist and be non-null; a DBNull makes
        ' CType throw.
        m_weight = CType(DR("weight"), Integer)
        m_member_code = CType(DR("member_code"), String)
        m_grid = CType(DR("grid"), String)
    End Sub

    ''' <summary>
    ''' Equal data with different flags still counts as identical.
    ''' </summary>
    Public Function Identical(ByRef T As CGrid) As Boolean
        If (m_weight <> T.m_weight) Then
            Return False
        End If

        If (m_member_code <> T.m_member_code) Then
            Return False
        End If

        If (m_grid <> T.m_grid) Then
            Return False
        End If

        Return True

    End Function

End Class
