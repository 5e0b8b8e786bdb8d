''' <summary>
''' Four classes each hold one database row as public fields. Each loads those fields from a DataRow
''' by column name, copies them from another instance, resets them to defaults and compares two
''' instances field by field. Each also builds comma-separated lists of SQL literals: numbers are
''' written as they are, strings go in single quotes with any embedded quote doubled, and dates use
''' the invariant "s" pattern. The lists have no column names or parentheses. Each variant emits a
''' different subset and order of columns, so the statement text it is put into must list its
''' columns in that same order.
''' </summary>
Public Class CCustomer_Email_Supplemental
    ''' <summary>
    ''' Reset, CopyFrom and Identical never read or write these three flags. An object built with
    ''' New(T) or New(DR) therefore starts with all three False, whatever the source object held.
    ''' </summary>
    Public m_bDelete As Boolean = False
    Public m_bInsert As Boolean = False
    Public m_bUpdate As Boolean = False

    ''' <summary>
    ''' These nine fields match, one to one, the columns read in CopyFrom(DataRow) and written by
    ''' the GET_SQL builders.
    ''' </summary>
    Public m_id As Int32
    Public m_cid As Int32
    Public m_type As String
    Public m_area_id As Int32
    Public m_name As String
    Public m_email As String
    Public m_send_times As String
    Public m_send_days As String
    Public m_member_code As String

    Public Sub New()
        Reset()
    End Sub
    ''' <summary>
    ''' Copies the nine data fields through CopyFrom and does not call Reset.
    ''' </summary>
    Public Sub New(ByRef T As CCustomer_Email_Supplemental)
        CopyFrom(T)
    End Sub
    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub
    ''' <summary>
    ''' Strings are set to "" rather than Nothing because every GET_SQL builder calls Replace on
    ''' them, and Replace on Nothing throws NullReferenceException. m_send_days gets a fixed
    ''' seven-character string instead of being left empty.
    ''' </summary>
    Public Sub Reset()
        m_id = 0
        m_cid = 0
        m_type = ""
        m_area_id = 0
        m_name = ""
        m_email = ""
        m_send_times = ""
        m_send_days = "YYYYYYY"
        m_member_code = ""
    End Sub
    Public Sub CopyFrom(ByRef T As CCustomer_Email_Supplemental)
        m_id = T.m_id
        m_cid = T.m_cid
        m_type = T.m_type
        m_area_id = T.m_area_id
        m_name = T.m_name
        m_email = T.m_email
        m_send_times = T.m_send_times
        m_send_days = T.m_send_days
        m_member_code = T.m_member_code
    End Sub
    ''' <summary>
    ''' Every column named here must exist in the row's table and hold a non-null value. CType of
    ''' DBNull to Int32 or String throws InvalidCastException, and fields assigned before the
    ''' failing column keep their new values.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)
        m_id = CType(DR("id"), Int32)
        m_cid = CType(DR("cid"), Int32)
        m_type = CType(DR("type"), String)
        m_area_id = CType(DR("area_id"), Int32)
        m_name = CType(DR("name"), String)
        m_email = CType(DR("email"), String)
        m_send_times = CType(DR("send_times"), String)
        m_send_days = CType(DR("send_days"), String)
        m_member_code = CType(DR("member_code"), String)
    End Sub
    ''' <summary>
    ''' Returns False at the first field that differs and True only if all nine match. The three
    ''' flags are not compared. VB string comparison treats Nothing and "" as equal.
    ''' </summary>
    Public Function Identical(ByRef T As CCustomer_Email_Supplemental) As Boolean
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_type <> T.m_type Then Return False
        If m_area_id <> T.m_area_id Then Return False
        If m_name <> T.m_name Then Return False
        If m_email <> T.m_email Then Return False
        If m_send_times <> T.m_send_times Then Return False
        If m_send_days <> T.m_send_days Then Return False
        If m_member_code <> T.m_member_code Then Return False
        Return True
    End Function
    ''' <summary>
    ''' A comma is added only when the builder already holds text, so the first value written never
    ''' has a leading comma. Example: GET_SQL_VALUES(True) with m_id 7, m_cid 3 and m_type "A"
    ''' begins 7,3,'A', and the result holds nine values. With False, m_cid comes first and no comma
    ''' precedes it, giving eight values.
    ''' </summary>
    Public Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        ' 4096 is only the builder's starting capacity, and the builder grows past it as needed.
        Dim Sb As New System.Text.StringBuilder(4096)
        If bIncludeID = True Then
            If Sb.Length > 0 Then Sb.Append(",")
            Sb.AppendFormat("{0}", m_id)
        End If
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        ' Doubling single quotes is the only escaping applied to text. For example, x'y is written
        ' as 'x''y'.
        Sb.AppendFormat("'{0}'", m_type.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_area_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_name.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_email.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_send_times.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_send_days.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        Return Sb.ToString()
    End Function
    ''' <summary>
    ''' Gives the same text as GET_SQL_VALUES(False): eight values beginning with m_cid, with m_id
    ''' left out.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_type.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_area_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_name.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_email.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_send_times.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_send_days.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        Return Sb.ToString()
    End Function
    ''' <summary>
    ''' Gives the same text as GET_SQL_VALUES(True): all nine values with m_id first.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_type.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_area_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_name.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_email.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_send_times.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_send_days.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        Return Sb.ToString()
    End Function
    ''' <summary>
    ''' Emits only four values, in this order: m_id, m_cid, m_type and m_email.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_DELETE() As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_type.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_email.Replace("'", "''"))
        Return Sb.ToString()
    End Function
End Class


''' <summary>
''' Holds one row of seven columns. ToString returns m_name, so any control that lists these objects
''' through ToString shows the name.
''' </summary>
<Serializable()> _
Public Class CCustomer_LocalAreas
    Public m_id As Int32
    Public m_cid As Int32
    Public m_area_id As Int32
    Public m_name As String
    Public m_description As String
    Public m_created As DateTime
    Public m_created_by As String

    Public Overrides Function ToString() As String
        Return m_name
    End Function
    Public Sub New()
        Reset()
    End Sub
    Public Sub New(ByRef T As CCustomer_LocalAreas)
        CopyFrom(T)
    End Sub
    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub
    ''' <summary>
    ''' m_created gets the same fixed default date used by the other classes here. Two freshly reset
    ''' objects are therefore Identical.
    ''' </summary>
    Public Sub Reset()
        m_id = 0
        m_cid = 0
        m_area_id = 0
        m_name = ""
        m_description = ""
        m_created = New Date(1990, 1, 1)
        m_created_by = ""
    End Sub
    Public Sub CopyFrom(ByRef T As CCustomer_LocalAreas)
        m_id = T.m_id
        m_cid = T.m_cid
        m_area_id = T.m_area_id
        m_name = T.m_name
        m_description = T.m_description
        m_created = T.m_created
        m_created_by = T.m_created_by
    End Sub
    ''' <summary>
    ''' No DBNull checks are made here. A null description, created or created_by column throws
    ''' InvalidCastException, unlike the updated columns in CCustomer_MemberCodes.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)
        m_id = CType(DR("id"), Int32)
        m_cid = CType(DR("cid"), Int32)
        m_area_id = CType(DR("area_id"), Int32)
        m_name = CType(DR("name"), String)
        m_description = CType(DR("description"), String)
        m_created = CType(DR("created"), DateTime)
        m_created_by = CType(DR("created_by"), String)
    End Sub
    ''' <summary>
    ''' Compares all seven fields. m_created is compared as a full DateTime, down to its ticks.
    ''' </summary>
    Public Function Identical(ByRef T As CCustomer_LocalAreas) As Boolean
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_area_id <> T.m_area_id Then Return False
        If m_name <> T.m_name Then Return False
        If m_description <> T.m_description Then Return False
        If m_created <> T.m_created Then Return False
        If m_created_by <> T.m_created_by Then Return False
        Return True
    End Function
    ''' <summary>
    ''' With bIncludeID True the result has seven values: m_id, m_cid, m_area_id, m_name,
    ''' m_description, m_created and m_created_by.
    ''' </summary>
    Public Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If bIncludeID = True Then
            If Sb.Length > 0 Then Sb.Append(",")
            Sb.AppendFormat("{0}", m_id)
        End If
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_area_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_name.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_description.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        ' "s" is the sortable ISO 8601 date and time pattern. It keeps seconds, and its
        ' layout does not depend on the culture of the running thread.
        Sb.AppendFormat("'{0}'", m_created.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_created_by.Replace("'", "''"))
        Return Sb.ToString()
    End Function
    ''' <summary>
    ''' Emits only three values: m_cid, m_name and m_description. m_area_id, m_created and
    ''' m_created_by are not written.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_name.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_description.Replace("'", "''"))
        Return Sb.ToString()
    End Function
    ''' <summary>
    ''' Emits five values in this order: m_id, m_cid, m_area_id, m_name and m_description.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_area_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_name.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_description.Replace("'", "''"))
        Return Sb.ToString()
    End Function
    ''' <summary>
    ''' Emits four values: m_id, m_cid, m_area_id and m_name.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_DELETE() As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_area_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_name.Replace("'", "''"))
        Return Sb.ToString()
    End Function
End Class


''' <summary>
''' Holds one row of nine columns plus m_center_abbrev. m_center_abbrev is not read from a DataRow,
''' not copied by CopyFrom, not compared by Identical and not written by any builder. Only ToString
''' reads it, so it is set from outside these methods.
''' </summary>
<Serializable()> _
Public Class CCustomer_MemberCodes
    Public m_id As Int32
    Public m_cid As Int32
    Public m_center_id As Int32
    Public m_member_code As String
    Public m_description As String
    Public m_created As DateTime
    Public m_created_by As String
    Public m_updated As DateTime
    Public m_updated_by As String

    ''' <summary>
    ''' The initializer is needed because New(T) and New(DR) do not call Reset. Without it,
    ''' m_center_abbrev would be Nothing and the .Length check in ToString would throw
    ''' NullReferenceException.
    ''' </summary>
    Public m_center_abbrev As String = ""

    ''' <summary>
    ''' Example: m_member_code "M1" with m_center_abbrev "N" gives "M1 [N]". With an empty abbrev
    ''' the result is just "M1".
    ''' </summary>
    Public Overrides Function ToString() As String
        If m_center_abbrev.Length > 0 Then
            Return String.Format("{0} [{1}]", m_member_code, m_center_abbrev)
        Else
            Return m_member_code
        End If
    End Function
    Public Sub New()
        Reset()
    End Sub
    Public Sub New(ByRef T As CCustomer_MemberCodes)
        CopyFrom(T)
    End Sub
    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub
    ''' <summary>
    ''' Unlike CopyFrom, Reset also clears m_center_abbrev.
    ''' </summary>
    Public Sub Reset()
        m_id = 0
        m_cid = 0
        m_center_id = 0
        m_member_code = ""
        m_description = ""
        m_created = New Date(1990, 1, 1)
        m_created_by = ""
        m_updated = New Date(1990, 1, 1)
        m_updated_by = ""
        m_center_abbrev = ""
    End Sub
    ''' <summary>
    ''' m_center_abbrev is left as it was. A copy made through New(T) therefore keeps the
    ''' initializer "", and its ToString can differ from the source's.
    ''' </summary>
    Public Sub CopyFrom(ByRef T As CCustomer_MemberCodes)
        m_id = T.m_id
        m_cid = T.m_cid
        m_center_id = T.m_center_id
        m_member_code = T.m_member_code
        m_description = T.m_description
        m_created = T.m_created
        m_created_by = T.m_created_by
        m_updated = T.m_updated
        m_updated_by = T.m_updated_by
    End Sub
    ''' <summary>
    ''' Only updated and updated_by may be DBNull; they are replaced with the default date and "".
    ''' Every other column must be non-null, or CType throws InvalidCastException.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)
        m_id = CType(DR("id"), Int32)
        m_cid = CType(DR("cid"), Int32)
        m_center_id = CType(DR("center_id"), Int32)
        m_member_code = CType(DR("member_code"), String)
        m_description = CType(DR("description"), String)
        m_created = CType(DR("created"), DateTime)
        m_created_by = CType(DR("created_by"), String)
        ' After loading, a null updated column cannot be told apart from a stored default date.
        ' Identical and GET_SQL_VALUES both see the same value.
        If IsDBNull(DR("updated")) Then
            m_updated = New Date(1990, 1, 1)
        Else
            m_updated = CType(DR("updated"), DateTime)
        End If
        If IsDBNull(DR("updated_by")) Then
            m_updated_by = ""
        Else
            m_updated_by = CType(DR("updated_by"), String)
        End If
    End Sub
    ''' <summary>
    ''' Compares the nine row fields only. Two objects that differ just in m_center_abbrev are
    ''' reported as Identical.
    ''' </summary>
    Public Function Identical(ByRef T As CCustomer_MemberCodes) As Boolean
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_center_id <> T.m_center_id Then Return False
        If m_member_code <> T.m_member_code Then Return False
        If m_description <> T.m_description Then Return False
        If m_created <> T.m_created Then Return False
        If m_created_by <> T.m_created_by Then Return False
        If m_updated <> T.m_updated Then Return False
        If m_updated_by <> T.m_updated_by Then Return False
        Return True
    End Function
    ''' <summary>
    ''' With bIncludeID True the result has nine values. A row whose updated column was null is
    ''' written back as the default date text, not as NULL.
    ''' </summary>
    Public Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If bIncludeID = True Then
            If Sb.Length > 0 Then Sb.Append(",")
            Sb.AppendFormat("{0}", m_id)
        End If
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_center_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_description.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_created.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_created_by.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_updated.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))
        Return Sb.ToString()
    End Function
    ''' <summary>
    ''' Emits four values: m_cid, m_center_id, m_member_code and m_description. The id and the audit
    ''' fields are left out.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_center_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_description.Replace("'", "''"))
        Return Sb.ToString()
    End Function
    ''' <summary>
    ''' Emits five values in this order: m_id, m_cid, m_center_id, m_member_code and m_description.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_center_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_description.Replace("'", "''"))
        Return Sb.ToString()
    End Function
    ''' <summary>
    ''' Emits four values: m_id, m_cid, m_center_id and m_member_code.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_DELETE() As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_center_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        Return Sb.ToString()
    End Function
End Class

''' <summary>
''' Holds one name and value pair per row, in six columns. Unlike the two classes above, it has no
''' ToString override and no Serializable attribute.
''' </summary>
Public Class CCustomer_Options
    Public m_id As Int32
    Public m_cid As Int32
    Public m_opt_name As String
    Public m_opt_value As String
    Public m_updated As DateTime
    Public m_updated_by As String
    Public Sub New()
        Reset()
    End Sub
    Public Sub New(ByRef T As CCustomer_Options)
        CopyFrom(T)
    End Sub
    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub
    Public Sub Reset()
        m_id = 0
        m_cid = 0
        m_opt_name = ""
        m_opt_value = ""
        m_updated = New Date(1990, 1, 1)
        m_updated_by = ""
    End Sub
    Public Sub CopyFrom(ByRef T As CCustomer_Options)
        m_id = T.m_id
        m_cid = T.m_cid
        m_opt_name = T.m_opt_name
        m_opt_value = T.m_opt_value
        m_updated = T.m_updated
        m_updated_by = T.m_updated_by
    End Sub
    ''' <summary>
    ''' All six columns must be non-null, including updated. There are no DBNull checks here.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)
        m_id = CType(DR("id"), Int32)
        m_cid = CType(DR("cid"), Int32)
        m_opt_name = CType(DR("opt_name"), String)
        m_opt_value = CType(DR("opt_value"), String)
        m_updated = CType(DR("updated"), DateTime)
        m_updated_by = CType(DR("updated_by"), String)
    End Sub
    ''' <summary>
    ''' Returns False at the first of the six fields that differs.
    ''' </summary>
    Public Function Identical(ByRef T As CCustomer_Options) As Boolean
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_opt_name <> T.m_opt_name Then Return False
        If m_opt_value <> T.m_opt_value Then Return False
        If m_updated <> T.m_updated Then Return False
        If m_updated_by <> T.m_updated_by Then Return False
        Return True
    End Function
    ''' <summary>
    ''' The "s" pattern keeps whole seconds only, so any fractional seconds in m_updated are dropped
    ''' from the text. Identical, however, compares the full value.
    ''' </summary>
    Public Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If bIncludeID = True Then
            If Sb.Length > 0 Then Sb.Append(",")
            Sb.AppendFormat("{0}", m_id)
        End If
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_opt_value.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_updated.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))
        Return Sb.ToString()
    End Function
    ''' <summary>
    ''' Unlike the insert builders of the other classes, this one includes m_id. Its output equals
    ''' GET_SQL_VALUES(True): six values with m_id first.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_opt_value.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_updated.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))
        Return Sb.ToString()
    End Function
    ''' <summary>
    ''' Emits the same six values in the same order as GET_SQL_VALUES(True) and
    ''' GET_SQL_VALUES_FOR_INSERT.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_opt_value.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_updated.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))
        Return Sb.ToString()
    End Function
    ''' <summary>
    ''' Also emits all six values, so this delete list, the insert list, the update list and
    ''' GET_SQL_VALUES(True) all produce identical text.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_DELETE() As String
        Dim Sb As New System.Text.StringBuilder(4096)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_id)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("{0}", m_cid)
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_opt_name.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_opt_value.Replace("'", "''"))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_updated.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If Sb.Length > 0 Then Sb.Append(",")
        Sb.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))
        Return Sb.ToString()
    End Function
End Class
