''' <summary>
''' Holds one auto-assign record as public fields and turns it into comma-separated SQL value lists.
''' Reset gives every field a default, and the constructors hand off to Reset or to one of the two
''' CopyFrom overloads. Identical compares every field. The four GET_SQL_VALUES builders emit fields
''' in one fixed order: text is single-quoted with embedded quotes doubled, and dates use the
''' sortable "s" format. Each builder covers a different subset of fields, so a caller's column list
''' must match the builder it pairs with, position by position.
''' </summary>
Public Class CAutoAssign
    Public m_id As Integer
    Public m_cid As Integer
    Public m_account As String

    Public m_weight As Integer
    Public m_center_id As Integer
    ''' <summary>
    ''' Unlike the other ids, this defaults to -1 in Reset rather than 0.
    ''' </summary>
    Public m_area_id As Integer
    Public m_member_code As String
    Public m_keyword As String
    Public m_meet As String
    Public m_state As String
    Public m_county As String
    Public m_place As String
    Public m_subdivision As String
    Public m_street As String
    Public m_ticket_priority As String
    Public m_ticket_type As String

    ''' <summary>
    ''' Reset sets both audit dates to 1990-01-01 00:00:00, so a fresh record still produces a valid
    ''' date literal in GET_SQL_VALUES.
    ''' </summary>
    Public m_created As Date
    Public m_created_by As String
    Public m_updated As Date
    Public m_updated_by As String

    ''' <summary>
    ''' Reset gives every string a non-Nothing value. The SQL builders call Replace on each string,
    ''' which would fail on Nothing.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub
    ''' <summary>
    ''' Field-by-field copy; ByRef has no effect because T is never reassigned.
    ''' </summary>
    Public Sub New(ByRef T As CAutoAssign)
        CopyFrom(T)
    End Sub
    ''' <summary>
    ''' Fills every field from the row by column name, with the same preconditions as
    ''' CopyFrom(DataRow).
    ''' </summary>
    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub
    Public Sub Reset()
        m_id = 0
        m_cid = 0
        m_account = ""

        m_weight = 0
        m_center_id = 0
        m_area_id = -1
        m_member_code = ""
        m_keyword = ""
        m_meet = ""
        m_state = ""
        m_county = ""
        m_place = ""
        m_subdivision = ""
        m_street = ""
        m_ticket_priority = ""
        m_ticket_type = ""

        m_created = New Date(1990, 1, 1, 0, 0, 0)
        m_created_by = ""
        m_updated = New Date(1990, 1, 1, 0, 0, 0)
        m_updated_by = ""
    End Sub
    Public Sub CopyFrom(ByRef T As CAutoAssign)
        m_id = T.m_id
        m_cid = T.m_cid
        m_account = T.m_account

        m_weight = T.m_weight
        m_center_id = T.m_center_id
        m_area_id = T.m_area_id
        m_member_code = T.m_member_code
        m_keyword = T.m_keyword
        m_meet = T.m_meet
        m_state = T.m_state
        m_county = T.m_county
        m_place = T.m_place
        m_subdivision = T.m_subdivision
        m_street = T.m_street
        m_ticket_priority = T.m_ticket_priority
        m_ticket_type = T.m_ticket_type

        m_created = T.m_created
        m_created_by = T.m_created_by
        m_updated = T.m_updated
        m_updated_by = T.m_updated_by
    End Sub
    ''' <summary>
    ''' Each column is converted implicitly from Object to the field's type. The row must contain
    ''' all 20 named columns, and a DBNull value cannot be converted to these Integer, String or
    ''' Date fields.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)
        m_id = DR("id")
        m_cid = DR("cid")
        m_account = DR("account")

        m_weight = DR("weight")
        m_center_id = DR("center_id")
        m_area_id = DR("area_id")
        m_member_code = DR("member_code")
        m_keyword = DR("keyword")
        m_meet = DR("meet")
        m_state = DR("state")
        m_county = DR("county")
        m_place = DR("place")
        m_subdivision = DR("subdivision")
        m_street = DR("street")
        m_ticket_priority = DR("ticket_priority")
        m_ticket_type = DR("ticket_type")

        m_created = DR("created")
        m_created_by = DR("created_by")
        m_updated = DR("updated")
        m_updated_by = DR("updated_by")
    End Sub

    ''' <summary>
    ''' Compares all 20 fields, including the audit fields, and returns False at the first mismatch.
    ''' Two records differing only in m_updated are therefore not identical.
    ''' </summary>
    Public Function Identical(ByRef T As CAutoAssign) As Boolean
        If (m_id <> T.m_id) Then Return False
        If (m_cid <> T.m_cid) Then Return False
        If (m_account <> T.m_account) Then Return False

        If (m_weight <> T.m_weight) Then Return False
        If (m_center_id <> T.m_center_id) Then Return False
        If (m_area_id <> T.m_area_id) Then Return False
        If (m_member_code <> T.m_member_code) Then Return False
        If (m_keyword <> T.m_keyword) Then Return False
        If (m_meet <> T.m_meet) Then Return False
        If (m_state <> T.m_state) Then Return False
        If (m_county <> T.m_county) Then Return False
        If (m_place <> T.m_place) Then Return False
        If (m_subdivision <> T.m_subdivision) Then Return False
        If (m_street <> T.m_street) Then Return False
        If (m_ticket_priority <> T.m_ticket_priority) Then Return False
        If (m_ticket_type <> T.m_ticket_type) Then Return False

        If (m_created <> T.m_created) Then Return False
        If (m_created_by <> T.m_created_by) Then Return False
        If (m_updated <> T.m_updated) Then Return False
        If (m_updated_by <> T.m_updated_by) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Emits all 20 values in the same order as Identical, with the id first only when bIncludeID
    ''' is True. For example, with id 5, cid 2 and account O'Neil, True gives "5,2,'O''Neil',..."
    ''' and False gives "2,'O''Neil',...".
    ''' </summary>
    Public Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        ' 4096 is only the starting capacity; the builder grows if longer text needs it.
        Dim S As New System.Text.StringBuilder(4096)

        ' The Length check puts a comma before every value except the first. When the id is
        ' skipped, cid becomes the first value and gets no leading comma.
        If (bIncludeID) Then
            If (S.Length > 0) Then S.Append(",")
            S.AppendFormat("{0}", m_id)
        End If

        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_cid)
        If (S.Length > 0) Then S.Append(",")
        ' Doubling each single quote keeps the value inside one SQL string literal; O'Neil becomes
        ' 'O''Neil'.
        S.AppendFormat("'{0}'", m_account.Replace("'", "''"))

        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_weight)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_center_id)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_area_id)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_keyword.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_meet.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_state.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_county.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_place.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_subdivision.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_street.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_ticket_priority.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_ticket_type.Replace("'", "''"))

        If (S.Length > 0) Then S.Append(",")
        ' The invariant "s" format yields yyyy-MM-ddTHH:mm:ss regardless of the machine's culture.
        ' The default date becomes '1990-01-01T00:00:00'; fractional seconds and any time-zone
        ' information are dropped.
        S.AppendFormat("'{0}'", m_created.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_created_by.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_updated.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_updated_by.Replace("'", "''"))

        Return S.ToString()
    End Function
    ''' <summary>
    ''' Emits 15 values, cid through m_ticket_type, leaving out both m_id and the four
    ''' created/updated fields. A matching column list must name the same 15 columns in this order.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_INSERT() As String
        Dim S As New System.Text.StringBuilder(4096)

        ' S is still empty here, so no comma is added and the list starts directly with cid.
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_cid)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_account.Replace("'", "''"))

        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_weight)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_center_id)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_area_id)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_keyword.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_meet.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_state.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_county.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_place.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_subdivision.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_street.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_ticket_priority.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_ticket_type.Replace("'", "''"))

        Return S.ToString()
    End Function
    ''' <summary>
    ''' Emits 16 values: m_id first, then the same 15 fields as the insert list. The created/updated
    ''' fields are not included, so their columns are not covered by this list.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_UPDATE() As String
        Dim S As New System.Text.StringBuilder(4096)

        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_id)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_cid)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_account.Replace("'", "''"))

        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_weight)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_center_id)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_area_id)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_member_code.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_keyword.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_meet.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_state.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_county.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_place.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_subdivision.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_street.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_ticket_priority.Replace("'", "''"))
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("'{0}'", m_ticket_type.Replace("'", "''"))

        Return S.ToString()
    End Function
    ''' <summary>
    ''' Emits only the id and cid, e.g. "5,2" for id 5 and cid 2.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_DELETE() As String
        Dim S As New System.Text.StringBuilder(4096)

        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_id)
        If (S.Length > 0) Then S.Append(",")
        S.AppendFormat("{0}", m_cid)

        Return S.ToString()
    End Function

End Class
