''' <summary>
''' Holds one audit record for a cid and center: m_eod_date, the received time, a subject and
''' message, the audit text and its summary, and a processed flag. Reset, the copy constructor and
''' the DataRow constructor are the three ways to fill it, and Identical compares all ten fields.
''' This class builds no SQL value lists.
''' </summary>
Public Class CEOD_Audit
    Public m_id As Int32
    Public m_cid As Int32
    Public m_center_id As Int32
    Public m_eod_date As Date
    Public m_received As Date
    Public m_subject As String
    Public m_message As String
    Public m_eod_audit As String
    Public m_eod_audit_summary As String
    Public m_processed As Boolean

    ' ***********************************************************************************
    Sub New()
        ' Both dates start at the fixed date literal, and the processed flag starts at False.
        Reset()
    End Sub
    ' ***********************************************************************************
    Sub New(ByRef T As CEOD_Audit)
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
        m_message = ""
        m_eod_audit = ""
        m_eod_audit_summary = ""
        m_processed = False
    End Sub
    ' ***********************************************************************************
    Sub CopyFrom(ByRef T As CEOD_Audit)
        ' Copies field by field; the strings share references with T, which does no harm because
        ' strings are immutable.
        m_id = T.m_id
        m_cid = T.m_cid
        m_center_id = T.m_center_id
        m_eod_date = T.m_eod_date
        m_received = T.m_received
        m_subject = T.m_subject
        m_message = T.m_message
        m_eod_audit = T.m_eod_audit
        m_eod_audit_summary = T.m_eod_audit_summary
        m_processed = T.m_processed
    End Sub
    ' ***********************************************************************************
    Sub CopyFrom(ByRef DR As DataRow)
        ' All ten columns are read by name and converted implicitly; the row needs every one of
        ' them, non-null, with processed convertible to Boolean, or an assignment throws partway
        ' through.
        m_id = DR("id")
        m_cid = DR("cid")
        m_center_id = DR("center_id")
        m_eod_date = DR("eod_date")
        m_received = DR("received")
        m_subject = DR("subject")
        m_message = DR("message")
        m_eod_audit = DR("eod_audit")
        m_eod_audit_summary = DR("eod_audit_summary")
        m_processed = DR("processed")
    End Sub
    ' ***********************************************************************************
    Function Identical(ByRef T As CEOD_Audit) As Boolean
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_center_id <> T.m_center_id Then Return False
        ' Dates compare to the tick, and strings compare by VB rules, where Nothing equals empty.
        If m_eod_date <> T.m_eod_date Then Return False
        If m_received <> T.m_received Then Return False
        If m_subject <> T.m_subject Then Return False
        If m_message <> T.m_message Then Return False
        If m_eod_audit <> T.m_eod_audit Then Return False
        If m_eod_audit_summary <> T.m_eod_audit_summary Then Return False
        If m_processed <> T.m_processed Then Return False
        Return True
    End Function
    ' ***********************************************************************************

End Class
