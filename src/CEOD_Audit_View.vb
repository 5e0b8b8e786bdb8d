''' <summary>
''' Holds the same audit fields as CEOD_Audit except the message, and is filled either from a full
''' CEOD_Audit or from a DataRow with the matching columns. It has no Identical method and no SQL
''' builders.
''' </summary>
Public Class CEOD_Audit_View
    Public m_id As Int32
    Public m_cid As Int32
    Public m_center_id As Int32
    Public m_eod_date As Date
    Public m_received As Date
    Public m_subject As String
    Public m_eod_audit_summary As String
    Public m_processed As Boolean
    Public m_eod_audit As String

    ' ***********************************************************************************
    Sub New()
        Reset()
    End Sub
    ' ***********************************************************************************
    Sub New(ByRef T As CEOD_Audit)
        ' Takes a CEOD_Audit, not a CEOD_Audit_View, so a view is made from a full record and the
        ' message is dropped.
        CopyFrom(T)
    End Sub
    ' ***********************************************************************************
    Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub
    ' ***********************************************************************************
    Sub Reset()
        m_id = 0
        m_cid = 0
        m_center_id = 0
        m_eod_date = #01/01/1990#
        m_received = #01/01/1990#
        m_subject = ""
        m_eod_audit_summary = ""
        m_processed = False
        m_eod_audit = ""
    End Sub
    ' ***********************************************************************************
    Sub CopyFrom(ByRef T As CEOD_Audit)
        ' Copies nine of the ten CEOD_Audit fields; m_message has no counterpart here.
        m_id = T.m_id
        m_cid = T.m_cid
        m_center_id = T.m_center_id
        m_eod_date = T.m_eod_date
        m_received = T.m_received
        m_subject = T.m_subject
        m_eod_audit_summary = T.m_eod_audit_summary
        m_processed = T.m_processed
        m_eod_audit = T.m_eod_audit
    End Sub
    ' ***********************************************************************************
    Sub CopyFrom(ByRef DR As DataRow)
        ' The row needs all nine columns, non-null, including eod_audit; a message column is not
        ' read even when present.
        m_id = DR("id")
        m_cid = DR("cid")
        m_center_id = DR("center_id")
        m_eod_date = DR("eod_date")
        m_received = DR("received")
        m_subject = DR("subject")
        m_eod_audit_summary = DR("eod_audit_summary")
        m_processed = DR("processed")
        m_eod_audit = DR("eod_audit")
    End Sub
    ' ***********************************************************************************
End Class
