' Holds one report row as public fields and moves it between a DataRow, another instance and a
' blank state. The DataRow constructor and CopyFrom(DataRow) read columns by name. They map
' database nulls in the optional text columns to empty strings, and a null processed_date to the
' placeholder date that Reset uses, so no field ever holds DBNull. Identical compares every field
' in turn. Any field added has to be handled in Reset, in both CopyFrom overloads and in Identical
' to keep them in step.
Option Strict Off
Option Explicit On 

Public Class CReports
    Public m_id As Integer
    Public m_cid As Integer
    Public m_account As String
    Public m_queued As Date
    Public m_run_at As Date
    Public m_status As String
    Public m_email_report As Boolean
    Public m_report_id As String
    Public m_report_name As String
    Public m_report_title As String
    Public m_report_input As String
    Public m_report_format As String
    Public m_report_filename As String
    Public m_report_output As String
    Public m_processed As Boolean
    Public m_processed_date As Date

    ''' <summary>
    ''' A fresh instance starts from Reset's defaults: zeros, empty strings, False, and the one
    ''' fixed placeholder date for every Date field.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' Neither copy constructor calls Reset first, and it does not need to, because each CopyFrom
    ''' overload assigns every field.
    ''' </summary>
    Public Sub New(ByRef T As CReports)
        CopyFrom(T)
    End Sub

    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub

    Public Sub Reset()
        m_id = 0
        m_cid = 0
        m_account = ""
        m_queued = New Date(1990, 1, 1, 0, 0, 0)
        m_run_at = New Date(1990, 1, 1, 0, 0, 0)
        m_status = ""
        m_email_report = False
        m_report_id = ""
        m_report_name = ""
        m_report_title = ""
        m_report_input = ""
        m_report_format = ""
        m_report_filename = ""
        m_report_output = ""
        m_processed = False
        m_processed_date = New Date(1990, 1, 1, 0, 0, 0)
    End Sub

    Public Sub CopyFrom(ByRef T As CReports)
        m_id = T.m_id
        m_cid = T.m_cid
        m_account = T.m_account
        m_queued = T.m_queued
        m_run_at = T.m_run_at
        m_status = T.m_status
        m_email_report = T.m_email_report
        m_report_id = T.m_report_id
        m_report_name = T.m_report_name
        m_report_title = T.m_report_title
        m_report_input = T.m_report_input
        m_report_format = T.m_report_format
        m_report_filename = T.m_report_filename
        m_report_output = T.m_report_output
        m_processed = T.m_processed
        m_processed_date = T.m_processed_date
    End Sub

    ''' <summary>
    ''' Columns id, cid, account, queued, run_at, status, email_report, report_id, report_name and
    ''' processed are converted without a null check, so under Option Strict Off a DBNull in any of
    ''' them makes the implicit conversion throw. The row must also contain every named column, or
    ''' the indexer throws.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)
        m_id = DR("id")
        m_cid = DR("cid")
        m_account = DR("account")
        m_queued = DR("queued")
        m_run_at = DR("run_at")
        m_status = DR("status")
        m_email_report = DR("email_report")
        m_report_id = DR("report_id")
        m_report_name = DR("report_name")
        If IsDBNull(DR("report_title")) = True Then
            m_report_title = ""
        Else
            m_report_title = DR("report_title")
        End If
        If IsDBNull(DR("report_input")) = True Then
            m_report_input = ""
        Else
            m_report_input = DR("report_input")
        End If
        If IsDBNull(DR("report_format")) = True Then
            m_report_format = ""
        Else
            m_report_format = DR("report_format")
        End If
        If IsDBNull(DR("report_filename")) = True Then
            m_report_filename = ""
        Else
            m_report_filename = DR("report_filename")
        End If
        If IsDBNull(DR("report_output")) = True Then
            m_report_output = ""
        Else
            m_report_output = DR("report_output")
        End If
        m_processed = DR("processed")
        If IsDBNull(DR("processed_date")) = True Then
            m_processed_date = New Date(1990, 1, 1, 0, 0, 0)
        Else
            m_processed_date = DR("processed_date")
        End If
    End Sub

    ''' <summary>
    ''' Stops at the first differing field. String fields use VB's string comparison, in which
    ''' Nothing and an empty string compare equal, and Date fields must match to the tick.
    ''' </summary>
    Public Function Identical(ByRef T As CReports) As Boolean
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_account <> T.m_account Then Return False
        If m_queued <> T.m_queued Then Return False
        If m_run_at <> T.m_run_at Then Return False
        If m_status <> T.m_status Then Return False
        If m_email_report <> T.m_email_report Then Return False
        If m_report_id <> T.m_report_id Then Return False
        If m_report_name <> T.m_report_name Then Return False
        If m_report_title <> T.m_report_title Then Return False
        If m_report_input <> T.m_report_input Then Return False
        If m_report_format <> T.m_report_format Then Return False
        If m_report_filename <> T.m_report_filename Then Return False
        If m_report_output <> T.m_report_output Then Return False
        If m_processed <> T.m_processed Then Return False
        If m_processed_date <> T.m_processed_date Then Return False
        Return True
    End Function
End Class
