' Holds one note record with its creation and last-update stamps, filled from defaults, another
' instance or a DataRow, and compared field by field with Identical.
Option Strict Off
Option Explicit On


<Serializable()> Public Class CTicket_Notes
    Public m_id As Integer
    Public m_cid As Integer
    Public m_tid As Integer
    Public m_ticket_note As String
    Public m_created As Date
    Public m_created_by As String
    Public m_updated As Date
    Public m_updated_by As String

    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' The copy constructor skips Reset because CopyFrom assigns all eight fields.
    ''' </summary>
    Public Sub New(ByRef T As CTicket_Notes)
        CopyFrom(T)
    End Sub

    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub

    Public Sub Reset()
        m_id = 0
        m_cid = 0
        m_tid = 0
        m_ticket_note = ""
        m_created = New Date(1990, 1, 1, 0, 0, 0)
        m_created_by = ""
        m_updated = New Date(1990, 1, 1, 0, 0, 0)
        m_updated_by = ""
    End Sub

    Public Sub CopyFrom(ByRef T As CTicket_Notes)
        m_id = T.m_id
        m_cid = T.m_cid
        m_tid = T.m_tid
        m_ticket_note = T.m_ticket_note
        m_created = T.m_created
        m_created_by = T.m_created_by
        m_updated = T.m_updated
        m_updated_by = T.m_updated_by
    End Sub

    ''' <summary>
    ''' Each column is converted without a null check, so a null in created_by, updated or any other
    ''' column throws. Callers must pass rows with all eight columns filled.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)
        m_id = DR("id")
        m_cid = DR("cid")
        m_tid = DR("tid")
        m_ticket_note = DR("ticket_note")
        m_created = DR("created")
        m_created_by = DR("created_by")
        m_updated = DR("updated")
        m_updated_by = DR("updated_by")
    End Sub

    ''' <summary>
    ''' Strings compare with VB semantics, treating Nothing and empty as equal, and both dates must
    ''' match to the tick. The first mismatch returns False.
    ''' </summary>
    Public Function Identical(ByRef T As CTicket_Notes) As Boolean
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_tid <> T.m_tid Then Return False
        If m_ticket_note <> T.m_ticket_note Then Return False
        If m_created <> T.m_created Then Return False
        If m_created_by <> T.m_created_by Then Return False
        If m_updated <> T.m_updated Then Return False
        If m_updated_by <> T.m_updated_by Then Return False
        Return True
    End Function
End Class
