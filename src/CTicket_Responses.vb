''' <summary>
''' Holds one ticket response record as public fields, and can be serialized. An instance can be
''' started empty through Reset, copied from another instance, or loaded from a DataRow by CopyFrom.
''' Identical then compares two instances field by field. Reset and the DataRow loader both use 1
''' January 1990 as the "no date" value, so an empty record and a row with null dates hold the same
''' value.
''' </summary>
<Serializable()> _
Public Class CTicket_Responses
    Public m_id As Integer
    Public m_cid As Integer
    Public m_tid As Integer
    Public m_area_id As Integer
    Public m_member_code As String
    Public m_stage As String
    Public m_locator As String
    Public m_assigned_date As Date
    Public m_date_located As Date
    Public m_response_code As String
    Public m_response_date As Date
    Public m_work_done As String
    Public m_contacted As String
    Public m_work_done_type As String
    Public m_work_done_feet As Integer
    Public m_work_done_count As Integer
    Public m_remarks As String
    Public m_updated As Date
    Public m_updated_by As String


    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' Copy constructor: it hands the source to CopyFrom(T), which assigns all nineteen fields one
    ''' by one.
    ''' </summary>
    Public Sub New(ByRef T As CTicket_Responses)
        CopyFrom(T)
    End Sub
    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub

    ''' <summary>
    ''' Sets every number to 0, every string to "" and every date to the 1990-01-01 sentinel, which
    ''' stands for "no date" throughout this class.
    ''' </summary>
    Public Sub Reset()
        m_id = 0
        m_cid = 0
        m_tid = 0
        m_area_id = 0
        m_member_code = ""
        m_stage = ""
        m_locator = ""
        m_assigned_date = New Date(1990, 1, 1)
        m_date_located = New Date(1990, 1, 1)
        m_response_code = ""
        m_response_date = New Date(1990, 1, 1)
        m_work_done = ""
        m_contacted = ""
        m_work_done_type = ""
        m_work_done_feet = 0
        m_work_done_count = 0
        m_remarks = ""
        m_updated = New Date(1990, 1, 1)
        m_updated_by = ""
    End Sub

    Public Sub CopyFrom(ByRef T As CTicket_Responses)
        m_id = T.m_id
        m_cid = T.m_cid
        m_tid = T.m_tid
        m_area_id = T.m_area_id
        m_member_code = T.m_member_code
        m_stage = T.m_stage
        m_locator = T.m_locator
        m_assigned_date = T.m_assigned_date
        m_date_located = T.m_date_located
        m_response_code = T.m_response_code
        m_response_date = T.m_response_date
        m_work_done = T.m_work_done
        m_contacted = T.m_contacted
        m_work_done_type = T.m_work_done_type
        m_work_done_feet = T.m_work_done_feet
        m_work_done_count = T.m_work_done_count
        m_remarks = T.m_remarks
        m_updated = T.m_updated
        m_updated_by = T.m_updated_by
    End Sub
    ''' <summary>
    ''' Reads each column by name, so the row's table must have all nineteen columns. Only
    ''' assigned_date, date_located and response_date are checked for DBNull. In every other column
    ''' a DBNull makes CInt, CStr or CDate throw, so those columns must hold values.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)
        m_id = CInt(DR("id"))
        m_cid = CInt(DR("cid"))
        m_tid = CInt(DR("tid"))
        m_area_id = CInt(DR("area_id"))
        m_member_code = CStr(DR("member_code"))
        m_stage = CStr(DR("stage"))
        m_locator = CStr(DR("locator"))
        ' A null assigned_date becomes the sentinel. For example, a row whose assigned_date is
        ' DBNull loads as 1990-01-01, the same value Reset gives.
        If IsDBNull(DR("assigned_date")) Then
            m_assigned_date = New Date(1990, 1, 1)
        Else
            m_assigned_date = CDate(DR("assigned_date"))
        End If
        If IsDBNull(DR("date_located")) Then
            m_date_located = New Date(1990, 1, 1)
        Else
            m_date_located = CDate(DR("date_located"))
        End If
        m_response_code = CStr(DR("response_code"))
        If IsDBNull(DR("response_date")) Then
            m_response_date = New Date(1990, 1, 1)
        Else
            m_response_date = CDate(DR("response_date"))
        End If
        m_work_done = CStr(DR("work_done"))
        m_contacted = CStr(DR("contacted"))
        m_work_done_type = CStr(DR("work_done_type"))
        m_work_done_feet = CInt(DR("work_done_feet"))
        m_work_done_count = CInt(DR("work_done_count"))
        m_remarks = CStr(DR("remarks"))
        ' Unlike the other dates, updated has no null check, so that column must always hold a
        ' date.
        m_updated = CDate(DR("updated"))
        m_updated_by = CStr(DR("updated_by"))
    End Sub


    ''' <summary>
    ''' Returns False at the first field that differs, checking in declaration order. Strings use
    ''' VB's &lt;&gt; operator, which treats Nothing and "" as equal and follows the file's Option
    ''' Compare setting. Dates must match exactly.
    ''' </summary>
    Public Function Identical(ByRef T As CTicket_Responses) As Boolean
        If (m_id <> T.m_id) Then Return False
        If (m_cid <> T.m_cid) Then Return False
        If (m_tid <> T.m_tid) Then Return False
        If (m_area_id <> T.m_area_id) Then Return False
        If (m_member_code <> T.m_member_code) Then Return False
        If (m_stage <> T.m_stage) Then Return False
        If (m_locator <> T.m_locator) Then Return False
        If (m_assigned_date <> T.m_assigned_date) Then Return False
        If (m_date_located <> T.m_date_located) Then Return False
        If (m_response_code <> T.m_response_code) Then Return False
        If (m_response_date <> T.m_response_date) Then Return False
        If (m_work_done <> T.m_work_done) Then Return False
        If (m_contacted <> T.m_contacted) Then Return False
        If (m_work_done_type <> T.m_work_done_type) Then Return False
        If (m_work_done_feet <> T.m_work_done_feet) Then Return False
        If (m_work_done_count <> T.m_work_done_count) Then Return False
        If (m_remarks <> T.m_remarks) Then Return False
        If (m_updated <> T.m_updated) Then Return False
        If (m_updated_by <> T.m_updated_by) Then Return False
        ' Reached only when all nineteen fields match.
        Return True
    End Function

End Class
