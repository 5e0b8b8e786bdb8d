' Holds one auto-complete rule row as public fields and turns it into comma-separated SQL value
' lists for insert, update and delete statements. A new instance starts from Reset, from a
' field-by-field copy of another instance, or from a DataRow whose column names match the fields.
' Identical compares two instances on every field. The four GET_SQL_VALUES methods emit fields in
' one fixed order, so any statement that uses their output must list its columns in that same
' order. Text values are wrapped in single quotes with embedded quotes doubled, and booleans
' become 1 or 0.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Text
Imports System.Security.Cryptography
Imports System.Xml.Serialization

''' <summary>
''' The string fields must stay non-Nothing, because every GET_SQL_VALUES method calls Replace on
''' them. Reset and CopyFrom(DataRow) always leave them set.
''' </summary>
Public Class CAutoComplete

    ''' <summary>
    ''' Row key: GET_SQL_VALUES_FOR_UPDATE and GET_SQL_VALUES_FOR_DELETE emit it,
    ''' GET_SQL_VALUES_FOR_INSERT leaves it out, and GET_SQL_VALUES emits it only when asked.
    ''' </summary>
    Public m_id As Integer
    Public m_cid As Integer
    Public m_response_code As String
    Public m_enabled As Boolean
    Public m_weight As Integer
    Public m_center_id As Integer
    Public m_area_id As Integer
    Public m_member_code As String
    Public m_company As String
    Public m_done_for As String
    Public m_caller As String
    Public m_caller_phone As String
    Public m_state As String
    Public m_county As String
    Public m_place As String
    Public m_address As String
    Public m_street As String
    Public m_subdivision As String
    Public m_ticket_priority As String
    Public m_ticket_type As String
    Public m_work_type As String
    Public m_keyword As String
    ''' <summary>
    ''' Only GET_SQL_VALUES writes the created and updated fields out, so the insert and update
    ''' lists never carry them.
    ''' </summary>
    Public m_created As Date
    Public m_created_by As String
    Public m_updated As Date
    Public m_updated_by As String

    ''' <summary>
    ''' Every numeric field is 0, every string is empty, m_enabled is False, and both timestamps get
    ''' the fixed default set in Reset.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' Field values are copied rather than the reference, so the new object can be changed without
    ''' touching T. Shared string instances are harmless because strings are immutable.
    ''' </summary>
    Public Sub New(ByRef T As CAutoComplete)
        CopyFrom(T)
    End Sub

    ''' <summary>
    ''' CopyFrom(DataRow) does the loading, so its column preconditions apply here too.
    ''' </summary>
    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub

    Public Sub Reset()
        m_id = 0
        m_cid = 0
        m_response_code = ""
        m_enabled = False
        m_weight = 0
        m_center_id = 0
        m_area_id = 0
        m_member_code = ""
        m_company = ""
        m_done_for = ""
        m_caller = ""
        m_caller_phone = ""
        m_state = ""
        m_county = ""
        m_place = ""
        m_address = ""
        m_street = ""
        m_subdivision = ""
        m_ticket_priority = ""
        m_ticket_type = ""
        m_work_type = ""
        m_keyword = ""
        ' Identical and GET_SQL_VALUES treat this default like any other timestamp, so an unsaved
        ' object still writes a real date literal.
        m_created = New Date(1990, 1, 1, 0, 0, 0)
        m_created_by = ""
        m_updated = New Date(1990, 1, 1, 0, 0, 0)
        m_updated_by = ""
    End Sub

    ''' <summary>
    ''' Assigns all 26 fields one by one. A field added to the class has to be added here, in Reset,
    ''' in Identical and in CopyFrom(DataRow), or copies will silently lose it.
    ''' </summary>
    Public Sub CopyFrom(ByRef T As CAutoComplete)
        m_id = T.m_id
        m_cid = T.m_cid
        m_response_code = T.m_response_code
        m_enabled = T.m_enabled
        m_weight = T.m_weight
        m_center_id = T.m_center_id
        m_area_id = T.m_area_id
        m_member_code = T.m_member_code
        m_company = T.m_company
        m_done_for = T.m_done_for
        m_caller = T.m_caller
        m_caller_phone = T.m_caller_phone
        m_state = T.m_state
        m_county = T.m_county
        m_place = T.m_place
        m_address = T.m_address
        m_street = T.m_street
        m_subdivision = T.m_subdivision
        m_ticket_priority = T.m_ticket_priority
        m_ticket_type = T.m_ticket_type
        m_work_type = T.m_work_type
        m_keyword = T.m_keyword
        m_created = T.m_created
        m_created_by = T.m_created_by
        m_updated = T.m_updated
        m_updated_by = T.m_updated_by
    End Sub

    ''' <summary>
    ''' Each column must exist and hold a non-null value. A missing column throws, and a DBNull
    ''' cannot convert to Integer, String, Boolean or Date, so the conversion throws and leaves the
    ''' fields read before it already overwritten.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)
        m_id = DR("id")
        m_cid = DR("cid")
        m_response_code = DR("response_code")
        ' Late-bound conversion to Boolean: a bit column or a numeric 0/1 column both work.
        m_enabled = DR("enabled")
        m_weight = DR("weight")
        m_center_id = DR("center_id")
        m_area_id = DR("area_id")
        m_member_code = DR("member_code")
        m_company = DR("company")
        m_done_for = DR("done_for")
        m_caller = DR("caller")
        m_caller_phone = DR("caller_phone")
        m_state = DR("state")
        m_county = DR("county")
        m_place = DR("place")
        m_address = DR("address")
        m_street = DR("street")
        m_subdivision = DR("subdivision")
        m_ticket_priority = DR("ticket_priority")
        m_ticket_type = DR("ticket_type")
        m_work_type = DR("work_type")
        m_keyword = DR("keyword")
        m_created = DR("created")
        m_created_by = DR("created_by")
        m_updated = DR("updated")
        m_updated_by = DR("updated_by")
    End Sub


    ''' <summary>
    ''' Stops at the first differing field. The order of checks affects speed only, not the result.
    ''' </summary>
    Public Function Identical(ByRef T As CAutoComplete) As Boolean
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        ' VB's string <> treats Nothing and "" as equal, so an unset string and an empty one count
        ' as identical.
        If m_response_code <> T.m_response_code Then Return False
        If m_enabled <> T.m_enabled Then Return False
        If m_weight <> T.m_weight Then Return False
        If m_center_id <> T.m_center_id Then Return False
        If m_area_id <> T.m_area_id Then Return False
        If m_member_code <> T.m_member_code Then Return False
        If m_company <> T.m_company Then Return False
        If m_done_for <> T.m_done_for Then Return False
        If m_caller <> T.m_caller Then Return False
        If m_caller_phone <> T.m_caller_phone Then Return False
        If m_state <> T.m_state Then Return False
        If m_county <> T.m_county Then Return False
        If m_place <> T.m_place Then Return False
        If m_address <> T.m_address Then Return False
        If m_street <> T.m_street Then Return False
        If m_subdivision <> T.m_subdivision Then Return False
        If m_ticket_priority <> T.m_ticket_priority Then Return False
        If m_ticket_type <> T.m_ticket_type Then Return False
        If m_work_type <> T.m_work_type Then Return False
        If m_keyword <> T.m_keyword Then Return False
        If m_created <> T.m_created Then Return False
        If m_created_by <> T.m_created_by Then Return False
        If m_updated <> T.m_updated Then Return False
        If m_updated_by <> T.m_updated_by Then Return False
        Return True
    End Function 'Identical


    ''' <summary>
    ''' Emits every field, timestamps included, with m_id first only when bIncludeID is True. For
    ''' example, with bIncludeID False, m_cid 7, m_response_code "it's" and m_enabled True, the text
    ''' starts 7,'it''s',1,...
    ''' </summary>
    Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        Dim sValues As New StringBuilder(4096)
        If bIncludeID = True Then
            ' The builder is still empty here, so no comma is written and the list never starts
            ' with a separator. Each later check finds text and adds one.
            If sValues.Length > 0 Then sValues.Append(",")
            sValues.AppendFormat("{0}", m_id)
        End If
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_cid)
        If sValues.Length > 0 Then sValues.Append(",")
        ' Doubling quotes keeps the value inside its SQL string literal. For example, a'b becomes
        ' 'a''b'.
        sValues.AppendFormat("'{0}'", m_response_code.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        ' IIf returns Object, so the boolean reaches the text as the integer 1 or 0 rather than
        ' True or False.
        sValues.AppendFormat("{0}", IIf(m_enabled, 1, 0))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_weight)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_center_id)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_area_id)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_company.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_done_for.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_caller.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_caller_phone.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_state.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_county.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_place.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_address.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_street.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_subdivision.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_ticket_priority.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_ticket_type.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_work_type.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_keyword.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        ' "s" is the sortable ISO 8601 pattern, so seconds are kept and the text layout doesn't
        ' follow the thread culture.
        sValues.AppendFormat("'{0}'", m_created.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        ' The "s" format contains no apostrophes, so the date literal needs no quote doubling,
        ' unlike the text fields around it.
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_created_by.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_updated.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))
        Return sValues.ToString()
    End Function

    ''' <summary>
    ''' Starts at m_cid and ends at m_keyword. m_id and the created and updated fields are left out,
    ''' so the target columns must match this 21-value order.
    ''' </summary>
    Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim sValues As New StringBuilder(4096)
        ' The builder is empty, so the check is false and no leading comma is written before
        ' m_cid.
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_cid)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_response_code.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", IIf(m_enabled, 1, 0))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_weight)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_center_id)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_area_id)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_company.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_done_for.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_caller.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_caller_phone.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_state.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_county.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_place.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_address.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_street.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_subdivision.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_ticket_priority.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_ticket_type.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_work_type.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_keyword.Replace("'", "''"))
        Return sValues.ToString()
    End Function
    ''' <summary>
    ''' Same values as the insert list, with m_id placed first so the caller can use it to pick the
    ''' row. Timestamps are not included.
    ''' </summary>
    Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim sValues As New StringBuilder(4096)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_id)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_cid)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_response_code.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", IIf(m_enabled, 1, 0))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_weight)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_center_id)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_area_id)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_company.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_done_for.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_caller.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_caller_phone.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_state.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_county.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_place.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_address.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_street.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_subdivision.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_ticket_priority.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_ticket_type.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_work_type.Replace("'", "''"))
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("'{0}'", m_keyword.Replace("'", "''"))
        Return sValues.ToString()
    End Function
    ''' <summary>
    ''' Only m_id and m_cid, in that order, such as 12,7 for id 12 and cid 7.
    ''' </summary>
    Function GET_SQL_VALUES_FOR_DELETE() As String
        Dim sValues As New StringBuilder(4096)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_id)
        If sValues.Length > 0 Then sValues.Append(",")
        sValues.AppendFormat("{0}", m_cid)
        Return sValues.ToString()
    End Function
End Class
