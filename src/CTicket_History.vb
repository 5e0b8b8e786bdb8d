' Holds one history entry's six fields, copies them from a DataRow or another instance, supplies
' empty defaults through Reset and compares all six in Identical.
Option Strict Off
Option Explicit On 

<Serializable()> Public Class CTicket_History
    Public m_id As Integer
    Public m_cid As Integer
    Public m_tid As Integer
    Public m_posted As Date
    Public m_posted_by As String
    Public m_description As String

    Public Sub New()
        Reset()
    End Sub

    Public Sub New(ByRef T As CTicket_History)
        CopyFrom(T)
    End Sub

    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub

    Public Sub Reset()
        m_id = 0
        m_cid = 0
        m_tid = 0
        m_posted = New Date(1990, 1, 1, 0, 0, 0)
        m_posted_by = ""
        m_description = ""
    End Sub

    Public Sub CopyFrom(ByRef T As CTicket_History)
        m_id = T.m_id
        m_cid = T.m_cid
        m_tid = T.m_tid
        m_posted = T.m_posted
        m_posted_by = T.m_posted_by
        m_description = T.m_description
    End Sub

    ''' <summary>
    ''' No column is null-checked, so all six must be present and non-null, or the implicit
    ''' conversion throws.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)
        m_id = DR("id")
        m_cid = DR("cid")
        m_tid = DR("tid")
        m_posted = DR("posted")
        m_posted_by = DR("posted_by")
        m_description = DR("description")
    End Sub

    ''' <summary>
    ''' Returns False at the first differing field, and posted must match to the tick.
    ''' </summary>
    Public Function Identical(ByRef T As CTicket_History) As Boolean
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_tid <> T.m_tid Then Return False
        If m_posted <> T.m_posted Then Return False
        If m_posted_by <> T.m_posted_by Then Return False
        If m_description <> T.m_description Then Return False
        Return True
    End Function
End Class
