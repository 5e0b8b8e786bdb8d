''' <summary>
''' Holds one print queue record and can reset it to defaults, copy it from another entry or from a
''' DataRow, and compare it with another entry field by field.
''' </summary>
Public Class CPrintQueueEntry
    Public m_id As Integer
    Public m_cid As Integer
    Public m_account As String
    Public m_tid As Integer
    Public m_printed As Boolean
    Public m_loc_account As String
    Public m_queued As Date

    Public Sub New()
        Reset()
    End Sub

    Public Sub New(ByRef T As CPrintQueueEntry)
        CopyFrom(T)
    End Sub

    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub

    Public Sub Reset()
        m_id = 0
        m_cid = 0
        m_account = ""
        m_tid = 0
        m_printed = False
        m_loc_account = ""
        ' Reset entries carry this fixed date as their queued time, so Identical treats two reset
        ' entries as equal.
        m_queued = New Date(1990, 1, 1, 0, 0, 0)
    End Sub

    Public Sub CopyFrom(ByRef T As CPrintQueueEntry)
        m_id = T.m_id
        m_cid = T.m_cid
        m_account = T.m_account
        m_tid = T.m_tid
        m_printed = T.m_printed
        m_loc_account = T.m_loc_account
        m_queued = T.m_queued
    End Sub

    Public Sub CopyFrom(ByRef DR As DataRow)
        ' Each column must exist and values are converted implicitly, so a DBNull in any column
        ' throws InvalidCastException and leaves the entry partly filled.
        m_id = DR("id")
        m_cid = DR("cid")
        m_account = DR("account")
        m_tid = DR("tid")
        m_printed = DR("printed")
        m_loc_account = DR("loc_account")
        m_queued = DR("queued")
    End Sub

    Public Function Identical(ByRef T As CPrintQueueEntry) As Boolean
        If (m_id <> T.m_id) Then Return False
        If (m_cid <> T.m_cid) Then Return False
        ' VB string comparison treats Nothing and an empty string as equal here.
        If (m_account <> T.m_account) Then Return False
        If (m_tid <> T.m_tid) Then Return False
        If (m_printed <> T.m_printed) Then Return False
        If (m_loc_account <> T.m_loc_account) Then Return False
        If (m_queued <> T.m_queued) Then Return False

        Return True
    End Function

End Class
